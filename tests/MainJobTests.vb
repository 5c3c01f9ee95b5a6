''' <summary>
''' Checks the main window's connection menu items and table listing. Each test writes cnn.dat
''' first, opens a fresh frmMain, then clicks and waits on staStatus or lblTotal, since the work
''' finishes on later messages.
''' </summary>
Public Class MainJobTests
    <Fact>
    Sub SaveConnectStringWritesBoxToCnnDat()
        ' The stale string and /tmp show that saving replaces ConnectString while other columns,
        ' such as Pram6, keep their values.
        WriteCnn("Server=127.0.0.1,1;Database=Old;uid=sa;pwd=x", "/tmp")
        Dim main = ShowMain()
        main.bConnectString.Text = ConnectString()
        main.mnuSave.PerformClick()
        WaitFor(Function() main.staStatus.Text = "Save connect string  successfull.")
        Dim ds As New DataSet
        ds.ReadXml(StartupFile("cnn.dat"))
        Assert.Equal(ConnectString(), ds.Tables(0).Rows(0)("ConnectString"))
        Assert.Equal("Demo", ds.Tables(0).Rows(0)("Pram6"))
        main.mnuCheck.PerformClick()
        WaitFor(Function() main.staStatus.Text = "Check connect to database successfull.")
        main.Close()
    End Sub

    <Fact>
    Sub CheckConnectAndListingReportTheError()
        ' A wrong password makes the server reject the login; both the check and the listing must
        ' report it in the status bar.
        WriteCnn("Server=127.0.0.1," & Port() & ";Database=Shop;uid=sa;pwd=wrong")
        Dim main = ShowMain()
        main.bConnect.PerformClick()
        WaitFor(Function() main.staStatus.Text.Contains("Login failed for user 'sa'."))
        ' Clearing the status makes the second wait prove that the listing raised its own error,
        ' not that the earlier one remained.
        main.staStatus.Text = ""
        main.bExecute.PerformClick()
        WaitFor(Function() main.staStatus.Text.Contains("Login failed for user 'sa'."))
        Assert.Equal("", main.lblTotal.Text)
        Assert.Equal(0, main.lstTable.Items.Count)
        Assert.False(main.btnExcute.Enabled)
        main.Close()
    End Sub

    <Fact>
    Sub TableListingShowsTablesAndTotal()
        UseShop()
        Dim main = ShowMain()
        main.bExecute.PerformClick()
        WaitFor(Function() main.lblTotal.Text <> "")
        Assert.Equal("Total: 3 table(s)", main.lblTotal.Text)
        ' Items are DataRowViews whose TableFullName joins table and owner, e.g. "tblCustomer
        ' (dbo)".
        Assert.Equal({"tblCustomer (dbo)", "tblOrderLine (dbo)", "tblProduct (dbo)"}, main.lstTable.Items.Cast(Of DataRowView).Select(Function(r) r("TableFullName").ToString))
        main.Close()
    End Sub
End Class
