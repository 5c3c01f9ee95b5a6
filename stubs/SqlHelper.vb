' Stand-in for Microsoft's Data Access Application Block (SqlHelper), which no registry here
' serves. It holds only the overloads SqlDataProvider calls. Values always go to the server as
' SqlParameters, never into the SQL text.
Imports System.Data.SqlClient

Public NotInheritable Class SqlHelper
    Private Sub New()
    End Sub

    Public Shared Function ExecuteNonQuery(ByVal Transaction As SqlTransaction, ByVal CommandType As CommandType, ByVal CommandText As String) As Integer
        Using cmd As New SqlCommand(CommandText, Transaction.Connection, Transaction)
            cmd.CommandType = CommandType
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Shared Function ExecuteNonQuery(ByVal ConnectionString As String, ByVal CommandType As CommandType, ByVal CommandText As String) As Integer
        Using cn As New SqlConnection(ConnectionString)
            cn.Open()
            Using cmd As New SqlCommand(CommandText, cn)
                cmd.CommandType = CommandType
                Return cmd.ExecuteNonQuery()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' The reader closes its connection when it is closed.
    ''' </summary>
    Public Shared Function ExecuteReader(ByVal ConnectionString As String, ByVal CommandType As CommandType, ByVal CommandText As String) As SqlDataReader
        Dim cn As New SqlConnection(ConnectionString)
        cn.Open()
        Try
            Dim cmd As New SqlCommand(CommandText, cn)
            cmd.CommandType = CommandType
            Return cmd.ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cn.Close()
            Throw
        End Try
    End Function

    Public Shared Function ExecuteNonQuery(ByVal ConnectionString As String, ByVal SpName As String, ByVal ParamArray ParameterValues() As Object) As Integer
        Using cn As New SqlConnection(ConnectionString)
            cn.Open()
            Return ProcedureCommand(cn, SpName, ParameterValues).ExecuteNonQuery()
        End Using
    End Function

    Public Shared Function ExecuteScalar(ByVal ConnectionString As String, ByVal SpName As String, ByVal ParamArray ParameterValues() As Object) As Object
        Using cn As New SqlConnection(ConnectionString)
            cn.Open()
            Return ProcedureCommand(cn, SpName, ParameterValues).ExecuteScalar()
        End Using
    End Function

    Public Shared Function ExecuteReader(ByVal ConnectionString As String, ByVal SpName As String, ByVal ParamArray ParameterValues() As Object) As SqlDataReader
        Dim cn As New SqlConnection(ConnectionString)
        cn.Open()
        Try
            Return ProcedureCommand(cn, SpName, ParameterValues).ExecuteReader(CommandBehavior.CloseConnection)
        Catch
            cn.Close()
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The values are sent without names, so the server binds them to the procedure's parameters
    ''' in the order given.
    ''' </summary>
    Private Shared Function ProcedureCommand(ByVal Connection As SqlConnection, ByVal SpName As String, ByVal ParameterValues() As Object) As SqlCommand
        Dim cmd As New SqlCommand(SpName, Connection)
        cmd.CommandType = CommandType.StoredProcedure
        If ParameterValues IsNot Nothing Then
            For Each value As Object In ParameterValues
                cmd.Parameters.Add(New SqlParameter With {.Value = If(value, DBNull.Value)})
            Next
        End If
        Return cmd
    End Function
End Class
