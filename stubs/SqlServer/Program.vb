' SqlServerStandIn: a plain stand-in for Microsoft SQL Server, which cannot run here. It listens on
' 127.0.0.1, speaks the part of the TDS protocol that Mono's System.Data.SqlClient uses (PRELOGIN
' without encryption, LOGIN7 with a SQL login, SQL batches, RPC calls of stored procedures and
' transaction requests) and keeps each database in a SQLite file. Everything it answers comes from
' the tables it holds.
'
' mono SqlServerStandIn.exe [--port 1433] [--user sa] [--password secret] [--data folder] [script.sql ...]
' The scripts run at start, split on GO lines (see example.sql). Without --data the databases live in
' a new temporary folder.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Function Main(ByVal args() As String) As Integer
        Dim port As Integer = 1433, user As String = "sa", password As String = ""
        Dim data As String = Path.Combine(Path.GetTempPath, "sqlstandin-" & Guid.NewGuid.ToString("N"))
        Dim scripts As New List(Of String)
        Dim i As Integer = 0
        While i < args.Length
            Select Case args(i)
                Case "--port" : i += 1 : port = CInt(args(i))
                Case "--user" : i += 1 : user = args(i)
                Case "--password" : i += 1 : password = args(i)
                Case "--data" : i += 1 : data = args(i)
                Case Else : scripts.Add(args(i))
            End Select
            i += 1
        End While
        Dim engine As New SqlEngine(data)
        For Each script As String In scripts
            Using session As New SqlSession(engine, "master")
                For Each batch As String In Regex.Split(File.ReadAllText(script), "^\s*GO\s*$", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
                    Try
                        session.ExecuteBatch(batch, Nothing, New List(Of StatementResult))
                    Catch ex As TSqlException
                        Console.Error.WriteLine("{0}: error {1}: {2}", script, ex.Number, ex.Message)
                        Return 1
                    End Try
                Next
            End Using
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Listening on 127.0.0.1:{0}, data in {1}", port, data)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Dim connection As New TdsConnection(client, engine, user, password)
            Dim worker As New Thread(AddressOf connection.Run)
            worker.IsBackground = True
            worker.Start()
        Loop
    End Function
End Module
