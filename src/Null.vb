''' <summary>
''' Replaces DBNull cells with the empty value of their column's type, so that the field table
''' DataTableManage reads holds no DBNull.
''' </summary>
Public Class Null
    Public Shared Function IsNull(ByVal Value As Object) As Boolean
        Return Value Is Nothing OrElse IsDBNull(Value)
    End Function

    ''' <summary>
    ''' "System.String" gives "", numbers 0, "System.Boolean" False, "System.DateTime"
    ''' DateTime.MinValue and "System.Guid" Guid.Empty. Any other type gives DBNull.
    ''' </summary>
    Public Shared Function SetNull(ByVal TypeName As String) As Object
        Select Case TypeName
            Case "System.String"
                Return ""
            Case "System.Boolean"
                Return False
            Case "System.DateTime"
                Return DateTime.MinValue
            Case "System.Guid"
                Return Guid.Empty
            Case "System.Byte", "System.SByte", "System.Int16", "System.UInt16", "System.Int32", "System.UInt32", _
                 "System.Int64", "System.UInt64", "System.Single", "System.Double", "System.Decimal"
                Return Convert.ChangeType(0, Type.GetType(TypeName))
        End Select
        Return DBNull.Value
    End Function
End Class
