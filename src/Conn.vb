Imports System.ComponentModel
Imports System.Data.Sql
Imports System.Threading

''' <summary>
''' Dialog that builds a SQL Server connection string from the server, database, authentication and
''' timeout fields. It runs server discovery, database listing and connection tests on the bwMain
''' background worker, and saves the chosen settings as XML in cnn.dat under the application's
''' startup folder.
''' </summary>
Public Class Conn
    ''' <summary>
    ''' Connection string that last produced a database list. cmbDatabaseName_DropDown compares
    ''' against it to skip a reload. bwMain_DoWork resets it to empty when loading fails, so the
    ''' next drop-down tries again.
    ''' </summary>
    Private ConnectString_Choosed_Before As String = String.Empty
    ''' <summary>
    ''' Shared between the UI thread and the worker. The test button sets it to the full string with
    ''' database and timeouts, and the database drop-down sets it to a master-only string.
    ''' bwMain_DoWork reads whichever was set last.
    ''' </summary>
    Private ConnectString_Choosed As String = String.Empty

    Private m_ServerName As String = String.Empty
    Private m_PassWord As String = String.Empty
    Private m_UserName As String = String.Empty

    ''' <summary>
    ''' Saved in bwMain_ProgressChanged before the wait cursor is shown, and put back in
    ''' bwMain_RunWorkerCompleted.
    ''' </summary>
    Private m_curCurrentCursor As System.Windows.Forms.Cursor = Nothing
    ''' <summary>
    ''' Passed to the worker as its argument and returned as the first element of the result list,
    ''' so the completion handler knows which branch produced the result.
    ''' </summary>
    Private Enum LVTask
        Load_Server_Database = 1
        Load_Database_Name = 2
        Test_Connect_Database = 3
    End Enum
    ''' <summary>
    ''' Tests the connection for the test button. radOp2 gives SQL authentication with uid and pwd;
    ''' otherwise integrated security is used. For example, server "srv", database "sales", lifetime
    ''' "0" and timeout "15" give "Server=srv;Database=sales;Integrated Security=True;Connection
    ''' Lifetime=0;Connect Timeout=15".
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestConnection.Click
        If (SetRequireField()) Then
            If (radOp2.Checked) Then
                ConnectString_Choosed = String.Format("Server={0};Database={1};uid={2};pwd={3};Connection Lifetime={4};Connect Timeout={5}", _
                                                                 cmbServerName.Text, cmbDatabaseName.Text, txtDatabaseUserName.Text.Trim, txtDatabasePassword.Text.Trim, txtTimeLive.Text.Trim, txtTimeOut.Text.Trim)
            Else
                ConnectString_Choosed = String.Format("Server={0};Database={1};Integrated Security=True;Connection Lifetime={2};Connect Timeout={3}", _
                                                                 cmbServerName.Text, cmbDatabaseName.Text, txtTimeLive.Text.Trim, txtTimeOut.Text.Trim)
            End If

            Status.Text = "Checking connect to database..."
            ' RunWorkerAsync throws if the worker is still busy, so this waits for the earlier
            ' task. RunWorkerCompleted is raised through the UI message loop, so without DoEvents
            ' IsBusy would never turn False and the loop would not end.
            While bwMain.IsBusy
                Application.DoEvents()
                Thread.Sleep(5)
            End While
            SyncLock Me
                bwMain.RunWorkerAsync(LVTask.Test_Connect_Database)
            End SyncLock
        End If

    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' The form stays open while a task runs, because the completion handler still updates its
        ' controls.
        If bwMain.IsBusy Then
            MessageBox.Show("In processing...", "Information")
        Else
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        End If

    End Sub

    Private Sub btnSaveConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveConfiguration.Click

        ' The default button is No, so pressing Enter does not overwrite the saved file.
        If MessageBox.Show("Do you want to save this connection string?", "Question", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
            If SetRequireField() Then
                ' One table with twelve string columns. ConType is "0" for integrated security or
                ' "1" for user name and password. Conn_Load reads these columns by name.
                Dim dsConfig As New DataSet("dbConfigs")
                Dim tblConfigs As New DataTable("dbConfig")
                tblConfigs.Columns.Add(New DataColumn("ConType", GetType(String))) '---0 : window authentication, 1:database authentication
                tblConfigs.Columns.Add(New DataColumn("ConnectString", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Owner", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram0", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram1", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram2", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram3", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram4", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram5", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram6", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram7", GetType(String)))
                tblConfigs.Columns.Add(New DataColumn("Pram8", GetType(String)))
                ' Pram0 to Pram8 shift with ConType. For "1" they hold server, database, user,
                ' password, lifetime, timeout, root namespace, default path and T-SQL path. For
                ' "0", Pram2 and Pram3 hold lifetime and timeout, and Pram4 and Pram5 are empty.
                Dim rowConfigadd As DataRow = tblConfigs.NewRow
                Dim connectionstring As String = String.Empty


                If (radOp2.Checked) Then
                    connectionstring = String.Format("Server={0};Database={1};uid={2};pwd={3};Connection Lifetime={4};Connect Timeout={5}", _
                                                               cmbServerName.Text, cmbDatabaseName.Text, txtDatabaseUserName.Text.Trim, txtDatabasePassword.Text.Trim, txtTimeLive.Text.Trim, txtTimeOut.Text.Trim)

                    ' Twelve values, one per column in declaration order; Conn_Load depends on
                    ' this layout.
                    rowConfigadd.ItemArray = New Object() {"1", connectionstring, "", _
                    cmbServerName.Text, cmbDatabaseName.Text, txtDatabaseUserName.Text.Trim, txtDatabasePassword.Text.Trim, txtTimeLive.Text.Trim, txtTimeOut.Text.Trim, txtRootNamespace.Text, txtDefaultPath.Text, txtDefaultTSQLPath.Text}
                Else
                    connectionstring = String.Format("Server={0};Database={1};Integrated Security=True;Connection Lifetime={2};Connect Timeout={3}", _
                                                                cmbServerName.Text, cmbDatabaseName.Text, txtTimeLive.Text.Trim, txtTimeOut.Text.Trim)
                    rowConfigadd.ItemArray = New Object() {"0", connectionstring, "", _
                    cmbServerName.Text, cmbDatabaseName.Text, txtTimeLive.Text.Trim, txtTimeOut.Text.Trim, "", "", txtRootNamespace.Text, txtDefaultPath.Text, txtDefaultTSQLPath.Text}
                End If

                Try
                    tblConfigs.Rows.Add(rowConfigadd)
                    Dim j As Int32 = 0
                    While j < tblConfigs.Columns.Count
                        tblConfigs.Rows(0)(j) = tblConfigs.Rows(0)(j)
                        j += 1
                    End While
                    dsConfig.Tables.Add(tblConfigs)
                    ' WriteSchema stores the column definitions with the data, so ReadXml in
                    ' Conn_Load rebuilds the same columns. Any failure here is caught below and
                    ' leaves the dialog open with no result set.
                    dsConfig.WriteXml(Application.StartupPath & "\cnn.dat", XmlWriteMode.WriteSchema)
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                Catch ex As Exception
                    MessageBox.Show(String.Format("An error occur:" & vbLf & " {0}", ex.Message), "Information", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If

        End If

    End Sub


    ''' <summary>
    ''' Also covers closing from the title bar and the Close calls in the button handlers, so no
    ''' completion handler runs against a closed form.
    ''' </summary>
    Private Sub Conn_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If bwMain.IsBusy Then
            MessageBox.Show("In processing...", "Information")
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Defaults come first, so the paths fall back to the startup folder when no file exists or
    ''' reading fails. The radio is set before the text fields because, with radOp1 checked,
    ''' ChangeFormStatus clears the credential boxes. Assigning the combo texts raises their
    ''' TextChanged handlers, which update the enabled state.
    ''' </summary>
    Private Sub Conn_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtDefaultPath.Text = Application.StartupPath
        txtDefaultTSQLPath.Text = Application.StartupPath
        ChangeFormStatus()
        radOp1.Checked = True
        txtDatabasePassword.Enabled = False
        txtDatabaseUserName.Enabled = False
        Dim filename As String = Application.StartupPath & "\cnn.dat"
        If IO.File.Exists(filename) Then
            Dim dsConfig As New DataSet
            Try
                dsConfig.ReadXml(filename)
                ' Only a file with exactly one row is applied; anything else leaves the defaults.
                If dsConfig.Tables.Count > 0 AndAlso dsConfig.Tables(0).Rows.Count = 1 Then
                    Dim typeConnect As Int32 = Convert.ToInt32(dsConfig.Tables(0).Rows(0)("ConType"))
                    If typeConnect = 0 Then
                        radOp1.Checked = True
                    Else
                        radOp2.Checked = True
                    End If
                    ' Column meanings depend on ConType, matching the layout written by
                    ' btnSaveConfiguration_Click.
                    If typeConnect = 0 Then
                        cmbServerName.Text = dsConfig.Tables(0).Rows(0)("Pram0").ToString
                        cmbDatabaseName.Text = dsConfig.Tables(0).Rows(0)("Pram1").ToString
                        txtTimeLive.Text = dsConfig.Tables(0).Rows(0)("Pram2").ToString
                        txtTimeOut.Text = dsConfig.Tables(0).Rows(0)("Pram3").ToString
                    Else
                        cmbServerName.Text = dsConfig.Tables(0).Rows(0)("Pram0").ToString
                        cmbDatabaseName.Text = dsConfig.Tables(0).Rows(0)("Pram1").ToString
                        txtDatabaseUserName.Text = dsConfig.Tables(0).Rows(0)("Pram2").ToString
                        txtDatabasePassword.Text = dsConfig.Tables(0).Rows(0)("Pram3").ToString
                        txtTimeLive.Text = dsConfig.Tables(0).Rows(0)("Pram4").ToString
                        txtTimeOut.Text = dsConfig.Tables(0).Rows(0)("Pram5").ToString
                    End If
                    txtRootNamespace.Text = dsConfig.Tables(0).Rows(0)("Pram6").ToString
                    txtDefaultPath.Text = dsConfig.Tables(0).Rows(0)("Pram7").ToString
                    ' A file without a Pram8 column makes the lookup throw. It is caught here so
                    ' the other loaded values stay and the T-SQL path keeps its startup-folder
                    ' default.
                    Try
                        txtDefaultTSQLPath.Text = dsConfig.Tables(0).Rows(0)("Pram8").ToString
                    Catch ex As Exception

                    End Try
                End If
            Catch
            End Try
        Else
            'no save
        End If
    End Sub
    ''' <summary>
    ''' Runs on a pool thread and touches no controls; it reads only ConnectString_Choosed. The
    ''' result list holds the task first, then either a server table, or a status (1 success, -1
    ''' failure) followed by a database table on success.
    ''' </summary>
    Private Sub bwMain_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles bwMain.DoWork

        '''''/ Return value include:
        ''''' ===> INT: Identify value type of variable e.Argument
        Dim ReturnValue As New ArrayList
        ReturnValue.Add(e.Argument)

        ' Raises bwMain_ProgressChanged on the UI thread, which shows the wait cursor and disables
        ' buttons before the slow work. ReportProgress throws unless the worker has
        ' WorkerReportsProgress enabled.
        bwMain.ReportProgress(1)
        Select Case CInt(e.Argument)
            Case LVTask.Load_Server_Database
                '''''/ return table of server
                Dim tblServers As DataTable = Nothing
                Try
                    ' If discovery fails, tblServers stays Nothing. Get_Bind_Available_Server then
                    ' binds nothing, so the server list keeps no DataSource and the next drop-down
                    ' searches again.
                    tblServers = SqlDataSourceEnumerator.Instance.GetDataSources
                Catch ex As Exception
                End Try
                ReturnValue.Add(tblServers)
                e.Result = ReturnValue
            Case LVTask.Load_Database_Name
                '''''/ return table of database
                Dim SqlConnection As New SqlClient.SqlConnection
                '''''/ check connection string is changed? it not: dont attempt reconnect to database server
                ConnectString_Choosed_Before = ConnectString_Choosed
                ' The sysdatabases rows carry the name and dbid columns used as display and value
                ' members when the list is bound.
                Dim stringselect As String = "SELECT * FROM master.dbo.sysdatabases "
                Dim SqlDataSet As New DataSet
                Dim SqlDataTable As New DataTable
                Dim checkconnect As Int32 = -1
                Try
                    If SqlConnection Is Nothing Then
                        SqlConnection = New SqlClient.SqlConnection
                    End If
                    If SqlConnection.State <> ConnectionState.Open Then
                        SqlConnection.ConnectionString = ConnectString_Choosed
                        SqlConnection.Open()
                    End If
                    Dim sqldataAdapter As New System.Data.SqlClient.SqlDataAdapter
                    Dim sqlCommand As New SqlClient.SqlCommand(stringselect, SqlConnection)
                    sqldataAdapter.SelectCommand = sqlCommand
                    sqldataAdapter.Fill(SqlDataSet)
                    SqlConnection.Close()
                    SqlDataTable = SqlDataSet.Tables(0)
                    ' Success gives [task, 1, table]; failure gives [task, -1], with no table.
                    checkconnect = 1 'connect success
                    ReturnValue.Add(checkconnect)
                    ReturnValue.Add(SqlDataTable)
                Catch ex As Exception
                    ConnectString_Choosed_Before = String.Empty
                    ReturnValue.Add(checkconnect)
                End Try
                e.Result = ReturnValue

            Case LVTask.Test_Connect_Database
                ' Opens and immediately closes the connection. Success only proves the server
                ' accepts these settings; Connect Timeout from the form limits how long Open
                ' waits. The result is [task, 1] or [task, -1].
                Dim checkconnect As Int32 = -1
                Try
                    Dim SqlConnection As New SqlClient.SqlConnection
                    If SqlConnection Is Nothing Then
                        SqlConnection = New SqlClient.SqlConnection
                    End If
                    If SqlConnection.State <> ConnectionState.Open Then
                        SqlConnection.ConnectionString = ConnectString_Choosed
                        SqlConnection.Open()
                        SqlConnection.Close()
                        checkconnect = 1
                        ReturnValue.Add(checkconnect)
                    End If
                Catch ex As Exception
                    ReturnValue.Add(checkconnect)
                End Try
                e.Result = ReturnValue
        End Select

    End Sub
    ''' <summary>
    ''' Runs on the UI thread. The cursor and buttons are restored before the result is examined, so
    ''' they come back even if handling the result fails.
    ''' </summary>
    Private Sub bwMain_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bwMain.RunWorkerCompleted
        Status.Text = ""
        Me.Cursor = m_curCurrentCursor
        btnCancel.Enabled = True
        btnSaveConfiguration.Enabled = True
        Dim tblResult As ArrayList = CType(e.Result, ArrayList)
        ' The first element is always the LVTask that bwMain_DoWork received.
        Dim lv_Task As LVTask = CType(tblResult(0), LVTask)
        Try
            If Not e.Cancelled Then
                Select Case lv_Task
                    Case LVTask.Load_Server_Database
                        Call Get_Bind_Available_Server(CType(tblResult(1), DataTable))
                    Case LVTask.Load_Database_Name
                        ' Status 1 binds the returned table. Any other value clears the list, so a
                        ' failed load shows no stale databases from another server.
                        If CType(tblResult(1), Int32) = 1 Then
                            cmbDatabaseName.DisplayMember = "name"
                            cmbDatabaseName.ValueMember = "dbid"
                            cmbDatabaseName.DataSource = CType(tblResult(2), DataTable)
                        Else
                            cmbDatabaseName.DataSource = Nothing
                        End If

                    Case LVTask.Test_Connect_Database
                        If CType(tblResult(1), Int32) = 1 Then
                            MessageBox.Show("Succesfull!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("Fail!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                End Select
            End If
        Catch ex As Exception
            MessageBox.Show(String.Format("An error occur:" & vbLf & " {0}", ex.Message), "Information", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub bwMain_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles bwMain.ProgressChanged
        ' bwMain_DoWork only reports 1, once at the start of every task.
        If e.ProgressPercentage = 1 Then

            m_curCurrentCursor = Me.Cursor
            Me.Cursor = Cursors.WaitCursor
            btnCancel.Enabled = False
            btnSaveConfiguration.Enabled = False

        End If
    End Sub


    ''' <summary>
    ''' Searches for servers only while no list is bound. After a successful bind, later drop-downs
    ''' reuse it; an empty or failed result triggers a new search on every drop-down.
    ''' </summary>
    Private Sub cmbServerName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbServerName.DropDown
        If (cmbServerName.DataSource Is Nothing) Then
            Status.Text = "Gathering database server ..."
            While bwMain.IsBusy
                Application.DoEvents()
                Thread.Sleep(5)
            End While
            SyncLock Me
                bwMain.RunWorkerAsync(LVTask.Load_Server_Database)
            End SyncLock
        End If

    End Sub
    Private Sub cmbServerName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServerName.TextChanged
        ChangeFormStatus()
    End Sub
    ''' <summary>
    ''' Database names are read from master, with no timeouts in the string, so this string depends
    ''' only on server and credentials. That lets it serve as the key for skipping reloads.
    ''' </summary>
    Private Sub cmbDatabaseName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDatabaseName.DropDown
        If cmbServerName.Text.Trim = "" Then
            MessageBox.Show("Please choose server!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        m_ServerName = cmbServerName.Text.Trim
        If (radOp2.Checked) Then
            ConnectString_Choosed = String.Format("Server={0};Database={1};uid={2};pwd={3}", m_ServerName, "master", txtDatabaseUserName.Text.Trim, txtDatabasePassword.Text.Trim)
        Else
            ConnectString_Choosed = String.Format("Server={0};Database={1};Integrated Security=True", m_ServerName, "master")
        End If
        'if conectionstring not change then not reconnect database
        If ConnectString_Choosed <> ConnectString_Choosed_Before Then
            Status.Text = "Gathering database..."
            cmbDatabaseName.DataSource = Nothing
            While bwMain.IsBusy
                Application.DoEvents()
                Thread.Sleep(5)
            End While
            SyncLock Me
                bwMain.RunWorkerAsync(LVTask.Load_Database_Name)
            End SyncLock
        End If

    End Sub
    ''' <summary>
    ''' Save and test are allowed only with a database name. The first name chosen fills the root
    ''' namespace only while that box is empty, so a value the user typed is kept.
    ''' </summary>
    Private Sub cmbDatabaseName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDatabaseName.TextChanged
        If cmbDatabaseName.Text.Trim() = "" Then
            btnSaveConfiguration.Enabled = False
            btnTestConnection.Enabled = False
        Else
            btnSaveConfiguration.Enabled = True
            btnTestConnection.Enabled = True
            If txtRootNamespace.Text = "" Then
                txtRootNamespace.Text = cmbDatabaseName.Text
            End If
        End If
    End Sub
    ''' <summary>
    ''' Recomputes which controls are usable. serverstate and radioselectstate are 0 or 1, and their
    ''' product becomes the Boolean Enabled value, so the database list is enabled only when both
    ''' are 1. For example, server "srv" with radOp2 and an empty user name gives 1*0 = 0, so it is
    ''' disabled.
    ''' </summary>
    Private Sub ChangeFormStatus()
        Dim serverstate As Int32 = 0
        If cmbServerName.Text.Trim <> "" Then
            serverstate = 1
        End If
        Dim radioselectstate As Int32 = 0
        ' Integrated security needs no credentials, so the boxes are emptied and locked.
        If radOp1.Checked Then
            txtDatabasePassword.Text = ""
            txtDatabaseUserName.Text = ""
            txtDatabaseUserName.Enabled = False
            txtDatabasePassword.Enabled = False
            radioselectstate = 1
        End If
        If radOp2.Checked Then
            txtDatabaseUserName.Enabled = True
            txtDatabasePassword.Enabled = True
            If txtDatabaseUserName.Text.Trim = "" Then
                radioselectstate = 0
            Else
                radioselectstate = 1
            End If

        End If

        cmbDatabaseName.Enabled = serverstate * radioselectstate
        btnSaveConfiguration.Enabled = cmbDatabaseName.Enabled AndAlso cmbDatabaseName.Text.Trim <> ""
        btnTestConnection.Enabled = cmbDatabaseName.Enabled AndAlso cmbDatabaseName.Text.Trim <> ""

    End Sub
    ''' <summary>
    ''' Checks server, then user name (only for SQL authentication), then database. It stops at the
    ''' first empty field, shows a warning, moves focus there and returns False.
    ''' </summary>
    Private Function SetRequireField() As Boolean
        If cmbServerName.Text.Trim = "" Then
            MessageBox.Show("Please choose server", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            cmbServerName.Focus()
            Return False
        Else
            If radOp2.Checked Then
                If txtDatabaseUserName.Text = "" Then
                    MessageBox.Show("User Name required", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtDatabaseUserName.Focus()
                    Return False
                End If
            End If

            If cmbDatabaseName.Text.Trim = "" Then
                MessageBox.Show("Database Name required", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmbDatabaseName.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Keeps one entry per distinct value of the table's first column, which
    ''' SqlDataSourceEnumerator fills with the server name. For example, rows for server "SRV" with
    ''' instances "A" and "B" give a single "SRV" entry.
    ''' </summary>
    Private Sub Get_Bind_Available_Server(ByVal tblSqlServers As DataTable)

        If tblSqlServers IsNot Nothing AndAlso tblSqlServers.Rows.Count > 0 Then
            Dim rowItem As DataRow
            Dim arrListServerAdd As New ArrayList
            For Each rowItem In tblSqlServers.Rows
                If Not arrListServerAdd.Contains(rowItem(tblSqlServers.Columns(0).ColumnName).ToString) Then
                    arrListServerAdd.Add(rowItem(tblSqlServers.Columns(0).ColumnName).ToString)
                End If

            Next

            cmbServerName.DataSource = arrListServerAdd
        End If


    End Sub

    ''' <summary>
    ''' Switching radios raises CheckedChanged on both buttons, so the state is recomputed twice;
    ''' each pass reads only the current checks.
    ''' </summary>
    Private Sub radOp1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOp1.CheckedChanged
        ChangeFormStatus()
        cmbDatabaseName.Focus()
    End Sub

    Private Sub radOp2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles radOp2.CheckedChanged
        ChangeFormStatus()
        cmbDatabaseName.Focus()
    End Sub

    ''' <summary>
    ''' Re-evaluates the enabled state, since for SQL authentication the database list depends on a
    ''' non-blank user name.
    ''' </summary>
    Private Sub txtDatabaseUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatabaseUserName.TextChanged
        ChangeFormStatus()
        If txtDatabaseUserName.Text = "" Then
            txtDatabaseUserName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Also re-evaluates the state, and sends focus to the user name while it is still empty.
    ''' </summary>
    Private Sub txtDatabasePassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDatabasePassword.TextChanged
        ChangeFormStatus()
        If txtDatabaseUserName.Text = "" Then
            txtDatabaseUserName.Focus()
        End If
    End Sub


End Class
