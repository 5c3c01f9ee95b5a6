Public Class MainJobTests
    <Fact>
    Sub SaveConnectStringWritesBoxToCnnDat()
        WriteCnn("Server=127.0.0.1,1;Database=Old;uid=sa;pwd=x", "/tmp")
        Dim main = ShowMain()
        main.bConnectString.Text = "Server=127.0.0.1,1;Database=New;uid=sa;pwd=x;Connect Timeout=2"
        main.mnuSave.PerformClick()
        WaitFor(Function() main.staStatus.Text = "Save connect string  successfull.")
        Dim ds As New DataSet
        ds.ReadXml(StartupFile("cnn.dat"))
        Assert.Equal(main.bConnectString.Text, ds.Tables(0).Rows(0)("ConnectString"))
        Assert.Equal("Demo", ds.Tables(0).Rows(0)("Pram6"))
        Assert.Equal(main.bConnectString.Text, SqlDataProvider.ConnectionString)
        main.Close()
    End Sub
End Class
