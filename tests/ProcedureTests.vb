''' <summary>
''' Runs generated procedures and scripts and checks the outcome in the database itself. Procedures
''' reads stored procedure names (xtype 'P') from sysobjects and filters them by prefix; most tests
''' use it to see what a run created. Some tests go through the main window with
''' GenerateTests.Generate and btnRun. Others build DataTableManage directly and call Addnew,
''' GetData, GetDatas, Update and Delete, whose arguments follow the table's key and columns.
''' </summary>
Public Class ProcedureTests
    Private Shared Function Procedures(ByVal Prefix As String) As List(Of String)
        Dim table = DataTableManage.ConvertDataReaderToDataTable(SqlDataProvider.ExecuteSQL("select name from sysobjects where xtype = 'P' order by name"))
        ' The query sorts by name, so tests can compare against an ordered list.
        Return table.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString).Where(Function(n) n.StartsWith(Prefix)).ToList
    End Function

    <Fact>
    Sub RunTsqlRunsTheScriptInOneTransaction()
        UseShop()
        Dim main = ShowMain()
        main.chkGetPaged.Checked = True
        ' chkGetPaged adds a getpaged procedure to the script that btnRun executes below.
        GenerateTests.Generate(main, "tblOrderLine")
        main.btnRun.PerformClick()
        WaitFor(Function() Not main.BackgroundWorker1.IsBusy)
        Assert.Equal("Excute successfull.", main.staStatus.Text)
        ' Other procOrderLine procedures may exist as well; only these four are required.
        Assert.Subset(New HashSet(Of String)(Procedures("procOrderLine")), New HashSet(Of String) From {"procOrderLine_add", "procOrderLine_delete", "procOrderLine_getpaged", "procOrderLine_update"})

        ' The first batch would create a procedure and the second fails; procBroken_get must be
        ' absent afterwards, so nothing from the script may stay.
        main.txtResult.Text = "CREATE procedure dbo.[procBroken_get]" & vbCrLf & " as " & vbCrLf & "select 1" & vbCrLf & "GO" & vbCrLf & "select * from tblNothing" & vbCrLf & "GO"
        ' The failure is reported in a message box whose text carries the server's error.
        Dim box As New MessageBoxAnswer(DialogResult.OK)
        main.btnRun.PerformClick()
        WaitFor(Function() Not main.BackgroundWorker1.IsBusy)
        Assert.Equal("Excute Fail.", main.staStatus.Text)
        Assert.Contains("Invalid object name 'tblNothing'.", box.Text)
        Assert.Empty(Procedures("procBroken"))
        main.Close()
    End Sub

    <Fact>
    Sub ExcuteCreatesProceduresDirectInDatabase()
        UseShop()
        Dim main = ShowMain()
        ' With radOp2 checked, Excute alone creates the procedures in the database, without
        ' btnRun.
        GenerateTests.Generate(main, "tblProduct", Sub() main.radOp2.Checked = True)
        Assert.Equal({"procProduct_add", "procProduct_delete", "procProduct_update"}, Procedures("procProduct"))
        main.Close()
    End Sub

    <Fact>
    Sub DataTableManageCallsTheGeneratedProcedures()
        UseShop()
        Dim gen As New DataTableManage("tblCustomer", "dbo", "1111111", "Demo", False)
        ' All five procedures are created before any DataTableManage call that runs them.
        Assert.Equal("", SqlDataProvider.ExecuteNoneScript(gen.strGenAddnew & gen.strGenUpdate & gen.strGenDelete & gen.strGenGetOne & gen.strGenGetAll, True))

        ' Addnew takes the non-key values in column order and returns the new identity.
        Dim id As Integer = gen.Addnew({"Cara Diaz", "cara@example.org", 12.25D, True})
        Assert.True(id > 2)
        Dim row = DataTableManage.ConvertDataReaderToDataTable(gen.GetData({id})).Rows(0)
        Assert.Equal("Cara Diaz", row("Name"))
        Assert.Equal(12.25D, row("Balance"))
        ' Update takes the key first, then the values; Nothing is stored as NULL, as the Email
        ' check shows.
        gen.Update({id, "Cara Diaz-Lee", Nothing, 0D, False})
        row = DataTableManage.ConvertDataReaderToDataTable(gen.GetData({id})).Rows(0)
        Assert.Equal("Cara Diaz-Lee", row("Name"))
        Assert.True(IsDBNull(row("Email")))
        Assert.Contains(id, DataTableManage.ConvertDataReaderToDataTable(gen.GetDatas()).Rows.Cast(Of DataRow).Select(Function(r) CInt(r("CustomerID"))))
        gen.Delete({id})
        Assert.Equal(0, DataTableManage.ConvertDataReaderToDataTable(gen.GetData({id})).Rows.Count)
        Assert.Equal("Wrong data type!", Assert.Throws(Of ArgumentException)(Sub() gen.Addnew({42, "x", 1D, True})).Message)
    End Sub

    <Fact>
    Sub AddnewGivesUniqueidentifierColumnsANewGuid()
        UseShop()
        ' TagID is an identity, so Addnew receives only Label and TagGuid; the uniqueidentifier
        ' gets a new Guid whether Guid.Empty or no value is passed.
        Assert.Equal("", SqlDataProvider.ExecuteNoneScript("CREATE TABLE tblTag (TagID int IDENTITY(1,1) NOT NULL CONSTRAINT PK_tblTag PRIMARY KEY, Label nvarchar(20) NOT NULL, TagGuid uniqueidentifier NOT NULL)"))
        Try
            Dim tags As New DataTableManage("tblTag", "dbo", "1111100", "Demo", False)
            tags.Addnew({"red", Guid.Empty})
            tags.Addnew({"blue"})
            Dim rows = DataTableManage.ConvertDataReaderToDataTable(tags.GetDatas()).Rows
            Assert.Equal(2, rows.Count)
            Assert.NotEqual(Guid.Empty, rows(0)("TagGuid"))
            Assert.NotEqual(rows(0)("TagGuid"), rows(1)("TagGuid"))
        Finally
            SqlDataProvider.ExecuteNoneScript("DROP TABLE tblTag")
        End Try
    End Sub

    <Fact>
    Sub ScriptWithoutTransactionKeepsBatchesBeforeTheFailingOne()
        UseShop()
        ' A statement spanning two lines stays one batch, and a trailing GO plus newline leaves no
        ' empty batch that fails.
        Assert.Equal("", SqlDataProvider.ExecuteNoneScript("select 1 as Cargo" & vbCrLf & "from tblOrderLine" & vbCrLf & "GO" & vbCrLf))
        ' Without the extra argument, the CREATE batch stays in place when the INSERT batch fails;
        ' the returned text holds both the server's error and the failing batch.
        Dim errors As String = SqlDataProvider.ExecuteNoneScript("CREATE TABLE tblKept (ID int NOT NULL)" & vbCrLf & "GO" & vbCrLf & "INSERT INTO tblMissing VALUES (1)" & vbCrLf & "GO" & vbCrLf)
        Assert.Contains("Invalid object name 'tblMissing'.", errors)
        Assert.Contains("INSERT INTO tblMissing", errors)
        ' The count query works only because tblKept still exists, and it has zero rows.
        Assert.Equal(0, DataTableManage.ConvertDataReaderToDataTable(SqlDataProvider.ExecuteSQL("select count(*) from tblKept")).Rows(0)(0))
        SqlDataProvider.ExecuteNoneScript("DROP TABLE tblKept")
    End Sub

    <Fact>
    Sub KeyColumnsChooseTheProceduresParameters()
        UseShop()
        ' tblOrderLine has a two-column key, so GetData needs two values, e.g. {1, 1}; a single
        ' value is rejected.
        Dim lines As New DataTableManage("tblOrderLine", "dbo", "1111100", "Demo", False)
        Assert.Equal("Tea", DataTableManage.ConvertDataReaderToDataTable(lines.GetData({1, 1})).Rows(0)("Product"))
        Assert.Equal("Not enough argument or too many argument!", Assert.Throws(Of ArgumentException)(Function() lines.GetData({1})).Message)
        ' Here the key values are passed too, five values in all.
        lines.Addnew({2, 1, "Cake", 3S, 1.5D})
        Assert.Equal(3, CInt(DataTableManage.ConvertDataReaderToDataTable(lines.GetData({2, 1})).Rows(0)("Quantity")))
        Dim products As New DataTableManage("tblProduct", "dbo", "1111100", "Demo", False)
        ' A string key works the same way, with the value passed as a string.
        Assert.Equal("Green tea", DataTableManage.ConvertDataReaderToDataTable(products.GetData({"TEA-0001"})).Rows(0)("Title"))
    End Sub
End Class
