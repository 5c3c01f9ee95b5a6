' The database side of the SQL Server stand-in: each database is a SQLite file in the data folder.
' T-SQL is answered by translating the statements the program and its scripts send into SQLite,
' with the catalog (sysobjects, information_schema, sys.columns) kept in tables of each database.

''' <summary>A T-SQL error, sent to the client as a TDS ERROR token.</summary>
Public Class TSqlException
    Inherits Exception
    Public ReadOnly Number As Integer
    Public Sub New(ByVal Number As Integer, ByVal Message As String)
        MyBase.New(Message)
        Me.Number = Number
    End Sub
End Class

''' <summary>What one statement gives back: a result set (Columns and Rows), a row count, or both.</summary>
Public Class StatementResult
    Public Columns As New List(Of String)
    Public Types As New List(Of Type)
    Public Rows As New List(Of Object())
    Public RowCount As Integer = -1
    Public ReadOnly Property HasResultSet As Boolean
        Get
            Return Columns.Count > 0
        End Get
    End Property
End Class

''' <summary>OBJECT_ID(name): an id computed from the object's name, without schema or brackets.</summary>
<SqliteFunction(Name:="OBJECT_ID", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class ObjectIdFunction
    Inherits SqliteFunction
    ''' <summary>
    ''' Any non-null name gives an id here, whether or not such an object exists, unlike SQL Server,
    ''' whose OBJECT_ID gives NULL for a name that names no object.
    ''' </summary>
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
        Return ObjectId(CStr(args(0)))
    End Function

    Public Shared Function ObjectId(ByVal Name As String) As Integer
        Dim h As Long = 17
        For Each c As Char In SqlEngine.BareName(Name).ToLowerInvariant
            h = (h * 31 + AscW(c)) And &H3FFFFFFF
        Next
        Return CInt(h)
    End Function
End Class

Public Class SqlEngine
    Private Shared ReadOnly CatalogSql As String =
        "CREATE TABLE __columns (TABLE_CATALOG text, TABLE_SCHEMA text, TABLE_NAME text, COLUMN_NAME text, ORDINAL_POSITION integer, " &
        "COLUMN_DEFAULT text, IS_NULLABLE text, DATA_TYPE text, CHARACTER_MAXIMUM_LENGTH integer, NUMERIC_PRECISION integer, NUMERIC_SCALE integer, is_identity integer);" &
        "CREATE TABLE __constraints (CONSTRAINT_CATALOG text, CONSTRAINT_SCHEMA text, CONSTRAINT_NAME text, TABLE_CATALOG text, TABLE_SCHEMA text, TABLE_NAME text, COLUMN_NAME text, ORDINAL_POSITION integer);" &
        "CREATE TABLE __procedures (name text PRIMARY KEY COLLATE NOCASE, parameters text, body text);" &
        "CREATE TABLE __parameters (procedure_name text COLLATE NOCASE, ordinal integer, name text, type_name text, max_length integer, precision integer, scale integer, is_output integer);" &
        "CREATE TABLE __identity (table_name text PRIMARY KEY COLLATE NOCASE, column_name text, last_value integer, step integer);" &
        "CREATE VIEW information_schema_columns AS SELECT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, ORDINAL_POSITION, COLUMN_DEFAULT, IS_NULLABLE, " &
        "DATA_TYPE, CHARACTER_MAXIMUM_LENGTH, NUMERIC_PRECISION, NUMERIC_SCALE FROM __columns;" &
        "CREATE VIEW information_schema_key_column_usage AS SELECT * FROM __constraints;" &
        "CREATE VIEW sysobjects AS SELECT DISTINCT TABLE_NAME AS name, OBJECT_ID(TABLE_NAME) AS id, 'U' AS xtype FROM __columns " &
        "UNION ALL SELECT name, OBJECT_ID(name), 'P' FROM __procedures;" &
        "CREATE VIEW sys_columns AS SELECT COLUMN_NAME AS name, OBJECT_ID(TABLE_NAME) AS object_id, ORDINAL_POSITION AS column_id, is_identity FROM __columns;"

    Private ReadOnly DataFolder As String

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(ObjectIdFunction))
    End Sub

    Public Sub New(ByVal DataFolder As String)
        Me.DataFolder = DataFolder
        Directory.CreateDirectory(DataFolder)
        If Not DatabaseExists("master") Then CreateDatabase("master")
    End Sub

    Private Function DatabaseFile(ByVal Name As String) As String
        Return Path.Combine(DataFolder, Name & ".db")
    End Function

    Public Function DatabaseExists(ByVal Name As String) As Boolean
        Return Name <> "" AndAlso Not Name.Intersect(Path.GetInvalidFileNameChars).Any AndAlso File.Exists(DatabaseFile(Name))
    End Function

    Public Function DatabaseNames() As List(Of String)
        ' Only the .db files in the data folder are listed, so tempdb, model and msdb, which SQL
        ' Server's sysdatabases always holds, do not appear.
        Dim names = Directory.GetFiles(DataFolder, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).Where(Function(n) n <> "master").OrderBy(Function(n) n).ToList
        names.Insert(0, "master")
        Return names
    End Function

    Public Sub CreateDatabase(ByVal Name As String)
        If DatabaseExists(Name) Then Throw New TSqlException(1801, String.Format("Database '{0}' already exists. Choose a different database name.", Name))
        Using cn = Open(Name)
            Using cmd As New SqliteCommand("PRAGMA journal_mode=WAL;" & CatalogSql, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Open(ByVal Name As String) As SqliteConnection
        Dim cn As New SqliteConnection("Data Source=" & DatabaseFile(Name) & ";Version=3;Default Timeout=30;BinaryGUID=False")
        cn.Open()
        Return cn
    End Function

    ''' <summary>"dbo.[Orders]" gives "Orders".</summary>
    Public Shared Function BareName(ByVal Name As String) As String
        ' Only the last dotted part is kept, so tables of the same name in different schemas are
        ' one object here, unlike in SQL Server.
        Dim m As Match = Regex.Match(Name.Trim, "(?:\[([^\]]*)\]|([^.\[\]]+))$")
        Return If(m.Groups(1).Success, m.Groups(1).Value, m.Groups(2).Value).Trim
    End Function
End Class
