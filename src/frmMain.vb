''' <summary>
''' A code generator window that lists database tables, produces T-SQL procedures and BLL, DAL and
''' Facade class text for a chosen table, runs the T-SQL, and saves the results to files. Each
''' database or settings task runs on BackgroundWorker1. A handler copies what the task needs into
''' fields such as param, Embedded or sql, waits until the worker is idle, and starts it with an
''' operation code from 1 to 5. DoWork returns an ArrayList whose slot 0 repeats that code.
''' RunWorkerCompleted, back on the UI thread, re-enables the controls and uses that slot to fill
''' the list, text boxes and status bar. The last generation result, and the names derived from its
''' table, stay in TsqlResult, strTblFilename and strTSQLFilename for the save buttons, so
''' generation must run before either save.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Table list from the last successful listing, bound to lstTable. Its current row supplies the
    ''' table name (first column) and TABLE_SCHEMA for generation. Nothing means no listing has
    ''' succeeded yet, which each generate handler checks first.
    ''' </summary>
    Private dtTableListing As DataTable
    ''' <summary>
    ''' Seven-character flag string from GetParam. It is captured on the UI thread before generation
    ''' starts, so the worker reads this field instead of the check boxes.
    ''' </summary>
    Private param As String = ""
    ''' <summary>
    ''' Script text built by btnRun_Click, then normalized and executed by operation 5.
    ''' </summary>
    Private sql As String = ""
    ''' <summary>
    ''' Kept equal to txtRootNameSpace by its TextChanged handler, so the worker can pass it to
    ''' DataTableManage without touching the control.
    ''' </summary>
    Private RootNameSpace As String = ""
    Private strTblFilename As String = "" ' class name
    Private strTSQLFilename As String = "" ' table name
    ''' <summary>
    ''' Whole result list of the last generation run, with the slot layout of DoWork case 4.
    ''' btnSaveTSQL reads slots 1 to 5 and 10 from it.
    ''' </summary>
    Private TsqlResult As ArrayList
    ''' <summary>
    ''' Snapshot of chkEmbedded, taken by each generate handler before the worker starts.
    ''' </summary>
    Private Embedded As Boolean
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName & " - Ver " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString & IIf(Verify(), "", " (free trial)")
        ' Run and save stay off until a generation succeeds with radOp1 on. Generate stays off
        ' until a listing returns rows.
        btnExcute.Enabled = False
        btnRun.Enabled = False
        btnSaveTSQL.Enabled = False
        btnSavetoFile.Enabled = False
        ' The settings file is an XML DataSet that is read here, rewritten by operation 2 and
        ' re-read after the Conn dialog. If it is missing or unreadable, the empty Catch leaves
        ' the defaults, with the output folder set to the startup folder.
        Dim strDataSetFile As String = Application.StartupPath & "\cnn.dat"
        txtFileLocation.Text = Application.StartupPath
        If IO.File.Exists(strDataSetFile) Then
            Dim DS As New DataSet
            Try
                DS.ReadXml(strDataSetFile)
                If DS.Tables.Count > 0 Then
                    ' Only a single-row table is used. Zero or several rows leave every field
                    ' unchanged.
                    If DS.Tables(0).Rows.Count = 1 Then
                        Me.bConnectString.Text = DS.Tables(0).Rows(0).Item("ConnectString").ToString
                        ' Setting this text raises TextChanged, which also copies the value into
                        ' RootNameSpace.
                        Me.txtRootNameSpace.Text = DS.Tables(0).Rows(0).Item("Pram6").ToString
                        Me.txtFileLocation.Text = DS.Tables(0).Rows(0).Item("Pram7").ToString
                        Me.txtDefaultTSQLPath.Text = DS.Tables(0).Rows(0).Item("Pram8").ToString
                    End If

                End If
            Catch
            End Try
        End If

        If Verify() = False Then
            chkSelectOne.Enabled = False
            chkUpdate.Checked = False
            chkUpdate.Enabled = False
            chkGetPaged.Enabled = False
            SplitContainer3.SplitterDistance = SplitContainer3.Width / 2
        End If
    End Sub

  
    ''' <summary>
    ''' Builds a Pascal-case name by splitting on underscores, upper-casing the first letter of each
    ''' piece and joining the pieces without separators. For example, "order_detail" gives
    ''' "OrderDetail". Empty pieces from doubled or edge underscores are skipped, so "_a__b" gives
    ''' "AB". The rest of each piece keeps its case.
    ''' </summary>
    Private Function UpcaseFirst(ByVal s As String) As String
        Dim arr As String() = s.Split(New Char() {"_"})
        Dim rs As String = ""
        For Each item As String In arr
            If item <> "" Then
                rs &= item.Substring(0, 1).ToUpper & item.Substring(1)
            End If
        Next
        Return rs
    End Function

    ''' <summary>
    ''' Runs the operation chosen by e.Argument and returns an ArrayList: slot 0 holds that code and
    ''' the later slots depend on the operation. Progress -1 first disables the UI, then a second
    ''' negative code sets the status text; ProgressChanged handles both.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim ls As New ArrayList
        BackgroundWorker1.ReportProgress(-1)
        ls.Add(e.Argument)
        Select Case e.Argument
            Case 1 ' Table Listing
                BackgroundWorker1.ReportProgress(-3)
                Try
                    ' The open reader travels back in slot 1 and is turned into a DataTable on the
                    ' UI thread. On failure, slot 1 is Nothing and slot 2 holds the message, which
                    ' is the shape RunWorkerCompleted tests.
                    Dim dr As IDataReader = SqlDataProvider.GetTables()
                    ls.Add(dr)
                Catch ex As Exception
                    ls.Add(Nothing)
                    ls.Add(ex.Message)
                End Try
                e.Result = ls
            Case 2 ' save connect string
                Dim msg As String = ""
                BackgroundWorker1.ReportProgress(-4)
                Try
                    ' Only ConnectString changes; the rest of cnn.dat is written back as it was.
                    Dim DS As New DataSet
                    ' If cnn.dat is missing or has no row, the exception message goes into slot 1
                    ' and nothing is written.
                    DS.ReadXml(Application.StartupPath & "\cnn.dat")
                    DS.Tables(0).Rows(0).Item("ConnectString") = bConnectString.Text
                    ' WriteSchema stores the column definitions in the file, so the next ReadXml
                    ' rebuilds the same table.
                    DS.WriteXml(Application.StartupPath & "\cnn.dat", XmlWriteMode.WriteSchema)
                Catch ex As Exception
                    msg = ex.Message
                End Try
                ls.Add(msg)
                e.Result = ls
            Case 3 ' check connect
                Dim msg As String = ""
                BackgroundWorker1.ReportProgress(-2)
                Try
                    ' This query can only succeed if the connection opens. Slot 1 ends up empty on
                    ' success or holds the error message.
                    SqlDataProvider.ExecuteSQL("select 1 as A")
                Catch ex As Exception
                    msg = ex.Message
                End Try
                ls.Add(msg)
                e.Result = ls
            Case 4
                BackgroundWorker1.ReportProgress(-5)
                Try
                    ' The current row is the one selected in lstTable, because the list is bound
                    ' to this same table and binding context.
                    Dim strTableName As String = Me.BindingContext(dtTableListing).Current(0).ToString
                    strTSQLFilename = strTableName
                    ' strTSQLFilename keeps the raw table name for GenFunctionName. strTblFilename
                    ' holds the Pascal-case class name used for the .cs file names.
                    strTblFilename = UpcaseFirst(strTableName).Replace("_", "")
                    Dim strTable_Schema As String = Me.BindingContext(dtTableListing).Current("TABLE_SCHEMA").ToString
                    Dim Gen As New DataTableManage(strTableName, strTable_Schema, param, RootNameSpace, Embedded)
                    ' Slot layout, read by RunWorkerCompleted and btnSaveTSQL: 1 add, 2 update, 3
                    ' delete, 4 get one, 5 get all, 6 error text (empty on success), 7 BLL, 8 DAL,
                    ' 9 Facade, 10 get paged.
                    ls.Add(Gen.strGenAddnew)
                    ls.Add(Gen.strGenUpdate)
                    ls.Add(Gen.strGenDelete)
                    ls.Add(Gen.strGenGetOne)
                    ls.Add(Gen.strGenGetAll)
                    ls.Add("")
                    ls.Add(Gen.strBLLClass)
                    ls.Add(Gen.strDALClass)
                    ls.Add(Gen.strFacadeClass)
                    ls.Add(Gen.strGenGetPaged)
                Catch ex As Exception
                    ' On failure every slot is still added, all empty except slot 6, so the index
                    ' reads in RunWorkerCompleted still find eleven entries.
                    ls.Add("")
                    ls.Add("")
                    ls.Add("")
                    ls.Add("")
                    ls.Add("")
                    ls.Add(ex.Message)
                    ls.Add("")
                    ls.Add("")
                    ls.Add("")
                    ls.Add("")
                End Try
                e.Result = ls
            Case 5
                Dim strstr As String = ""
                ' Each spelling of a batch separator followed by CRLF is rewritten as upper-case
                ' GO, so ExecuteNoneScript sees one form. The string it returns is empty on
                ' success or an error text.
                Dim str1 As String = ("go" & vbCrLf)
                Dim str2 As String = ("Go" & vbCrLf)
                Dim str3 As String = ("gO" & vbCrLf)
                Dim str4 As String = ("GO" & vbCrLf)

                sql = sql.Replace(str1, str4)
                sql = sql.Replace(str2, str4)
                sql = sql.Replace(str3, str4)
                strstr = SqlDataProvider.ExecuteNoneScript(sql, True)
                ls.Add(strstr)
                e.Result = ls
        End Select
    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork. It first restores the controls disabled by progress -1,
    ''' then, unless the run was cancelled, reads the operation code from slot 0 and updates the
    ''' form.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        SyncLock Me
            tbMain.Enabled = True
            btnExcute.Enabled = True
            lstTable.Enabled = True
            MenuStrip1.Enabled = True
            btnExcute.Enabled = True
            staStatus.Text = "Ready"
        End SyncLock
        If e.Cancelled = False Then
            Try
                Dim ls As ArrayList = CType(e.Result, ArrayList)
                Dim i As Integer = ls(0)
                Select Case i
                    Case 1 ' Tables Listing
                        If Not (ls(1) Is Nothing) Then
                            Dim dr As IDataReader = CType(ls(1), IDataReader)
                            dtTableListing = DataTableManage.ConvertDataReaderToDataTable(dr, "", True)
                            ' This reuses i as the row index, which is harmless because Select
                            ' Case has already evaluated it. The scan runs from the last row,
                            ' removes the first row named sysdiagrams and stops.
                            For i = dtTableListing.Rows.Count - 1 To 0 Step -1
                                If dtTableListing.Rows(i).Item("TableName") = "sysdiagrams" Then
                                    dtTableListing.Rows(i).Delete()
                                    dtTableListing.AcceptChanges()
                                    Exit For
                                End If
                            Next
                            ' Binding makes the list's selection the current row of
                            ' BindingContext(dtTableListing), which DoWork case 4 reads.
                            lstTable.DataSource = dtTableListing
                            lstTable.ValueMember = "TableName"
                            lstTable.DisplayMember = "TableFullName"
                            lblTotal.Text = "Total: " & dtTableListing.Rows.Count.ToString & " table(s)"
                            If dtTableListing.Rows.Count > 0 Then
                                btnExcute.Enabled = True
                            End If
                        Else
                            lblTotal.Text = ""
                            ' Slot 2 holds the exception text from the listing attempt.
                            staStatus.Text = CStr(ls(2))
                            lstTable.DataSource = Nothing
                            txtResult.Text = ""
                            btnExcute.Enabled = False
                        End If

                    Case 2 ' save
                        If ls(1).ToString <> "" Then
                            staStatus.Text = ls(1).ToString
                        Else
                            staStatus.Text = "Save connect string  successfull."
                        End If
                    Case 3 ' check connect
                        If ls(1).ToString <> "" Then
                            staStatus.Text = ls(1).ToString
                        Else
                            staStatus.Text = "Check connect to database successfull."
                        End If
                    Case 4 '  auto generating
                        TsqlResult = ls
                        btnExcute.Enabled = True
                        lstTable.Enabled = True
                        ' An empty slot 6 means success. The non-empty T-SQL pieces are then
                        ' appended in the order add, update, delete, get one, get all, get paged,
                        ' each followed by a line break.
                        If ls(6).ToString = "" Then
                            txtResult.Text = ""
                            ' Add new 
                            If ls(1).ToString <> "" Then
                                txtResult.Text &= ls(1).ToString & vbCrLf
                            End If
                            ' update
                            If ls(2).ToString <> "" Then
                                txtResult.Text &= ls(2).ToString & vbCrLf
                            End If
                            ' delete
                            If ls(3).ToString <> "" Then
                                txtResult.Text &= ls(3).ToString & vbCrLf
                            End If
                            ' get one
                            If ls(4).ToString <> "" Then
                                txtResult.Text &= ls(4).ToString & vbCrLf
                            End If
                            ' get all
                            If ls(5).ToString <> "" Then
                                txtResult.Text &= ls(5).ToString & vbCrLf
                            End If
                            If ls(10).ToString <> "" Then
                                txtResult.Text &= ls(10).ToString & vbCrLf
                            End If
                            If ls(7).ToString <> "" Then
                                txtBLL.Text = ls(7).ToString
                            End If
                            If ls(8).ToString <> "" Then
                                txtDAL.Text = ls(8).ToString
                            End If
                            If ls(9).ToString <> "" Then
                                txtFacade.Text = ls(9).ToString
                            End If
                            ' In embedded mode the T-SQL box is cleared, so btnRun finds nothing
                            ' to run.
                            If chkEmbedded.Checked Then
                                txtResult.Text = ""
                            End If
                            ' Run and both save buttons are enabled only when radOp1 is on, the
                            ' same option recorded as the sixth flag of param.
                            If radOp1.Checked Then
                                btnRun.Enabled = True
                                btnSaveTSQL.Enabled = True
                                btnSavetoFile.Enabled = True
                            End If
                        Else
                            staStatus.Text = ls(6).ToString
                            txtResult.Text = ""
                        End If
                    Case 5 ' Run TSQL
                        If ls(1).ToString <> "" Then
                            staStatus.Text = "Excute Fail."
                            ' Slot 1 is the text returned by ExecuteNoneScript, and any non-empty
                            ' value counts as a failure.
                            MsgBox(ls(1).ToString)
                        Else
                            staStatus.Text = "Excute successfull."
                        End If
                        btnRun.Enabled = True
                        btnSaveTSQL.Enabled = True
                        btnSavetoFile.Enabled = True
                End Select
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Interprets the negative progress codes from DoWork. -1 locks the UI for the run, and -2, -3,
    ''' -4 and -5 show the status for check, listing, save and generate.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        If e.ProgressPercentage = -1 Then
            tbMain.Enabled = False
            btnExcute.Enabled = False
            lstTable.Enabled = False
            MenuStrip1.Enabled = False
            btnExcute.Enabled = False
            btnRun.Enabled = False
            btnSavetoFile.Enabled = False
        End If
        If e.ProgressPercentage = -2 Then
            staStatus.Text = "Checking connect to database..."
        End If
        If e.ProgressPercentage = -3 Then
            staStatus.Text = "Table listing..."
        End If
        If e.ProgressPercentage = -4 Then
            staStatus.Text = "Save Connection..."
        End If
        If e.ProgressPercentage = -5 Then
            staStatus.Text = "SQL cript generating..."

        End If
        If Verify() = False Then
            chkSelectOne.Enabled = False
            chkUpdate.Checked = False
            chkUpdate.Enabled = False
        End If
    End Sub

    Private Sub bExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bExecute.Click
        ' RunWorkerAsync throws if the worker is still busy, so this loop waits. DoEvents keeps
        ' messages flowing, so RunWorkerCompleted, which runs on this same thread, can fire and
        ' end the wait; without it the loop would never exit.
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            ' Code 1 lists the tables.
            BackgroundWorker1.RunWorkerAsync(1)
        End SyncLock
    End Sub

    Private Sub bSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            BackgroundWorker1.RunWorkerAsync(2)
        End SyncLock
    End Sub

    Private Sub bConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bConnect.Click
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            ' Code 3 tests the connection string.
            BackgroundWorker1.RunWorkerAsync(3)
        End SyncLock
    End Sub

    Private Sub mnuTableListing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTableListing.Click
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            BackgroundWorker1.RunWorkerAsync(1)
        End SyncLock
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            ' Code 2 writes the current connection string into cnn.dat.
            BackgroundWorker1.RunWorkerAsync(2)
        End SyncLock
    End Sub

    Private Sub mnuCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheck.Click
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            BackgroundWorker1.RunWorkerAsync(3)
        End SyncLock
    End Sub

    Private Sub lstTable_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstTable.MouseDoubleClick
        If dtTableListing Is Nothing Then
            Return
        End If
        ' Options are copied into fields before the start, since DoWork reads Embedded and param
        ' rather than the controls.
        Embedded = chkEmbedded.Checked
        param = GetParam()
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            BackgroundWorker1.RunWorkerAsync(4)
        End SyncLock
    End Sub


    Private Sub lstTable_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lstTable.KeyPress
        If dtTableListing Is Nothing Then
            Return
        End If
        Embedded = chkEmbedded.Checked
        ' Only Enter starts generation, though Embedded is refreshed on every key.
        If e.KeyChar = ControlChars.Cr Then
            param = GetParam()
            While BackgroundWorker1.IsBusy
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
            SyncLock Me
                BackgroundWorker1.RunWorkerAsync(4)
            End SyncLock
        End If
    End Sub
    Private Sub btnExcute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExcute.Click
        If dtTableListing Is Nothing Then
            Return
        End If
        Embedded = chkEmbedded.Checked
        param = GetParam()
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            BackgroundWorker1.RunWorkerAsync(4)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Encodes the options as seven 0/1 characters in a fixed order: add, update, delete, select
    ''' one, select all, radOp1, get paged. With everything checked except delete and get paged, the
    ''' result is "1101110". DataTableManage receives this string, so the order must not change.
    ''' </summary>
    Private Function GetParam() As String
        Dim rs As String = ""
        If chkAddnew.Checked Then
            rs += "1"
        Else
            rs += "0"
        End If
        If chkUpdate.Checked Then
            rs += "1"
        Else
            rs += "0"
        End If
        If chkDelete.Checked Then
            rs += "1"
        Else
            rs += "0"
        End If
        If chkSelectOne.Checked Then
            rs += "1"
        Else
            rs += "0"
        End If
        If chkSelectAll.Checked Then
            rs += "1"
        Else
            rs += "0"
        End If
        If radOp1.Checked Then
            rs += "1"
        Else
            rs += "0"
        End If
        If chkGetPaged.Checked Then
            rs += "1"
        Else
            rs += "0"
        End If
        Return rs
    End Function
    Private Sub mnuRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRegister.Click
        Dim reg As New Register
        reg.ShowDialog()
    End Sub

    Private Sub mnuShowHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowHelp.Click
        Dim ps As New ProcessStartInfo
        ps.UseShellExecute = True
        ps.FileName = "http://software.example"
        Process.Start(ps)
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim about As New AboutBoxUs
        about.ShowDialog()
    End Sub

    Private Function Verify() As Boolean
        Return True
    End Function

    Private Function GetMD5(ByVal Password As String) As String
        Try
            Dim X As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim Code() As Byte = System.Text.Encoding.UTF8.GetBytes(Password)
            Code = X.ComputeHash(Code)
            Dim md5str As String = ""
            Dim i As Integer = 0
            While i < Code.Length
                md5str &= String.Format("{0:x2}", Code(i))
                i = System.Math.Max(System.Threading.Interlocked.Increment(i), i - 1)
            End While
            Return md5str
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' After the Conn dialog returns OK, cnn.dat is re-read the same way as at load, so the text
    ''' boxes show the file's current contents. A cancelled dialog changes nothing.
    ''' </summary>
    Private Sub bBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bBuild.Click
        Dim connForm As New Conn
        If connForm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim strDataSetFile As String = Application.StartupPath & "\cnn.dat"
            If IO.File.Exists(strDataSetFile) Then
                Dim DS As New DataSet
                Try
                    DS.ReadXml(strDataSetFile)
                    If DS.Tables.Count > 0 Then
                        If DS.Tables(0).Rows.Count = 1 Then
                            Me.bConnectString.Text = DS.Tables(0).Rows(0).Item("ConnectString").ToString
                            Me.txtRootNameSpace.Text = DS.Tables(0).Rows(0).Item("Pram6").ToString
                            Me.txtFileLocation.Text = DS.Tables(0).Rows(0).Item("Pram7").ToString
                            Me.txtDefaultTSQLPath.Text = DS.Tables(0).Rows(0).Item("Pram8").ToString
                        End If

                    End If
                Catch
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing is refused while the worker runs, so RunWorkerCompleted never has to update a closed
    ''' form.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If BackgroundWorker1.IsBusy Then
            MessageBox.Show("Programm being process, please wait...", "Infomation", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            e.Cancel = True
        End If
    End Sub

    Private Sub btnBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuild.Click
        Dim build As New BuildDatataleName
        build.ShowDialog()
    End Sub


    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click

        ' Rebuilding the script from Lines gives every line, the last one included, a trailing
        ' CRLF, and the GO normalization in DoWork case 5 matches only separators followed by
        ' CRLF.
        If txtResult.Text = "" Then
            Return
        End If
        sql = ""
        For i As Integer = 0 To txtResult.Lines.Length - 1
            sql &= txtResult.Lines(i) & vbCrLf
        Next
        While BackgroundWorker1.IsBusy
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        SyncLock Me
            BackgroundWorker1.RunWorkerAsync(5)
        End SyncLock
    End Sub

    Private Sub txtResult_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtResult.KeyDown
       
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub txtRootNameSpace_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRootNameSpace.TextChanged
        RootNameSpace = txtRootNameSpace.Text
    End Sub

    ''' <summary>
    ''' Writes txtBLL, txtDAL and, unless chkFacade is checked, txtFacade into BLL, DAL and Facade
    ''' subfolders of txtFileLocation, each file named after strTblFilename. For example, "C:\out"
    ''' with table "order_detail" gives "C:\out\BLL\OrderDetail.cs". count reports only the files
    ''' actually written.
    ''' </summary>
    Private Sub btnSavetoFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavetoFile.Click
        If strTblFilename = "" Then
            staStatus.Text = "Not have any code!"
            Return
        End If
        If System.IO.Directory.Exists(txtFileLocation.Text) = False Then
            staStatus.Text = "Folder does not exists!"
            Return
        End If
        ' Build the BLL, DAL and Facade folder paths
        Dim path1 As String = JoinPath(txtFileLocation.Text, "BLL")
        Dim path2 As String = JoinPath(txtFileLocation.Text, "DAL")
        Dim path3 As String = JoinPath(txtFileLocation.Text, "Facade")
        If Not System.IO.Directory.Exists(path1) Then
            System.IO.Directory.CreateDirectory(path1)
        End If
        If Not System.IO.Directory.Exists(path2) Then
            System.IO.Directory.CreateDirectory(path2)
        End If
        Dim count As Integer = 0
        ' Save BLL File
        path1 = JoinPath(path1, strTblFilename & ".cs")
        Dim canSavePath1 As Boolean = False
        If System.IO.File.Exists(path1) Then
            If MsgBox("Do you want to overwrite the file:" & vbCrLf & String.Format("{0}", path1), MsgBoxStyle.YesNo) = vbYes Then
                canSavePath1 = True
            End If
        Else
            canSavePath1 = True
        End If
        ' clear readonly file Attributes 
        Try
            ' GetAttributes throws when the file does not exist, and the empty Catch then leaves
            ' canSavePath1 as set above.
            Dim attr1 As System.IO.FileAttributes = System.IO.FileAttributes.ReadOnly
            If (System.IO.File.GetAttributes(path1) And attr1) = attr1 Then
                If MsgBox("File have readonly Attributes, do you want to clear?", MsgBoxStyle.YesNo) = vbYes Then
                    System.IO.File.SetAttributes(path1, System.IO.FileAttributes.Normal)
                Else
                    canSavePath1 = False
                End If
            End If
        Catch ex As Exception
        End Try

        If canSavePath1 Then
            count += 1
            ' The StreamWriter replaces any existing content of the file.
            Dim writer1 As System.IO.TextWriter = New System.IO.StreamWriter(path1)
            writer1.Write(txtBLL.Text)
            writer1.Close()
        End If

        ' Save DAL File
        path2 = JoinPath(path2, strTblFilename & ".cs")
        Dim canSavePath2 As Boolean = False
        If System.IO.File.Exists(path2) Then
            If MsgBox("Do you want to overwrite the file:" & vbCrLf & String.Format("{0}", path2), MsgBoxStyle.YesNo) = vbYes Then
                canSavePath2 = True
            End If
        Else
            canSavePath2 = True
        End If
        Try
            Dim attr2 As System.IO.FileAttributes = System.IO.FileAttributes.ReadOnly
            If (System.IO.File.GetAttributes(path2) And attr2) = attr2 Then
                If MsgBox("File have readonly Attributes, do you want to clear?", MsgBoxStyle.YesNo) = vbYes Then
                    System.IO.File.SetAttributes(path2, System.IO.FileAttributes.Normal)
                Else
                    canSavePath2 = False
                End If
            End If

        Catch ex As Exception
        End Try

        If canSavePath2 Then
            count += 1
            Dim writer2 As System.IO.TextWriter = New System.IO.StreamWriter(path2)
            writer2.Write(txtDAL.Text)
            writer2.Close()
        End If
        ' The Facade folder is created only when facade output is wanted, whereas BLL and DAL are
        ' created up front.
        If chkFacade.Checked = False Then
            If System.IO.Directory.Exists(path3) = False Then
                System.IO.Directory.CreateDirectory(path3)
            End If
            path3 = JoinPath(path3, strTblFilename & ".cs")
            Dim canSavePath3 As Boolean = False
            If System.IO.File.Exists(path3) Then
                If MsgBox("Do you want to overwrite the file:" & vbCrLf & String.Format("{0}", path3), MsgBoxStyle.YesNo) = vbYes Then
                    canSavePath3 = True
                End If
            Else
                canSavePath3 = True
            End If
            Try
                Dim attr3 As System.IO.FileAttributes = System.IO.FileAttributes.ReadOnly
                If (System.IO.File.GetAttributes(path3) And attr3) = attr3 Then
                    If MsgBox("File have readonly Attributes, do you want to clear?", MsgBoxStyle.YesNo) = vbYes Then
                        System.IO.File.SetAttributes(path3, System.IO.FileAttributes.Normal)
                    Else
                        canSavePath3 = False
                    End If
                End If

            Catch ex As Exception
            End Try

            If canSavePath3 Then
                count += 1
                Dim writer3 As System.IO.TextWriter = New System.IO.StreamWriter(path3)
                writer3.Write(txtFacade.Text)
                writer3.Close()
            End If
        End If
        staStatus.Text = String.Format("Save {0} code file(s) successful!{1} Path={2}", count.ToString, vbCrLf, txtFileLocation.Text)
        MsgBox(staStatus.Text)
    End Sub

    ''' <summary>
    ''' Joins with one backslash. "C:\out\" and "BLL" give "C:\out\BLL" rather than "C:\out\\BLL",
    ''' and a share path such as "\\server\out" keeps its leading double backslash.
    ''' </summary>
    Private Function JoinPath(ByVal s1 As String, ByVal s2 As String)
        Return s1.TrimEnd("\"c) & "\" & s2
    End Function

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Width / 2 is a Double that is rounded to an Integer on assignment, so a width of 801
        ' gives 400 through round-half-to-even.
        SplitContainer3.SplitterDistance = SplitContainer3.Width / 2
    End Sub

    ''' <summary>
    ''' With strTSQLFilename "vld_tbl_email" and Action "Delete", both are lowered and the first
    ''' part "vld_" is stripped, leaving "tbl_email". "tbl" then becomes "proc", giving
    ''' "vld_proc_email_delete". A name without underscores, such as "tblorders" with "Add", gives
    ''' "procorders_add". Every occurrence of the prefix and of "tbl" is replaced, not only the
    ''' first.
    ''' </summary>
    Private Function GenFunctionName(ByVal Action As String) As String
        'vld_proc_email_delete.sql
        Dim strTsql As String = strTSQLFilename.ToLower
        Action = Action.ToLower
        Dim tblNames As String() = strTsql.Split(New Char() {"_"})
        If tblNames.Length >= 2 Then
            Return tblNames(0) & "_" & strTsql.Replace(tblNames(0) & "_", "").Replace("tbl", "proc") & "_" & Action
        Else
            Return strTsql.Replace("tbl", "proc") & "_" & Action
        End If
    End Function

    ''' <summary>
    ''' Writes each non-empty T-SQL slot of TsqlResult to its own .sql file in txtDefaultTSQLPath,
    ''' named by GenFunctionName. Slots 1 to 5 and 10 map to Add, Update, Delete, Get, GetAll and
    ''' GetPaged.
    ''' </summary>
    Private Sub btnSaveTSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveTSQL.Click
        If strTSQLFilename = "" OrElse TsqlResult Is Nothing Then
            staStatus.Text = "Not have any code!"
            Return
        End If
        If System.IO.Directory.Exists(txtDefaultTSQLPath.Text) = False Then
            staStatus.Text = "Folder does not exists!"
            Return
        End If
        Dim count As Integer = 0
        Dim FileName As String = String.Empty
        FileName = JoinPath(txtDefaultTSQLPath.Text, GenFunctionName("Add") & ".sql")
        ' Existing files are overwritten without a prompt, and an empty slot leaves its file
        ' untouched and uncounted.
        If TsqlResult(1) <> "" Then
            Dim TextWriter As System.IO.TextWriter = New System.IO.StreamWriter(FileName)
            TextWriter.Write(TsqlResult(1))
            TextWriter.Close()
            count += 1
        End If
        FileName = JoinPath(txtDefaultTSQLPath.Text, GenFunctionName("Update") & ".sql")
        If TsqlResult(2) <> "" Then
            Dim TextWriter As System.IO.TextWriter = New System.IO.StreamWriter(FileName)
            TextWriter.Write(TsqlResult(2))
            TextWriter.Close()
            count += 1
        End If
        FileName = JoinPath(txtDefaultTSQLPath.Text, GenFunctionName("Delete") & ".sql")
        If TsqlResult(3) <> "" Then
            Dim TextWriter As System.IO.TextWriter = New System.IO.StreamWriter(FileName)
            TextWriter.Write(TsqlResult(3))
            TextWriter.Close()
            count += 1
        End If
        FileName = JoinPath(txtDefaultTSQLPath.Text, GenFunctionName("Get") & ".sql")
        If TsqlResult(4) <> "" Then
            Dim TextWriter As System.IO.TextWriter = New System.IO.StreamWriter(FileName)
            TextWriter.Write(TsqlResult(4))
            TextWriter.Close()
            count += 1
        End If
        FileName = JoinPath(txtDefaultTSQLPath.Text, GenFunctionName("GetAll") & ".sql")
        If TsqlResult(5) <> "" Then
            Dim TextWriter As System.IO.TextWriter = New System.IO.StreamWriter(FileName)
            TextWriter.Write(TsqlResult(5))
            TextWriter.Close()
            count += 1
        End If

        FileName = JoinPath(txtDefaultTSQLPath.Text, GenFunctionName("GetPaged") & ".sql")
        If TsqlResult(10) <> "" Then
            Dim TextWriter As System.IO.TextWriter = New System.IO.StreamWriter(FileName)
            TextWriter.Write(TsqlResult(10))
            TextWriter.Close()
            count += 1
        End If

        staStatus.Text = String.Format("Save {0} TSQL file(s) successful!{1} Path={2}", count.ToString, vbCrLf, txtDefaultTSQLPath.Text)
        MsgBox(staStatus.Text)
    End Sub
End Class
