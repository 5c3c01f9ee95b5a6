' One client connection of the SQL Server stand-in: TDS packets in, tokens out.
Imports System.Net.Sockets

Public Class TdsConnection
    Private Const DoneMore As Integer = &H1, DoneError As Integer = &H2, DoneCount As Integer = &H10
    Private Const TokenDone As Byte = &HFD, TokenDoneProc As Byte = &HFE, TokenDoneInProc As Byte = &HFF
    Private Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Private ReadOnly Client As TcpClient
    Private ReadOnly Stream As NetworkStream
    Private ReadOnly Engine As SqlEngine
    Private ReadOnly User As String, Password As String
    Private ReadOnly Output As New MemoryStream
    Private ReadOnly W As New BinaryWriter(Output, Encoding.Unicode)
    Private Session As SqlSession
    Private LoginDatabase As String
    Private PacketSize As Integer = 4096
    Private HasAllHeaders As Boolean = True
    Private TransactionId As Long = 0

    Public Sub New(ByVal Client As TcpClient, ByVal Engine As SqlEngine, ByVal User As String, ByVal Password As String)
        Me.Client = Client
        Me.Stream = Client.GetStream
        Me.Engine = Engine
        Me.User = User
        Me.Password = Password
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type As Byte, status As Byte
                Dim message() As Byte = ReadMessage(type, status)
                If message Is Nothing Then Exit Do
                ' On a reused connection flagged for reset, this stub only rolls back any open
                ' transaction and returns to the login database, while SQL Server also resets the
                ' rest of the session state, such as temporary tables and SET options.
                If (status And &H8) <> 0 AndAlso Session IsNot Nothing Then ' the pool's reset of a reused connection
                    Session.EndTransaction(False)
                    Session.UseDatabase(LoginDatabase)
                End If
                Select Case type
                    Case &H12 : PreLogin()
                    Case &H10 : If Not Login(message) Then Exit Do
                    Case &H1 : Batch(message)
                    Case &H3 : Rpc(message)
                    Case &HE : TransactionRequest(message)
                    Case &H6 : Done(TokenDone, &H20, 0)
                End Select
                Flush()
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            If Session IsNot Nothing Then Session.Dispose()
            Client.Close()
        End Try
    End Sub

    ''' <summary>The payload of one message, which may span several packets; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef Type As Byte, ByRef Status As Byte) As Byte()
        Dim payload As New MemoryStream
        Dim first As Boolean = True
        Do
            Dim header() As Byte = ReadExactly(8)
            If header Is Nothing Then Return Nothing
            If first Then
                Type = header(0)
                Status = header(1)
                first = False
            End If
            Dim body() As Byte = ReadExactly(header(2) * 256 + header(3) - 8)
            If body Is Nothing Then Return Nothing
            payload.Write(body, 0, body.Length)
            If (header(1) And &H1) <> 0 Then Return payload.ToArray
        Loop
    End Function

    Private Function ReadExactly(ByVal Count As Integer) As Byte()
        Dim buffer(Count - 1) As Byte
        Dim read As Integer = 0
        While read < Count
            Dim n As Integer = Stream.Read(buffer, read, Count - read)
            If n = 0 Then Return Nothing
            read += n
        End While
        Return buffer
    End Function

    ''' <summary>Sends what was written as packets of the agreed size.</summary>
    Private Sub Flush()
        Dim data() As Byte = Output.ToArray
        Output.SetLength(0)
        Dim offset As Integer = 0, id As Byte = 1
        Do
            Dim size As Integer = Math.Min(PacketSize - 8, data.Length - offset)
            Dim last As Boolean = offset + size >= data.Length
            Dim packet(size + 7) As Byte
            packet(0) = 4
            packet(1) = If(last, 1, 0)
            packet(2) = CByte((size + 8) >> 8)
            packet(3) = CByte((size + 8) And &HFF)
            packet(5) = 52
            packet(6) = id
            Array.Copy(data, offset, packet, 8, size)
            Stream.Write(packet, 0, packet.Length)
            offset += size
            id = CByte((id + 1) Mod 256)
            If last Then Exit Do
        Loop
    End Sub

    Private Sub PreLogin()
        ' VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS, then the terminator.
        Dim options()() As Byte = {New Byte() {14, 0, 0, 0, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim offset As Integer = options.Length * 5 + 1
        For i As Integer = 0 To options.Length - 1
            W.Write(CByte(i))
            W.Write(CByte(offset >> 8)) : W.Write(CByte(offset And &HFF))
            W.Write(CByte(0)) : W.Write(CByte(options(i).Length))
            offset += options(i).Length
        Next
        W.Write(CByte(&HFF))
        For Each value() As Byte In options
            W.Write(value)
        Next
    End Sub

    Private Function Login(ByVal Message() As Byte) As Boolean
        Dim version As UInteger = BitConverter.ToUInt32(Message, 4)
        HasAllHeaders = version >= &H72000000UI
        PacketSize = Math.Max(512, Math.Min(32767, BitConverter.ToInt32(Message, 8)))
        Dim field = Function(at As Integer) Encoding.Unicode.GetString(Message, BitConverter.ToUInt16(Message, at), BitConverter.ToUInt16(Message, at + 2) * 2)
        Dim userName As String = field(40)
        Dim secret() As Byte = New Byte(BitConverter.ToUInt16(Message, 46) * 2 - 1) {}
        For i As Integer = 0 To secret.Length - 1
            Dim b As Integer = Message(BitConverter.ToUInt16(Message, 44) + i) Xor &HA5
            secret(i) = CByte(((b And &HF) << 4) Or (b >> 4))
        Next
        LoginDatabase = field(68)
        If LoginDatabase = "" Then LoginDatabase = "master"
        ' Integrated authentication is always refused here with error 18452, where SQL Server
        ' would carry on an SSPI exchange; beyond that only the one user and password given to the
        ' constructor can log in.
        If (Message(25) And &H80) <> 0 Then
            ErrorToken(New TSqlException(18452, "Login failed. The login is from an untrusted domain and cannot be used with Integrated authentication."), 14)
        ElseIf userName <> User OrElse Encoding.Unicode.GetString(secret) <> Password Then
            ErrorToken(New TSqlException(18456, String.Format("Login failed for user '{0}'.", userName)), 14)
        ElseIf Not Engine.DatabaseExists(LoginDatabase) Then
            ErrorToken(New TSqlException(4060, String.Format("Cannot open database ""{0}"" requested by the login. The login failed.", LoginDatabase)), 11)
        Else
            Session = New SqlSession(Engine, LoginDatabase)
            EnvChange(1, Session.Database, "master")
            W.Write(CByte(&HE3)) : W.Write(CUShort(8)) : W.Write(CByte(7)) : W.Write(CByte(5)) : W.Write(Collation) : W.Write(CByte(0))
            EnvChange(4, PacketSize.ToString, PacketSize.ToString)
            Dim progName As String = "SqlServerStandIn"
            W.Write(CByte(&HAD)) : W.Write(CUShort(1 + 4 + 1 + progName.Length * 2 + 4))
            W.Write(CByte(1))
            ' LOGINACK echoes the client's own TDS version back unchanged and reports a fixed
            ' program name and version.
            W.Write(CByte(version >> 24)) : W.Write(CByte((version >> 16) And &HFF)) : W.Write(CByte((version >> 8) And &HFF)) : W.Write(CByte(version And &HFF))
            BVarChar(progName)
            W.Write(New Byte() {14, 0, 0, 0})
            Done(TokenDone, 0, 0)
            Return True
        End If
        Done(TokenDone, DoneError, 0)
        Flush()
        Return False
    End Function

    Private Function SkipAllHeaders(ByVal Message() As Byte) As Integer
        Return If(HasAllHeaders, BitConverter.ToInt32(Message, 0), 0)
    End Function

    Private Sub Batch(ByVal Message() As Byte)
        Dim start As Integer = SkipAllHeaders(Message)
        Dim sql As String = Encoding.Unicode.GetString(Message, start, Message.Length - start)
        Answer(TokenDone, Sub(results) Session.ExecuteBatch(sql, Nothing, results))
    End Sub

    Private Sub Rpc(ByVal Message() As Byte)
        Dim r As New BinaryReader(New MemoryStream(Message), Encoding.Unicode)
        r.BaseStream.Position = SkipAllHeaders(Message)
        Dim nameLength As Integer = r.ReadUInt16
        ' A procedure sent by number, which SQL Server accepts for its well-known system
        ' procedures such as sp_executesql, is always refused here with error 2812.
        If nameLength = &HFFFF Then
            Dim procId As Integer = r.ReadUInt16
            ErrorToken(New TSqlException(2812, String.Format("Could not find stored procedure with id {0}.", procId)), 16)
            Done(TokenDoneProc, DoneError, 0)
            Return
        End If
        Dim name As String = New String(r.ReadChars(nameLength))
        r.ReadUInt16() ' option flags
        Dim values As New List(Of KeyValuePair(Of String, Object))
        Try
            While r.BaseStream.Position < r.BaseStream.Length
                Dim paramName As String = New String(r.ReadChars(r.ReadByte))
                r.ReadByte() ' status flags
                values.Add(New KeyValuePair(Of String, Object)(paramName, ReadValue(r)))
            End While
        Catch ex As TSqlException
            ErrorToken(ex, 16)
            Done(TokenDoneProc, DoneError, 0)
            Return
        End Try
        Answer(TokenDoneInProc, Sub(results) Session.ExecuteProcedure(name, values, results))
    End Sub

    ''' <summary>
    ''' Runs the work and writes its results, each closed by a done token of the given kind; an
    ''' error is written after the results that came before it.
    ''' </summary>
    Private Sub Answer(ByVal DoneToken As Byte, ByVal Work As Action(Of List(Of StatementResult)))
        Dim results As New List(Of StatementResult)
        Dim failure As TSqlException = Nothing
        Try
            Work(results)
        Catch ex As TSqlException
            failure = ex
        Catch ex As Exception
            failure = New TSqlException(50000, ex.Message)
        End Try
        For i As Integer = 0 To results.Count - 1
            Dim result As StatementResult = results(i)
            If result.HasResultSet Then WriteResultSet(result)
            Dim more As Boolean = i < results.Count - 1 OrElse failure IsNot Nothing OrElse DoneToken = TokenDoneInProc
            Done(DoneToken, If(more, DoneMore, 0) Or If(result.RowCount >= 0, DoneCount, 0), result.RowCount)
        Next
        If failure IsNot Nothing Then ErrorToken(failure, 16)
        If DoneToken = TokenDoneInProc Then
            W.Write(CByte(&H79)) : W.Write(0)
            Done(TokenDoneProc, If(failure Is Nothing, 0, DoneError), 0)
        ElseIf failure IsNot Nothing OrElse results.Count = 0 Then
            Done(TokenDone, If(failure Is Nothing, 0, DoneError), 0)
        End If
    End Sub

    Private Sub TransactionRequest(ByVal Message() As Byte)
        Dim request As Integer = BitConverter.ToUInt16(Message, SkipAllHeaders(Message))
        Try
            ' Only begin, commit and rollback act; any other request, such as a savepoint, gets a
            ' plain DONE and changes nothing, unlike SQL Server.
            Select Case request
                Case 5 ' begin
                    Session.BeginTransaction()
                    TransactionId += 1
                    W.Write(CByte(&HE3)) : W.Write(CUShort(11)) : W.Write(CByte(8)) : W.Write(CByte(8)) : W.Write(TransactionId) : W.Write(CByte(0))
                Case 7, 8 ' commit, rollback
                    Session.EndTransaction(request = 7)
                    W.Write(CByte(&HE3)) : W.Write(CUShort(11)) : W.Write(CByte(If(request = 7, 9, 10))) : W.Write(CByte(0)) : W.Write(CByte(8)) : W.Write(TransactionId)
            End Select
            Done(TokenDone, 0, 0)
        Catch ex As TSqlException
            ErrorToken(ex, 16)
            Done(TokenDone, DoneError, 0)
        End Try
    End Sub

    ''' <summary>Reads one RPC parameter: its TYPE_INFO, then its value.</summary>
    Private Shared Function ReadValue(ByVal R As BinaryReader) As Object
        Dim type As Byte = R.ReadByte
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN, BITN, FLTN, MONEYN, DATETIMN, GUID
                R.ReadByte()
                Dim b() As Byte = R.ReadBytes(R.ReadByte)
                If b.Length = 0 Then Return DBNull.Value
                Select Case type
                    Case &H26 : Return If(b.Length = 1, CObj(b(0)), If(b.Length = 2, CObj(BitConverter.ToInt16(b, 0)), If(b.Length = 4, CObj(BitConverter.ToInt32(b, 0)), BitConverter.ToInt64(b, 0))))
                    Case &H68 : Return b(0) <> 0
                    Case &H6D : Return If(b.Length = 4, CObj(BitConverter.ToSingle(b, 0)), BitConverter.ToDouble(b, 0))
                    Case &H6E : Return If(b.Length = 4, BitConverter.ToInt32(b, 0), (CLng(BitConverter.ToInt32(b, 0)) << 32) Or BitConverter.ToUInt32(b, 4)) / 10000D
                    Case &H6F
                        If b.Length = 4 Then Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToUInt16(b, 0)).AddMinutes(BitConverter.ToUInt16(b, 2))
                        Return New DateTime(1900, 1, 1).AddDays(BitConverter.ToInt32(b, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(b, 4) / 0.3))
                    Case Else : Return New Guid(b)
                End Select
            Case &H6A, &H6C ' DECIMALN, NUMERICN
                R.ReadByte() : R.ReadByte()
                Dim scale As Byte = R.ReadByte
                Dim b() As Byte = R.ReadBytes(R.ReadByte)
                If b.Length = 0 Then Return DBNull.Value
                Dim m(15) As Byte
                Array.Copy(b, 1, m, 0, b.Length - 1)
                Return New Decimal(BitConverter.ToInt32(m, 0), BitConverter.ToInt32(m, 4), BitConverter.ToInt32(m, 8), b(0) = 0, scale)
            Case &HE7, &HA7, &HEF, &HAF, &HA5, &HAD ' NVARCHAR, VARCHAR, NCHAR, CHAR, VARBINARY, BINARY
                Dim maxLength As Integer = R.ReadUInt16
                If type <> &HA5 AndAlso type <> &HAD Then R.ReadBytes(5)
                Dim b() As Byte = Nothing
                If maxLength = &HFFFF Then
                    If R.ReadUInt64 <> &HFFFFFFFFFFFFFFFFUL Then
                        Dim chunks As New MemoryStream
                        Dim size As Integer = R.ReadInt32
                        While size > 0
                            chunks.Write(R.ReadBytes(size), 0, size)
                            size = R.ReadInt32
                        End While
                        b = chunks.ToArray
                    End If
                Else
                    Dim length As Integer = R.ReadUInt16
                    If length <> &HFFFF Then b = R.ReadBytes(length)
                End If
                If b Is Nothing Then Return DBNull.Value
                If type = &HA5 OrElse type = &HAD Then Return b
                ' VARCHAR and CHAR values are decoded as Latin-1 whatever the collation bytes
                ' skipped above say, whereas SQL Server uses the code page of the collation.
                Return If(type = &HE7 OrElse type = &HEF, Encoding.Unicode, Encoding.GetEncoding(28591)).GetString(b)
        End Select
        Throw New TSqlException(8016, String.Format("The incoming RPC has a parameter of TDS type 0x{0:X2}, which this server does not take.", type))
    End Function

    ''' <summary>COLMETADATA and a ROW for each row, each column typed from what it holds.</summary>
    Private Sub WriteResultSet(ByVal Result As StatementResult)
        ' Column types come from the result's types or from the values themselves, and any text
        ' column goes out as nvarchar(max), whereas SQL Server reports each column's declared type
        ' and length.
        Dim types As New List(Of Type), scales As New List(Of Integer)
        W.Write(CByte(&H81)) : W.Write(CUShort(Result.Columns.Count))
        For c As Integer = 0 To Result.Columns.Count - 1
            Dim column As Integer = c
            Dim values = Result.Rows.Select(Function(row) row(column)).Where(Function(v) v IsNot Nothing AndAlso Not IsDBNull(v)).ToList
            Dim t As Type = Result.Types(c)
            If t Is Nothing OrElse t Is GetType(Object) Then
                ' An expression's column: SQLite's 64-bit integers go out as int where they fit, as SQL Server's would.
                t = If(values.Count > 0, values(0).GetType, GetType(String))
                If t Is GetType(Long) AndAlso values.All(Function(v) TypeOf v Is Long AndAlso CLng(v) = CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, CLng(v))))) Then t = GetType(Integer)
            End If
            Dim scale As Integer = values.Select(Function(v) If(TypeOf v Is Decimal, (Decimal.GetBits(CDec(v))(3) >> 16) And &HFF, 0)).DefaultIfEmpty(0).Max
            types.Add(t) : scales.Add(scale)
            W.Write(0) : W.Write(CUShort(1))
            Select Case Type.GetTypeCode(t)
                Case TypeCode.Byte : W.Write(New Byte() {&H26, 1})
                Case TypeCode.Int16 : W.Write(New Byte() {&H26, 2})
                Case TypeCode.Int32 : W.Write(New Byte() {&H26, 4})
                Case TypeCode.Int64 : W.Write(New Byte() {&H26, 8})
                Case TypeCode.Boolean : W.Write(New Byte() {&H68, 1})
                Case TypeCode.Single : W.Write(New Byte() {&H6D, 4})
                Case TypeCode.Double : W.Write(New Byte() {&H6D, 8})
                Case TypeCode.Decimal : W.Write(New Byte() {&H6A, 17, 38, CByte(scale)})
                Case TypeCode.DateTime : W.Write(New Byte() {&H6F, 8})
                Case Else
                    If t Is GetType(Guid) Then
                        W.Write(New Byte() {&H24, 16})
                    ElseIf t Is GetType(Byte()) Then
                        W.Write(CByte(&HA5)) : W.Write(CUShort(&HFFFF))
                    Else
                        types(c) = GetType(String)
                        W.Write(CByte(&HE7)) : W.Write(CUShort(&HFFFF)) : W.Write(Collation)
                    End If
            End Select
            BVarChar(Result.Columns(c))
        Next
        For Each row() As Object In Result.Rows
            W.Write(CByte(&HD1))
            For c As Integer = 0 To row.Length - 1
                WriteValue(row(c), types(c), scales(c))
            Next
        Next
    End Sub

    Private Sub WriteValue(ByVal Value As Object, ByVal T As Type, ByVal Scale As Integer)
        Dim isNull As Boolean = Value Is Nothing OrElse IsDBNull(Value)
        If T Is GetType(String) OrElse T Is GetType(Byte()) Then
            If isNull Then
                W.Write(&HFFFFFFFFFFFFFFFFUL)
                Return
            End If
            Dim b() As Byte = If(TypeOf Value Is Byte(), Value, Encoding.Unicode.GetBytes(Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)))
            W.Write(CULng(b.Length))
            If b.Length > 0 Then W.Write(b.Length) : W.Write(b)
            W.Write(0)
            Return
        End If
        If isNull Then
            W.Write(CByte(0))
            Return
        End If
        Select Case Type.GetTypeCode(T)
            Case TypeCode.Byte : W.Write(CByte(1)) : W.Write(Convert.ToByte(Value))
            Case TypeCode.Int16 : W.Write(CByte(2)) : W.Write(Convert.ToInt16(Value))
            Case TypeCode.Int32 : W.Write(CByte(4)) : W.Write(Convert.ToInt32(Value))
            Case TypeCode.Int64 : W.Write(CByte(8)) : W.Write(Convert.ToInt64(Value))
            Case TypeCode.Boolean : W.Write(CByte(1)) : W.Write(CByte(If(Convert.ToBoolean(Value), 1, 0)))
            Case TypeCode.Single : W.Write(CByte(4)) : W.Write(Convert.ToSingle(Value))
            Case TypeCode.Double : W.Write(CByte(8)) : W.Write(Convert.ToDouble(Value))
            Case TypeCode.Decimal
                Dim d As Decimal = Decimal.Round(Convert.ToDecimal(Value), Scale)
                Dim bits() As Integer = Decimal.GetBits(Decimal.Truncate(Math.Abs(d) * CDec(Math.Pow(10, Scale))))
                W.Write(CByte(17)) : W.Write(CByte(If(d < 0, 0, 1)))
                W.Write(bits(0)) : W.Write(bits(1)) : W.Write(bits(2)) : W.Write(0)
            Case TypeCode.DateTime
                Dim d As DateTime = Convert.ToDateTime(Value)
                W.Write(CByte(8)) : W.Write((d.Date - New DateTime(1900, 1, 1)).Days)
                W.Write(CUInt(Math.Min(25919999, Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))))
            Case Else
                W.Write(CByte(16)) : W.Write(If(TypeOf Value Is Guid, CType(Value, Guid), New Guid(Value.ToString)).ToByteArray)
        End Select
    End Sub

    Private Sub Done(ByVal Token As Byte, ByVal Status As Integer, ByVal RowCount As Integer)
        W.Write(Token) : W.Write(CUShort(Status)) : W.Write(CUShort(0)) : W.Write(CLng(Math.Max(0, RowCount)))
    End Sub

    Private Sub ErrorToken(ByVal ex As TSqlException, ByVal Severity As Byte)
        Dim server As String = "127.0.0.1"
        W.Write(CByte(&HAA)) : W.Write(CUShort(4 + 1 + 1 + 2 + ex.Message.Length * 2 + 1 + server.Length * 2 + 1 + 4))
        W.Write(ex.Number) : W.Write(CByte(1)) : W.Write(Severity)
        W.Write(CUShort(ex.Message.Length)) : W.Write(Encoding.Unicode.GetBytes(ex.Message))
        BVarChar(server) : BVarChar("") : W.Write(1)
    End Sub

    Private Sub EnvChange(ByVal Type As Byte, ByVal NewValue As String, ByVal OldValue As String)
        W.Write(CByte(&HE3)) : W.Write(CUShort(1 + 1 + NewValue.Length * 2 + 1 + OldValue.Length * 2)) : W.Write(Type)
        BVarChar(NewValue) : BVarChar(OldValue)
    End Sub

    Private Sub BVarChar(ByVal Text As String)
        W.Write(CByte(Text.Length)) : W.Write(Encoding.Unicode.GetBytes(Text))
    End Sub
End Class
