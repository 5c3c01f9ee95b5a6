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
    ''' Asks the server for the procedure's parameters, as the Application Block does, and gives them the
    ''' values in the order given.
    ''' </summary>
    Private Shared Function ProcedureCommand(ByVal Connection As SqlConnection, ByVal SpName As String, ByVal ParameterValues() As Object) As SqlCommand
        Dim cmd As New SqlCommand(SpName, Connection)
        cmd.CommandType = CommandType.StoredProcedure
        SqlCommandBuilder.DeriveParameters(cmd)
        cmd.Parameters.RemoveAt(0) ' the return value
        If ParameterValues Is Nothing Then ParameterValues = New Object() {}
        If cmd.Parameters.Count <> ParameterValues.Length Then Throw New ArgumentException("Parameter count does not match Parameter Value count.")
        For i As Integer = 0 To ParameterValues.Length - 1
            cmd.Parameters(i).Value = If(ParameterValues(i), DBNull.Value)
        Next
        Return cmd
    End Function
End Class
