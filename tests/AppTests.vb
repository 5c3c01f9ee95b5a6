Imports System.Reflection

Public Class AppTests
    <Fact>
    Sub StartOpensMainWindowWithVersionAndSettings()
        ' OnCreateMainForm is protected, so it is invoked through reflection to build the main
        ' form as application startup would, without running a message loop; DoEvents lets the
        ' form's load handlers fill the title, connect string and root namespace before the
        ' asserts.
        WriteCnn("Server=127.0.0.1,1;Database=Shop;uid=sa;pwd=x", "/tmp")
        Dim app As New SQLAutoScripting.My.MyApplication
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
        app.GetType.GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Dim main As frmMain = app.GetType.GetProperty("MainForm", flags).GetValue(app)
        main.Show()
        Application.DoEvents()
        Assert.Equal(Application.ProductName & " - Ver " & GetType(frmMain).Assembly.GetName.Version.ToString, main.Text)
        Assert.Equal("Server=127.0.0.1,1;Database=Shop;uid=sa;pwd=x", main.bConnectString.Text)
        Assert.Equal("Demo", main.txtRootNameSpace.Text)
        main.Close()
    End Sub

    <Fact>
    Sub BuildProcedureNameFromTemplate()
        Dim dlg As New BuildDatataleName
        dlg.Show()
        ' The first refresh checks the defaults; choosing rad02 with txtQ4 set to 3 turns the
        ' qualifier from PR into PR_, and that change carries into the full name.
        dlg.btnRefresh.PerformClick()
        Assert.Equal("PR", dlg.lblQResult.Text)
        Assert.Equal("Customer_Profiles", dlg.lblTtableName.Text)
        Assert.Equal("PR_procCustomer_Profiles_AddNew", dlg.lblResult.Text)
        dlg.rad02.Checked = True
        dlg.txtQ4.Text = "3"
        dlg.btnRefresh.PerformClick()
        Assert.Equal("PR_", dlg.lblQResult.Text)
        Assert.Equal("PR__procCustomer_Profiles_AddNew", dlg.lblResult.Text)
        dlg.txtFuncTemplate.Text = "{3}"
        ' No refresh click precedes this assert, so the result label has to update from the
        ' template text change alone.
        Assert.Equal("", dlg.lblResult.Text)
        dlg.Close()
    End Sub

    <Fact>
    Sub RegisterSavesNameAndCode()
        ' keys.dat is deleted first so the file read back holds only this registration; the
        ' dialog's actions are set up before the menu click that opens it, and check runs after
        ' that click.
        File.Delete(StartupFile("keys.dat"))
        Dim main = ShowMain()
        Dim check = OnDialog(Of Register)(Sub(reg)
                                  reg.txtFullName.Text = "Ann Lee"
                                  reg.txtActiveCode.Text = "0123456789abcdef0123456789abcdef"
                                  reg.btnOK.PerformClick()
                              End Sub)
        main.mnuRegister.PerformClick()
        check()
        Dim ds As New DataSet
        ds.ReadXml(StartupFile("keys.dat"))
        Assert.Equal("Ann Lee", ds.Tables(0).Rows(0)("FullName"))
        Assert.Equal("0123456789abcdef0123456789abcdef", ds.Tables(0).Rows(0)("ActiveCode"))
        main.Close()
    End Sub

    <Fact>
    Sub ExitClosesUnlessAJobRuns()
        ' The listener accepts connections but never answers, so the connect attempt keeps the
        ' background worker busy until the 3-second timeout; while it runs, closing shows the wait
        ' message and the form stays open, and once it ends, Exit disposes the form.
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        silent.Start()
        WriteCnn("Server=127.0.0.1," & CType(silent.LocalEndpoint, Net.IPEndPoint).Port & ";Database=Shop;uid=sa;pwd=x;Connect Timeout=3")
        Dim main = ShowMain()
        main.bConnect.PerformClick()
        Dim box As New MessageBoxAnswer(DialogResult.OK)
        main.Close()
        Assert.Equal("Programm being process, please wait...", box.Text)
        Assert.False(main.IsDisposed)
        WaitFor(Function() Not main.BackgroundWorker1.IsBusy)
        main.ExitToolStripMenuItem.PerformClick()
        Assert.True(main.IsDisposed)
        silent.Stop()
    End Sub
End Class
