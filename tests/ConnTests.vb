''' <summary>
''' Drives the connection dialog end to end against the server process started by Port. OpenConn
''' registers a dialog handler with OnDialog before clicking Build..., because the modal dialog
''' keeps PerformClick from returning until it closes. It then calls the returned check to surface
''' any failure raised inside the dialog. The handler fills in the login, loads the database list
''' and passes the dialog to the test's own work. The test asserts on the collected list and message
''' texts only after the dialog has closed.
''' </summary>
Public Class ConnTests
    Private Shared Sub DropDown(ByVal Box As ComboBox)
        ' Invokes the protected OnDropDown through reflection so the combo box behaves as if the
        ' user opened it; the wait that follows relies on the list being filled in response.
        GetType(ComboBox).GetMethod("OnDropDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Box, {EventArgs.Empty})
    End Sub

    ''' <summary>Opens Conn from the main window's Build..., fills in the stand-in's login and picks Shop.</summary>
    Private Shared Sub OpenConn(ByVal Main As frmMain, ByVal Pwd As String, ByVal Work As Action(Of Conn))
        ' The handler has to be registered before the click below, since the modal dialog blocks
        ' PerformClick until it closes.
        Dim check = OnDialog(Of Conn)(Sub(dlg)
                              dlg.radOp2.Checked = True
                              dlg.cmbServerName.Text = "127.0.0.1," & Port()
                              dlg.txtDatabaseUserName.Text = "sa"
                              dlg.txtDatabasePassword.Text = Pwd
                              DropDown(dlg.cmbDatabaseName)
                              WaitFor(Function() dlg.cmbDatabaseName.DataSource IsNot Nothing)
                              Work(dlg)
                          End Sub)
        Main.bBuild.PerformClick()
        ' Rethrows any assertion that failed inside the dialog, or fails if the dialog never
        ' appeared.
        check()
    End Sub

    <Fact>
    Sub ConnListsDatabasesTestsAndSaves()
        ' Starts without a cnn.dat from an earlier test, since all tests share the startup folder.
        File.Delete(StartupFile("cnn.dat"))
        Dim main = ShowMain()
        Dim databases As New List(Of String), ok As MessageBoxAnswer = Nothing, fail As MessageBoxAnswer = Nothing
        OpenConn(main, Password, Sub(dlg)
                                                 Assert.Equal("master", dlg.txtRootNamespace.Text)
                                                 databases.AddRange(CType(dlg.cmbDatabaseName.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("name").ToString))
                                                 dlg.cmbDatabaseName.Text = "Shop"
                                                 ' Each MessageBoxAnswer is created just before its
                                                 ' click so its timer is already running when the
                                                 ' modal box opens; it dismisses the box and records
                                                 ' its text.
                                                 ok = New MessageBoxAnswer(DialogResult.OK)
                                                 dlg.btnTestConnection.PerformClick()
                                                 WaitFor(Function() ok.Text IsNot Nothing)
                                                 dlg.txtDatabasePassword.Text = "wrong"
                                                 fail = New MessageBoxAnswer(DialogResult.OK)
                                                 dlg.btnTestConnection.PerformClick()
                                                 WaitFor(Function() fail.Text IsNot Nothing)
                                                 dlg.txtDatabasePassword.Text = Password
                                                 Dim yes As New MessageBoxAnswer(DialogResult.Yes)
                                                 dlg.btnSaveConfiguration.PerformClick()
                                             End Sub)
        Assert.Equal({"master", "Shop"}, databases)
        Assert.Equal("Succesfull!", ok.Text)
        Assert.Equal("Fail!", fail.Text)
        ' Only the prefix is compared because the saved string continues after "Connection
        ' Lifetime="; both the main window's box and the shared provider must carry the new
        ' settings.
        Dim expected = String.Format("Server=127.0.0.1,{0};Database=Shop;uid=sa;pwd={1};Connection Lifetime=", Port(), Password)
        Assert.StartsWith(expected, main.bConnectString.Text)
        Assert.StartsWith(expected, SqlDataProvider.ConnectionString)
        main.Close()
    End Sub
End Class
