' One client's work in the SQL Server stand-in: its current database, its transaction and its
' SCOPE_IDENTITY(). Batches are split into statements; CREATE TABLE, CREATE PROCEDURE, DROP, USE and
' CREATE DATABASE are carried out here, everything else is translated and run on SQLite.

Public Class SqlSession
    Implements IDisposable

    Private Const Opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private Shared ReadOnly StatementWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "select", "insert", "update", "delete", "create", "drop", "if", "use"}

    Private ReadOnly Engine As SqlEngine
    Private Cn As SqliteConnection
    Private ScopeIdentity As Object = DBNull.Value
    Public Database As String
    Private InTransaction As Boolean

    Public Sub New(ByVal Engine As SqlEngine, ByVal Database As String)
        Me.Engine = Engine
        UseDatabase(Database)
    End Sub

    Public Sub UseDatabase(ByVal Name As String)
        If Not Engine.DatabaseExists(Name) Then Throw New TSqlException(911, String.Format("Database '{0}' does not exist. Make sure that the name is entered correctly.", Name))
        If Cn IsNot Nothing Then Cn.Dispose()
        Cn = Engine.Open(Name)
        Database = Name
        ' The old connection is disposed, and SQLite rolls back a transaction still open on it,
        ' while SQL Server keeps an open transaction across USE.
        InTransaction = False
    End Sub

    Public Sub BeginTransaction()
        ' SQLite allows no nested BEGIN, so a second BeginTransaction before EndTransaction fails
        ' here, while SQL Server's BEGIN TRANSACTION nests.
        Run("BEGIN")
        InTransaction = True
    End Sub

    Public Sub EndTransaction(ByVal Commit As Boolean)
        If InTransaction Then Run(If(Commit, "COMMIT", "ROLLBACK"))
        InTransaction = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cn.Dispose()
    End Sub

    ''' <summary>
    ''' Runs a batch with the given parameter values, adding what each statement gives to Results.
    ''' The first error ends the batch and is thrown.
    ''' </summary>
    Public Sub ExecuteBatch(ByVal Sql As String, ByVal Params As Dictionary(Of String, Object), ByVal Results As List(Of StatementResult))
        Sql = StripComments(Sql).Trim
        If Sql = "" Then Return
        If Regex.IsMatch(Sql, "^create\s+proc(edure)?\b", Opts) Then
            CreateProcedure(Sql)
            Return
        End If
        Dim skipNext As Boolean = False
        For Each statement As String In SplitStatements(Sql)
            If skipNext Then
                skipNext = False
                Continue For
            End If
            ' Only IF [NOT] EXISTS (query) is understood, and it decides just the one statement
            ' after it; ELSE and BEGIN ... END blocks are not handled as T-SQL handles them.
            Dim ifExists As Match = Regex.Match(statement, "^if\s+(not\s+)?exists\s*(\(.*\))\s*$", Opts)
            If ifExists.Success Then
                Dim found As Boolean = CLng(Query("SELECT EXISTS " & Translate(ifExists.Groups(2).Value), Params).Rows(0)(0)) = 1
                skipNext = (found = ifExists.Groups(1).Success)
            Else
                Dim result As StatementResult = ExecuteStatement(statement, Params)
                If result IsNot Nothing Then Results.Add(result)
            End If
        Next
    End Sub

    Private Function ExecuteStatement(ByVal Statement As String, ByVal Params As Dictionary(Of String, Object)) As StatementResult
        Dim m As Match = Regex.Match(Statement, "^use\s+(.+)$", Opts)
        If m.Success Then
            UseDatabase(SqlEngine.BareName(m.Groups(1).Value))
            Return Nothing
        End If
        m = Regex.Match(Statement, "^create\s+database\s+(.+)$", Opts)
        If m.Success Then
            Engine.CreateDatabase(SqlEngine.BareName(m.Groups(1).Value))
            Return Nothing
        End If
        m = Regex.Match(Statement, "^create\s+table\s+([^(]+)\((.*)\)$", Opts)
        If m.Success Then
            CreateTable(SqlEngine.BareName(m.Groups(1).Value), m.Groups(2).Value)
            Return Nothing
        End If
        m = Regex.Match(Statement, "^drop\s+(proc|procedure|table)\s+(.+)$", Opts)
        If m.Success Then
            Drop(m.Groups(1).Value.ToLower = "table", SqlEngine.BareName(m.Groups(2).Value))
            Return Nothing
        End If
        Dim result As StatementResult = Query(Translate(Statement), Params)
        m = Regex.Match(Statement, "^insert\s+(?:into\s+)?((?:\[[^\]]+\]|[\w.])+)", Opts)
        If m.Success Then
            Dim identity As StatementResult = Query("SELECT column_name FROM __identity WHERE table_name = @t", New Dictionary(Of String, Object) From {{"t", SqlEngine.BareName(m.Groups(1).Value)}})
            If identity.Rows.Count > 0 Then
                ' The value stays for the rest of the session, so an insert inside a procedure is
                ' seen by SCOPE_IDENTITY() after the call, which SQL Server, scoping it to the
                ' procedure, would not show.
                ScopeIdentity = Query(String.Format("SELECT [{0}] FROM [{1}] WHERE rowid = last_insert_rowid()", identity.Rows(0)(0), SqlEngine.BareName(m.Groups(1).Value)), Nothing).Rows(0)(0)
            End If
        End If
        Return result
    End Function

    ''' <summary>Runs one SQLite statement, binding the @names it uses from Params.</summary>
    Private Function Query(ByVal Sql As String, ByVal Params As Dictionary(Of String, Object)) As StatementResult
        Dim result As New StatementResult
        Using cmd As New SqliteCommand(Sql, Cn)
            For Each name As String In Regex.Matches(Regex.Replace(Sql, "'([^']|'')*'", "''"), "@(\w+)").Cast(Of Match).Select(Function(x) x.Groups(1).Value).Distinct(StringComparer.OrdinalIgnoreCase)
                Dim key As String = If(Params Is Nothing, Nothing, Params.Keys.FirstOrDefault(Function(k) String.Equals(k, name, StringComparison.OrdinalIgnoreCase)))
                If key Is Nothing Then Throw New TSqlException(137, String.Format("Must declare the scalar variable ""@{0}"".", name))
                cmd.Parameters.Add(New SqliteParameter("@" & name, Params(key)))
            Next
            Try
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To reader.FieldCount - 1
                        result.Columns.Add(reader.GetName(i))
                        result.Types.Add(If(reader.GetDataTypeName(i) = "", Nothing, reader.GetFieldType(i)))
                    Next
                    While reader.Read()
                        Dim values(reader.FieldCount - 1) As Object
                        reader.GetValues(values)
                        result.Rows.Add(values)
                    End While
                    If reader.FieldCount = 0 Then result.RowCount = reader.RecordsAffected Else result.RowCount = result.Rows.Count
                End Using
            Catch ex As SqliteException
                Throw ToTSql(ex)
            End Try
        End Using
        Return result
    End Function

    Private Sub Run(ByVal Sql As String, Optional ByVal Params As Dictionary(Of String, Object) = Nothing)
        Query(Sql, Params)
    End Sub

    ''' <summary>SQLite's message, given the number and wording SQL Server uses for the same fault.</summary>
    Private Shared Function ToTSql(ByVal ex As SqliteException) As TSqlException
        Dim msg As String = ex.Message.Split(ChrW(10)).Last.Trim
        Dim m As Match = Regex.Match(msg, "^no such table: (?:\w+\.)?(.+)$")
        If m.Success Then Return New TSqlException(208, String.Format("Invalid object name '{0}'.", m.Groups(1).Value))
        m = Regex.Match(msg, "^no such column: (.+)$")
        If m.Success Then Return New TSqlException(207, String.Format("Invalid column name '{0}'.", m.Groups(1).Value))
        m = Regex.Match(msg, "^NOT NULL constraint failed: (.+)\.(.+)$")
        If m.Success Then Return New TSqlException(515, String.Format("Cannot insert the value NULL into column '{1}', table '{0}'; column does not allow nulls. INSERT fails.", m.Groups(1).Value, m.Groups(2).Value))
        If msg.StartsWith("UNIQUE constraint failed") Then Return New TSqlException(2627, "Violation of PRIMARY KEY or UNIQUE constraint. Cannot insert duplicate key. " & msg)
        ' Any other SQLite error, whatever its cause, is reported as number 102, which SQL Server
        ' uses for syntax errors.
        Return New TSqlException(102, "Incorrect syntax: " & msg)
    End Function

    ''' <summary>The T-SQL forms the program sends, in the SQLite forms that do the same.</summary>
    Private Function Translate(ByVal Sql As String) As String
        Sql = Regex.Replace(Sql, "(?<![\w'])N'", "'")
        Sql = Regex.Replace(Sql, "\bmaster\s*\.\s*dbo\s*\.\s*sysdatabases\b", Function(x) DatabaseList(), Opts)
        Sql = Regex.Replace(Sql, "\b(information_schema|sys)\s*\.\s*(\w+)", "$1_$2", Opts)
        Sql = Regex.Replace(Sql, "(\[dbo\]|\bdbo)\s*\.\s*", "", Opts)
        Sql = Regex.Replace(Sql, "'(\w+)'\s*=\s*((?:\w+\.)?(?:\[[^\]]+\]|\w+))", "$2 AS $1")
        Sql = Regex.Replace(Sql, "'\s*\+", "' ||")
        ' Only a + next to a string literal becomes ||; a + between two string columns or
        ' variables stays SQLite's numeric addition, where SQL Server would join the strings.
        Sql = Regex.Replace(Sql, "\+\s*'", "|| '")
        Sql = Regex.Replace(Sql, "OBJECTPROPERTY\s*\(\s*id\s*,\s*'IsProcedure'\s*\)", "(CASE WHEN xtype = 'P' THEN 1 ELSE 0 END)", Opts)
        ' @@IDENTITY gets the same value as SCOPE_IDENTITY(), while SQL Server's @@IDENTITY also
        ' counts inserts made by triggers in other scopes.
        Sql = Regex.Replace(Sql, "SCOPE_IDENTITY\s*\(\s*\)|@@IDENTITY", If(IsDBNull(ScopeIdentity), "NULL", CStr(ScopeIdentity)), Opts)
        Sql = Regex.Replace(Sql, "^delete\s+(?!from\b)", "DELETE FROM ", Opts)
        ' SQLite's CURRENT_TIMESTAMP is UTC text such as YYYY-MM-DD HH:MM:SS, while SQL Server's
        ' GETDATE gives local time as a datetime.
        Sql = Regex.Replace(Sql, "\bgetdate\s*\(\s*\)", "CURRENT_TIMESTAMP", Opts)
        Return Sql
    End Function

    ''' <summary>master.dbo.sysdatabases: the databases the data folder holds, master first.</summary>
    Private Function DatabaseList() As String
        Return "(" & String.Join(" UNION ALL ", Engine.DatabaseNames.Select(Function(n, i) String.Format("SELECT '{0}' AS name, {1} AS dbid", n.Replace("'", "''"), i + 1))) & ")"
    End Function

    Private Shared Function StripComments(ByVal Sql As String) As String
        Return Regex.Replace(Sql, "('([^']|'')*')|--[^\r\n]*|/\*.*?\*/", Function(m) If(m.Groups(1).Success, m.Value, " "), RegexOptions.Singleline)
    End Function

    ''' <summary>
    ''' Splits a batch before each statement keyword that stands outside quotes, brackets and
    ''' parentheses: "insert ... values(...) select SCOPE_IDENTITY()" gives two statements.
    ''' </summary>
    Private Shared Function SplitStatements(ByVal Sql As String) As List(Of String)
        Dim list As New List(Of String)
        Dim start As Integer = 0, depth As Integer = 0, i As Integer = 0
        Dim first As String = "", previous As String = "", seenValues As Boolean = False
        While i < Sql.Length
            Dim c As Char = Sql(i)
            If c = "'"c OrElse c = "["c OrElse c = """"c Then
                Dim close As Char = If(c = "["c, "]"c, c)
                i = Sql.IndexOf(close, i + 1)
                While i > 0 AndAlso c = "'"c AndAlso i + 1 < Sql.Length AndAlso Sql(i + 1) = "'"c
                    i = Sql.IndexOf(close, i + 2)
                End While
                If i < 0 Then i = Sql.Length
                i += 1
            ElseIf c = "("c OrElse c = ")"c Then
                depth += If(c = "("c, 1, -1)
                i += 1
            ElseIf Char.IsLetter(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c Then
                Dim j As Integer = i
                While j < Sql.Length AndAlso (Char.IsLetterOrDigit(Sql(j)) OrElse "_@#$".IndexOf(Sql(j)) >= 0)
                    j += 1
                End While
                Dim word As String = Sql.Substring(i, j - i).ToLower
                If depth = 0 Then
                    Dim split As Boolean = first <> "" AndAlso StatementWords.Contains(word) AndAlso
                        Not (word = "select" AndAlso (previous = "union" OrElse previous = "all" OrElse (first = "insert" AndAlso Not seenValues)))
                    If split Then
                        list.Add(Sql.Substring(start, i - start).Trim)
                        start = i
                        first = ""
                        seenValues = False
                    End If
                    If first = "" Then first = word
                    If word = "values" Then seenValues = True
                    previous = word
                End If
                i = j
            Else
                i += 1
            End If
        End While
        If Sql.Substring(start).Trim <> "" Then list.Add(Sql.Substring(start).Trim)
        Return list
    End Function
    ''' <summary>
    ''' CREATE TABLE with SQL Server types, NULL and NOT NULL, DEFAULT, IDENTITY(seed, step) and PRIMARY KEY or
    ''' UNIQUE constraints, named or not, on a column or over a column list. The catalog rows go in with it.
    ''' </summary>
    Private Sub CreateTable(ByVal Table As String, ByVal Definitions As String)
        If ObjectExists(Table) Then Throw New TSqlException(2714, String.Format("There is already an object named '{0}' in the database.", Table))
        Dim columns As New List(Of String), keys As New List(Of String), triggers As New List(Of String)
        Dim ordinal As Integer = 0
        For Each part As String In SplitTopLevel(Definitions)
            Dim c As Match = Regex.Match(part, "^(?:constraint\s+(\[[^\]]+\]|\w+)\s+)?(primary\s+key|unique)\s*(?:(?:non)?clustered\s*)?\((.*)\)$", Opts)
            If c.Success Then
                ' A table-level PRIMARY KEY leaves its columns nullable in the catalog and in
                ' SQLite, while SQL Server makes every primary key column NOT NULL.
                AddKey(Table, c.Groups(1).Value, c.Groups(2).Value, c.Groups(3).Value.Split(","c), keys)
                Continue For
            End If
            Dim col As Match = Regex.Match(part, "^(\[[^\]]+\]|\w+)\s+(\w+)\s*(\(\s*(\w+)\s*(?:,\s*(\d+)\s*)?\))?(.*)$", Opts)
            If Not col.Success Then Throw New TSqlException(102, String.Format("Incorrect syntax near '{0}'.", part))
            ordinal += 1
            Dim name As String = SqlEngine.BareName(col.Groups(1).Value), dataType As String = col.Groups(2).Value.ToLower, rest As String = col.Groups(6).Value
            Dim size As String = col.Groups(4).Value, decimals As String = col.Groups(5).Value
            Dim ident As Match = Regex.Match(rest, "\bidentity\b\s*(?:\(\s*(-?\d+)\s*,\s*(-?\d+)\s*\))?", Opts)
            Dim def As Match = Regex.Match(rest, "\bdefault\s*(\((?:[^()]|\([^()]*\))*\)|N?'(?:[^']|'')*'|[-\w.]+)", Opts)
            Dim key As Match = Regex.Match(rest, "(?:\bconstraint\s+(\[[^\]]+\]|\w+)\s+)?\b(primary\s+key|unique)\b", Opts)
            Dim nullable As Boolean = Not Regex.IsMatch(rest, "\bnot\s+null\b", Opts) AndAlso Not key.Groups(2).Value.ToLower.StartsWith("primary")
            Dim length As Object = DBNull.Value, precision As Object = DBNull.Value, scale As Object = DBNull.Value
            Select Case dataType
                Case "char", "varchar", "nchar", "nvarchar", "binary", "varbinary"
                    length = If(size = "", 1, If(size.ToLower = "max", -1, CInt(size)))
                Case "text", "image"
                    length = 2147483647
                Case "ntext"
                    length = 1073741823
                Case "int", "bigint", "smallint", "tinyint", "money", "smallmoney", "decimal", "numeric"
                    Dim p() As Integer = {10, 19, 5, 3, 19, 10, If(size = "", 18, Val(size)), If(size = "", 18, Val(size))}
                    Dim s() As Integer = {0, 0, 0, 0, 4, 4, Val(decimals), Val(decimals)}
                    Dim index As Integer = Array.IndexOf({"int", "bigint", "smallint", "tinyint", "money", "smallmoney", "decimal", "numeric"}, dataType)
                    precision = p(index)
                    scale = s(index)
                Case "float", "real"
                    precision = If(dataType = "float", 53, 24)
            End Select
            columns.Add(String.Format("[{0}] {1}{2}{3}{4}", name, dataType, col.Groups(3).Value, If(nullable OrElse ident.Success, "", " NOT NULL"), If(def.Success, " DEFAULT " & Translate(def.Groups(1).Value), "")))
            Run("INSERT INTO __columns VALUES (@db, 'dbo', @t, @c, @o, @def, @null, @type, @len, @prec, @scale, @ident)", New Dictionary(Of String, Object) From {
                {"db", Database}, {"t", Table}, {"c", name}, {"o", ordinal}, {"def", If(def.Success, "(" & def.Groups(1).Value & ")", CObj(DBNull.Value))},
                {"null", If(nullable, "YES", "NO")}, {"type", dataType}, {"len", length}, {"prec", precision}, {"scale", scale}, {"ident", If(ident.Success, 1, 0)}})
            If key.Success Then AddKey(Table, key.Groups(1).Value, key.Groups(2).Value, {name}, keys)
            If ident.Success Then
                Dim seed As Long = If(ident.Groups(1).Success, CLng(ident.Groups(1).Value), 1), stepBy As Long = If(ident.Groups(2).Success, CLng(ident.Groups(2).Value), 1)
                Run("INSERT INTO __identity VALUES (@t, @c, @last, @step)", New Dictionary(Of String, Object) From {{"t", Table}, {"c", name}, {"last", seed - stepBy}, {"step", stepBy}})
                ' The trigger fires only when the identity column is left NULL, so an explicit
                ' value is kept as given and the counter does not move past it, where SQL Server
                ' refuses the value unless IDENTITY_INSERT is ON.
                triggers.Add(String.Format("CREATE TRIGGER [__identity_{0}] AFTER INSERT ON [{0}] WHEN new.[{1}] IS NULL BEGIN " &
                    "UPDATE __identity SET last_value = last_value + step WHERE table_name = '{2}'; " &
                    "UPDATE [{0}] SET [{1}] = (SELECT last_value FROM __identity WHERE table_name = '{2}') WHERE rowid = new.rowid; END", Table, name, Table.Replace("'", "''")))
            End If
        Next
        Run(String.Format("CREATE TABLE [{0}] ({1})", Table, String.Join(", ", columns.Concat(keys))))
        For Each trigger As String In triggers
            Run(trigger)
        Next
    End Sub

    Private Sub AddKey(ByVal Table As String, ByVal Name As String, ByVal Kind As String, ByVal Columns() As String, ByVal Keys As List(Of String))
        Dim primary As Boolean = Kind.ToLower.StartsWith("primary")
        Dim names = Columns.Select(Function(c) SqlEngine.BareName(Regex.Replace(c, "\s+(asc|desc)\s*$", "", Opts))).ToList
        If Name = "" Then Name = If(primary, "PK__", "UQ__") & Table & "__" & String.Join("_", names)
        For i As Integer = 0 To names.Count - 1
            Run("INSERT INTO __constraints VALUES (@db, 'dbo', @n, @db, 'dbo', @t, @c, @o)", New Dictionary(Of String, Object) From {
                {"db", Database}, {"n", SqlEngine.BareName(Name)}, {"t", Table}, {"c", names(i)}, {"o", i + 1}})
        Next
        Keys.Add(If(primary, "PRIMARY KEY (", "UNIQUE (") & String.Join(", ", names.Select(Function(c) "[" & c & "]")) & ")")
    End Sub

    Private Function ObjectExists(ByVal Name As String) As Boolean
        Return Query("SELECT 1 FROM sysobjects WHERE name = @n COLLATE NOCASE", New Dictionary(Of String, Object) From {{"n", Name}}).Rows.Count > 0
    End Function

    Private Sub Drop(ByVal IsTable As Boolean, ByVal Name As String)
        Dim p As New Dictionary(Of String, Object) From {{"n", Name}}
        If IsTable AndAlso Query("SELECT 1 FROM __columns WHERE TABLE_NAME = @n", p).Rows.Count > 0 Then
            Run(String.Format("DROP TABLE [{0}]", Name))
            Run("DELETE FROM __columns WHERE TABLE_NAME = @n; DELETE FROM __constraints WHERE TABLE_NAME = @n; DELETE FROM __identity WHERE table_name = @n", p)
        ElseIf Not IsTable AndAlso Query("DELETE FROM __procedures WHERE name = @n", p).RowCount > 0 Then
            Run("DELETE FROM __parameters WHERE procedure_name = @n", p)
        Else
            Throw New TSqlException(3701, String.Format("Cannot drop the {0} '{1}', because it does not exist or you do not have permission.", If(IsTable, "table", "procedure"), Name))
        End If
    End Sub

    ''' <summary>Keeps the procedure's parameter names, in order, and its body, which runs when it is called.</summary>
    Private Sub CreateProcedure(ByVal Sql As String)
        ' The body is stored as text and checked only when the procedure runs, while SQL Server
        ' parses it at CREATE PROCEDURE.
        Dim m As Match = Regex.Match(Sql, "^create\s+proc(?:edure)?\s+((?:\[[^\]]+\]|[\w.])+)\s*\(?((?:\s*@\w+\s+(?:as\s+)?\w+(?:\s*\([^)]*\))?(?:\s*=\s*(?:N?'(?:[^']|'')*'|[-\w.]+))?(?:\s+(?:output|out))?\s*,?)*)\s*\)?\s*\bas\b(.*)$", Opts)
        If Not m.Success Then Throw New TSqlException(102, "Incorrect syntax near the procedure's parameters.")
        Dim name As String = SqlEngine.BareName(m.Groups(1).Value)
        If ObjectExists(name) Then Throw New TSqlException(2714, String.Format("There is already an object named '{0}' in the database.", name))
        ' Parameter defaults are matched but not kept, and ExecuteProcedure demands every
        ' parameter, so a parameter declared with a default must still be passed, unlike in SQL
        ' Server.
        Dim parameters = Regex.Matches(m.Groups(2).Value, "@(\w+)\s+(?:as\s+)?(\w+)(?:\s*\(\s*(\w+)\s*(?:,\s*(\d+)\s*)?\))?(?:\s*=\s*(?:N?'(?:[^']|'')*'|[-\w.]+))?(\s+(?:output|out)\b)?", Opts).Cast(Of Match).ToList
        Run("INSERT INTO __procedures VALUES (@n, @p, @b)", New Dictionary(Of String, Object) From {{"n", name}, {"p", String.Join(",", parameters.Select(Function(x) x.Groups(1).Value))}, {"b", m.Groups(3).Value}})
        For i As Integer = 0 To parameters.Count - 1
            Dim g As GroupCollection = parameters(i).Groups
            Dim size As Object = If(g(3).Value = "", CObj(DBNull.Value), If(g(3).Value.ToLower = "max", -1, Val(g(3).Value)))
            Run("INSERT INTO __parameters VALUES (@n, @o, @p, @t, @len, @prec, @scale, @out)", New Dictionary(Of String, Object) From {
                {"n", name}, {"o", i + 1}, {"p", "@" & g(1).Value}, {"t", g(2).Value.ToLower}, {"len", size}, {"prec", size}, {"scale", If(g(4).Value = "", 0, Val(g(4).Value))}, {"out", If(g(5).Success, 1, 0)}})
        Next
    End Sub

    ''' <summary>Runs a procedure with its values bound by name, or by position where a value has no name.</summary>
    Public Sub ExecuteProcedure(ByVal Name As String, ByVal Values As List(Of KeyValuePair(Of String, Object)), ByVal Results As List(Of StatementResult))
        If Regex.IsMatch(SqlEngine.BareName(Name), "^sp_procedure_params(_100)?_managed$", Opts) Then
            Results.Add(ProcedureParameters(CStr(Values(0).Value)))
            Return
        End If
        Dim proc As StatementResult = Query("SELECT parameters, body FROM __procedures WHERE name = @n", New Dictionary(Of String, Object) From {{"n", SqlEngine.BareName(Name)}})
        If proc.Rows.Count = 0 Then Throw New TSqlException(2812, String.Format("Could not find stored procedure '{0}'.", Name))
        Dim names() As String = CStr(proc.Rows(0)(0)).Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        If Values.Count > names.Length Then Throw New TSqlException(8144, String.Format("Procedure or function {0} has too many arguments specified.", Name))
        Dim params As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 0 To Values.Count - 1
            params(If(Values(i).Key = "", names(i), Values(i).Key.TrimStart("@"c))) = Values(i).Value
        Next
        For Each parameter As String In names
            If Not params.ContainsKey(parameter) Then Throw New TSqlException(201, String.Format("Procedure or function '{0}' expects parameter '@{1}', which was not supplied.", Name, parameter))
        Next
        ExecuteBatch(CStr(proc.Rows(0)(1)), params, Results)
    End Sub

    ''' <summary>
    ''' What sp_procedure_params_100_managed gives, as SqlCommandBuilder.DeriveParameters reads it: the
    ''' return value, then each parameter with its SqlDbType, direction, length, precision and scale.
    ''' </summary>
    Private Function ProcedureParameters(ByVal Procedure As String) As StatementResult
        Dim sqlDbTypes() As String = {"bigint", "binary", "bit", "char", "datetime", "decimal", "float", "image", "int", "money", "nchar", "ntext", "nvarchar", "real",
            "uniqueidentifier", "smalldatetime", "smallint", "smallmoney", "text", "timestamp", "tinyint", "varbinary", "varchar"}
        Dim result As New StatementResult
        result.Columns.AddRange({"PARAMETER_NAME", "ORDINAL_POSITION", "PARAMETER_TYPE", "MANAGED_DATA_TYPE", "CHARACTER_MAXIMUM_LENGTH", "NUMERIC_PRECISION", "NUMERIC_SCALE", "TYPE_NAME", "SS_DATETIME_PRECISION"})
        result.Types.AddRange({GetType(String), GetType(Integer), GetType(Short), GetType(Short), GetType(Integer), GetType(Short), GetType(Short), GetType(String), GetType(Short)})
        Dim parameters As StatementResult = Query("SELECT name, ordinal, is_output, type_name, max_length, precision, scale FROM __parameters WHERE procedure_name = @n ORDER BY ordinal", New Dictionary(Of String, Object) From {{"n", SqlEngine.BareName(Procedure)}})
        If parameters.Rows.Count > 0 OrElse Query("SELECT 1 FROM __procedures WHERE name = @n", New Dictionary(Of String, Object) From {{"n", SqlEngine.BareName(Procedure)}}).Rows.Count > 0 Then
            result.Rows.Add({"@RETURN_VALUE", 0, 4S, 8S, DBNull.Value, 10S, 0S, "int", DBNull.Value})
        End If
        For Each p() As Object In parameters.Rows
            Dim typeName As String = If(CStr(p(3)) = "numeric", "decimal", CStr(p(3)))
            Dim isDecimal As Boolean = typeName = "decimal"
            Dim isText As Boolean = {"binary", "char", "nchar", "nvarchar", "varbinary", "varchar"}.Contains(typeName)
            Dim typeIndex As Integer = Array.IndexOf(sqlDbTypes, typeName)
            ' Types missing from the list, such as date or datetime2, are reported as nvarchar,
            ' where SQL Server reports the real type.
            If typeIndex < 0 Then typeIndex = 12 ' nvarchar
            result.Rows.Add({p(0), p(1), If(CLng(p(2)) = 1, 2S, 1S), CShort(typeIndex), If(isText, If(IsDBNull(p(4)), 1, p(4)), DBNull.Value),
                If(isDecimal, If(IsDBNull(p(5)), 18S, CShort(p(5))), DBNull.Value), If(isDecimal, CShort(p(6)), DBNull.Value), typeName, DBNull.Value})
        Next
        result.RowCount = result.Rows.Count
        Return result
    End Function

    Private Shared Function SplitTopLevel(ByVal Text As String) As List(Of String)
        Dim parts As New List(Of String)
        Dim depth As Integer = 0, start As Integer = 0, quoted As Boolean = False
        For i As Integer = 0 To Text.Length - 1
            Select Case Text(i)
                Case "'"c : quoted = Not quoted
                Case "("c : If Not quoted Then depth += 1
                Case ")"c : If Not quoted Then depth -= 1
                Case ","c
                    If depth = 0 AndAlso Not quoted Then
                        parts.Add(Text.Substring(start, i - start).Trim)
                        start = i + 1
                    End If
            End Select
        Next
        parts.Add(Text.Substring(start).Trim)
        Return parts.Where(Function(p) p <> "").ToList
    End Function
End Class
