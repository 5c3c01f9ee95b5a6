' Gives the application shared access to one SQL Server database whose connection string is read
' from an XML file named cnn.dat beside the executable. Each data-access method reads
' ConnectionString, which calls init to reload that file and reset the owner and qualifier
' prefixes, then hands SQL text or a stored procedure name to SqlHelper. Scripts are split into
' GO-delimited batches, have their {databaseOwner} and {objectQualifier} tokens replaced, and run
' either one by one or inside a single transaction. Schema helpers list user tables and describe a
' table's columns, and the Common methods call stored procedures by prefixed name.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Public Class SqlDataProvider

#Region "Private Methods"

    ''' <summary>
    ''' Shared by all callers. init overwrites these on every ConnectionString read, while
    ''' ObjectQualifier and DatabaseOwner return them without calling init, so those two reflect the
    ''' most recent read.
    ''' </summary>
    Shared _connectionString As String
    Shared _objectQualifier As String
    Shared _databaseOwner As String

    ''' <summary>
    ''' Rebuilds the shared settings from scratch. The connection string comes from the
    ''' ConnectString column of cnn.dat, read with DataSet.ReadXml, and is kept only when the first
    ''' table has exactly one row. A missing file, zero or several rows, or any read error leaves it
    ''' as an empty string.
    ''' </summary>
    Private Shared Sub init()
        _connectionString = ""
        _databaseOwner = ""

        If _connectionString = "" Then
            Dim strconfigfilepath As String = Application.StartupPath & "\cnn.dat"
            If System.IO.File.Exists(strconfigfilepath) Then
                Dim tDataSet As New DataSet
                ' Any exception, such as malformed XML or no ConnectString column, is swallowed
                ' here, leaving the connection string empty.
                Try
                    tDataSet.ReadXml(strconfigfilepath)
                    If tDataSet.Tables.Count > 0 Then
                        If tDataSet.Tables(0).Rows.Count = 1 Then
                            _connectionString = tDataSet.Tables(0).Rows(0).Item("ConnectString").ToString
                        End If
                    End If
                Catch

                End Try

            End If

            ' The suffix steps below act only on non-empty values, turning an owner of dbo into
            ' dbo. and a qualifier of x into x_, so either can be placed straight before an object
            ' name.
            _objectQualifier = ""

            ' add de underscore if necessary
            If _objectQualifier <> "" And _objectQualifier.EndsWith("_") = False Then
                _objectQualifier += "_"
            End If

            ' add de dot if necessary
            If _databaseOwner <> "" And _databaseOwner.EndsWith(".") = False Then
                _databaseOwner += "."
            End If
        End If
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Every read re-runs init and so re-reads cnn.dat, which means a change to the file takes
    ''' effect on the next call without restarting.
    ''' </summary>
    Public Shared ReadOnly Property ConnectionString() As String
        Get
            init()
            Return _connectionString
        End Get
    End Property

    Public Shared ReadOnly Property ObjectQualifier() As String
        Get
            Return _objectQualifier
        End Get
    End Property

    Public Shared ReadOnly Property DatabaseOwner() As String
        Get
            Return _databaseOwner
        End Get
    End Property

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Runs the script without a transaction through the two-argument overload.
    ''' </summary>
    Public Shared Function ExecuteNoneScript(ByVal Script As String) As String
        Return ExecuteNoneScript(Script, False)
    End Function

    ''' <summary>
    ''' Returns an empty string on success, otherwise the text of each recorded SqlException
    ''' followed by the batch that raised it. With UseTransactions, all batches share one connection
    ''' and transaction, committed only if no error was recorded. Without it, each batch runs by
    ''' itself, so earlier batches stay applied when a later one fails. Exceptions other than
    ''' SqlException are not caught and reach the caller.
    ''' </summary>
    Public Shared Function ExecuteNoneScript(ByVal Script As String, ByVal UseTransactions As Boolean) As String
        'Parse script in to separate commands
        Dim SqlBatchDelimiter As String
        Dim Statement As String = String.Empty
        Dim sqle As SqlException

        Dim ScriptList() As String

        Dim sqlError As String = ""
        ' Batches are split on a line that holds GO, after any spaces or tabs, followed by CRLF,
        ' compared case-insensitively, so "A" & vbCrLf & "GO" & vbCrLf & "B" gives two batches. A GO
        ' not followed by CRLF, or ending a longer word such as "Cargo", stays inside its batch.
        SqlBatchDelimiter = "^[ \t]*GO" & vbCrLf
        ' Regex.Split removes the GO lines, so each element is one batch. Blank elements, for
        ' example after a trailing GO, are skipped by the Trim checks below.
        ScriptList = Regex.Split(Script, SqlBatchDelimiter, RegexOptions.IgnoreCase Or RegexOptions.Multiline)

        If UseTransactions Then
            Dim cn As New SqlConnection(ConnectionString)
            Dim tran As SqlTransaction
            Dim blnIgnoreError As Boolean
            ' The Finally below closes this connection after commit, after rollback, and when a
            ' non-SQL exception escapes the loop.
            cn.Open()
            Try
                tran = cn.BeginTransaction
                For Each Statement In ScriptList
                    'To make the script work even when not run in 
                    'the context of the target database, we use a special 
                    'replacement token. At run-time, replace those tokens 
                    'with the actual objectQualifier and databaseOwner values.
                    If Not Trim(Statement) = "" Then
                        Statement = Statement.Replace("{databaseOwner}", DatabaseOwner)
                        Statement = Statement.Replace("{objectQualifier}", ObjectQualifier)

                        ' Reset for each batch so the flag from an earlier {IgnoreError} batch
                        ' does not carry over.
                        blnIgnoreError = False
                        ' Errors from a batch that starts with the {IgnoreError} token are not
                        ' recorded, so they do not cause a rollback.
                        If Statement.Trim.StartsWith("{IgnoreError}") Then
                            blnIgnoreError = True
                            ' Replace removes every occurrence of the token in the batch, not just
                            ' the leading one.
                            Statement = Statement.Replace("{IgnoreError}", "")
                        End If
                        Try
                            'Execute each statement separately and trap errors that occur on drop statements
                            SqlHelper.ExecuteNonQuery(tran, CommandType.Text, Statement)
                        Catch sqle
                            ' Errors are collected rather than rethrown, so the remaining batches
                            ' still run inside the transaction before commit or rollback is
                            ' decided.
                            If Not blnIgnoreError Then sqlError += sqle.ToString & vbCrLf & vbCrLf & Statement & vbCrLf & vbCrLf
                        End Try
                    End If
                Next
                'records exist if SQL errors occurred
                If (sqlError.Length = 0) Then
                    tran.Commit()
                Else
                    tran.Rollback()
                    ' After the loop, Statement holds the last batch the loop reached, not
                    ' necessarily the one that failed. The failing batches are already listed in
                    ' sqlError.
                    sqlError += "SQL Execution failed.  Database was rolled back" & vbCrLf & vbCrLf & Statement & vbCrLf & vbCrLf
                End If
            Finally
                cn.Close()
            End Try
        Else
            ' Each batch goes through the connection string on its own, so there is no shared
            ' transaction to roll back.
            For Each Statement In ScriptList
                If Not Trim(Statement) = "" Then
                    Statement = Statement.Replace("{databaseOwner}", DatabaseOwner)
                    Statement = Statement.Replace("{objectQualifier}", ObjectQualifier)
                    Dim blnIgnoreError As Boolean = Statement.Trim.StartsWith("{IgnoreError}")
                    If blnIgnoreError Then Statement = Statement.Replace("{IgnoreError}", "")
                    Try
                        SqlHelper.ExecuteNonQuery(ConnectionString, CommandType.Text, Statement)
                    Catch ex As SqlException
                        If Not blnIgnoreError Then sqlError &= ex.ToString & vbCrLf & vbCrLf & Statement & vbCrLf & vbCrLf
                    End Try
                End If
            Next
        End If
        Return sqlError
    End Function
    ''' <summary>
    ''' Only the two tokens are replaced; the rest of the caller's SQL is sent as given.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal SQL As String) As IDataReader
        'This function should only be used for SELECT action SQL run from inside the application.
        'Use .ExecuteNoneScript for UPDATE/DELETE SQL 
        SQL = SQL.Replace("{databaseOwner}", DatabaseOwner)
        SQL = SQL.Replace("{objectQualifier}", ObjectQualifier)
        Return SqlHelper.ExecuteReader(ConnectionString, CommandType.Text, SQL)
    End Function
    ''' <summary>
    ''' Lists user tables (xtype U, excluding dtproperties) that have at least one row in
    ''' information_schema.columns. DISTINCT collapses the per-column rows. The join is on table
    ''' name only, so a name present in two schemas gives one row per schema, for example Orders
    ''' (dbo) and Orders (sales) as TableFullName.
    ''' </summary>
    Public Shared Function GetTables() As IDataReader
        Dim sSql As String = "select distinct 'TableName' = T1.[name],T2.TABLE_SCHEMA,T1.[name]+' ('+T2.TABLE_SCHEMA+')' as TableFullName " _
                             & "from   sysobjects T1  inner  join information_schema.columns T2 on T1.[name]=T2.Table_Name " _
                             & "where  xtype = 'U' and [name]<>'dtproperties' " _
                             & "order by [name] "


        Return SqlHelper.ExecuteReader(ConnectionString, CommandType.Text, sSql)
    End Function
    ''' <summary>
    ''' Returns one row per column of Owner.TableName. Each row carries type, size, nullability and
    ''' default from information_schema.columns. IDENT is 1 for an identity column and 0 otherwise,
    ''' and CONSTRAINT_NAME is filled when the column belongs to a key constraint. A column in two
    ''' key constraints appears twice.
    ''' </summary>
    Public Shared Function GetFields(ByVal TableName As String, ByVal Owner As String) As IDataReader
        Dim sSql2000 As String = "SELECT     A1.COLUMN_NAME,  " & _
                                "          A1.COLUMN_DEFAULT, " & _
                                "           A1.IS_NULLABLE,  " & _
                                "            A1.DATA_TYPE, " & _
                                "           A1.CHARACTER_MAXIMUM_LENGTH,  " & _
                                "            A1.NUMERIC_PRECISION, " & _
                                "           A1.NUMERIC_SCALE,  " & _
                                "            A2.CONSTRAINT_NAME, " & _
                                "           A1.ORDINAL_POSITION, " & _
                                "          A3.IDENT, " & _
                                "          A1.TABLE_SCHEMA " & _
                                "       FROM         (SELECT     * " & _
                                "                        FROM          information_schema.columns T1 " & _
                                "                        WHERE      (T1.table_name =@TabName  and T1.TABLE_SCHEMA=@Owner)) A1 " & _
                                 " LEFT OUTER JOIN " & _
                                  "                        (SELECT     name AS COLUMN_NAME, case when autoval  is null then 0 else 1 end  AS IDENT " & _
                                          "    FROM          syscolumns " & _
                                           "  WHERE      (id = OBJECT_ID(@Owner+'.'+@TabName))) A3 ON A1.COLUMN_NAME = A3.COLUMN_NAME LEFT OUTER JOIN " & _
                                  "                        (SELECT     * " & _
                                       "     FROM          information_schema.KEY_COLUMN_USAGE T2 " & _
                                         "   WHERE      (T2.table_name = @TabName  and T2.TABLE_SCHEMA=@Owner)) A2 ON A1.COLUMN_NAME = A2.COLUMN_NAME  "

        ' The values are inlined as string literals with single quotes doubled, so a table named
        ' O'Brien becomes 'O''Brien'.
        sSql2000 = sSql2000.Replace("@TabName", "'" & Replace(TableName, "'", "''") & "'")
        sSql2000 = sSql2000.Replace("@Owner", "'" & Replace(Owner, "'", "''") & "'")


        ' Same query, except that IDENT comes from sys.columns.is_identity, a catalog view present
        ' from SQL Server 2005 on, instead of syscolumns.autoval.
        Dim sSql2005 As String = "SELECT     A1.COLUMN_NAME,  " & _
                               "          A1.COLUMN_DEFAULT, " & _
                               "           A1.IS_NULLABLE,  " & _
                               "            A1.DATA_TYPE, " & _
                               "           A1.CHARACTER_MAXIMUM_LENGTH,  " & _
                               "            A1.NUMERIC_PRECISION, " & _
                               "           A1.NUMERIC_SCALE,  " & _
                               "            A2.CONSTRAINT_NAME, " & _
                               "           A1.ORDINAL_POSITION, " & _
                               "          A3.IDENT, " & _
                               "          A1.TABLE_SCHEMA " & _
                               "       FROM         (SELECT     * " & _
                               "                        FROM          information_schema.columns T1 " & _
                               "                        WHERE      (T1.table_name =@TabName  and T1.TABLE_SCHEMA=@Owner)) A1 " & _
                                " LEFT OUTER JOIN " & _
                                 "                        (SELECT     [name] AS COLUMN_NAME, cast(is_identity as int) AS IDENT " & _
                                         "    FROM          sys.columns " & _
                                          "  WHERE      (object_id = OBJECT_ID(@Owner+'.'+@TabName))) A3 ON A1.COLUMN_NAME = A3.COLUMN_NAME LEFT OUTER JOIN " & _
                                 "                        (SELECT     * " & _
                                      "     FROM          information_schema.KEY_COLUMN_USAGE T2 " & _
                                        "   WHERE      (T2.table_name = @TabName  and T2.TABLE_SCHEMA=@Owner)) A2 ON A1.COLUMN_NAME = A2.COLUMN_NAME  "


        sSql2005 = sSql2005.Replace("@TabName", "'" & Replace(TableName, "'", "''") & "'")
        sSql2005 = sSql2005.Replace("@Owner", "'" & Replace(Owner, "'", "''") & "'")

        Dim Rd As IDataReader
        ' The newer catalog query is tried first. Any exception, not only a missing sys.columns,
        ' falls back to the older form, and an error from that fallback reaches the caller.
        Try
            Rd = SqlHelper.ExecuteReader(ConnectionString, CommandType.Text, sSql2005)
        Catch ex As Exception
            Rd = SqlHelper.ExecuteReader(ConnectionString, CommandType.Text, sSql2000)
        End Try

        Return Rd
    End Function
    ''' <summary>
    ''' The procedure name is prefixed with owner and qualifier, so owner dbo. and qualifier x_ turn
    ''' AddItem into dbo.x_AddItem. With both empty, as init leaves them, the name is used
    ''' unchanged. param holds the procedure's argument values and is passed to SqlHelper as given.
    ''' With ExcuteType True, the scalar result is converted to Integer by CType.
    ''' </summary>
    Public Shared Function CommonAddNew(ByVal spName As String, ByVal param() As Object, Optional ByVal ExcuteType As Boolean = False) As Integer
        '0表示只执行Sql,当为1时返回插入的记录的ID
        If ExcuteType = False Then
            SqlHelper.ExecuteNonQuery(ConnectionString, DatabaseOwner & ObjectQualifier & spName, param)
            Return 0
        Else
            Return CType(SqlHelper.ExecuteScalar(ConnectionString, DatabaseOwner & ObjectQualifier & spName, param), Integer)
        End If
    End Function
    ''' <summary>
    ''' Uses the same name prefixing as CommonAddNew and reads no result.
    ''' </summary>
    Public Shared Sub CommonUpdate(ByVal spName As String, ByVal param() As Object)
        SqlHelper.ExecuteNonQuery(ConnectionString, DatabaseOwner & ObjectQualifier & spName, param)
    End Sub
    Public Shared Function CommonGet(ByVal spName As String, ByVal param() As Object) As IDataReader
        Return SqlHelper.ExecuteReader(ConnectionString, DatabaseOwner & ObjectQualifier & spName, param)
    End Function
    ''' <summary>
    ''' Identical to CommonGet: both return a reader from the prefixed procedure.
    ''' </summary>
    Public Shared Function CommonGets(ByVal spName As String, ByVal param() As Object) As IDataReader
        Return SqlHelper.ExecuteReader(ConnectionString, DatabaseOwner & ObjectQualifier & spName, param)
    End Function
    ''' <summary>
    ''' Uses the same name prefixing and call as CommonUpdate.
    ''' </summary>
    Public Shared Sub CommonDelete(ByVal spName As String, ByVal param() As Object)
        SqlHelper.ExecuteNonQuery(ConnectionString, DatabaseOwner & ObjectQualifier & spName, param)
    End Sub
#End Region
End Class
