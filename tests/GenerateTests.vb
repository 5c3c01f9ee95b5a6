''' <summary>
''' Exercises script and class generation, both from the main window and from DataTableManage
''' directly. Generate is the shared path, and ProcedureTests reuses it. It lists the tables through
''' bExecute, waits for the listing, selects a table, runs an optional hook, presses btnExcute and
''' waits for the background worker again. The tests read the generated T-SQL, BLL, DAL and Facade
''' text boxes, or DataTableManage's strings, against the Shop database that UseShop points cnn.dat
''' at. Tables created for a test are dropped within it, so later tests see only the database's own
''' tables.
''' </summary>
Public Class GenerateTests
    ''' <summary>Lists the tables, picks one and presses Excute!, waiting for the job to end.</summary>
    Friend Shared Sub Generate(ByVal Main As frmMain, ByVal Table As String, Optional ByVal BeforeExcute As Action = Nothing)
        Main.bExecute.PerformClick()
        ' The wait also requires lblTotal to be filled, so the listing's rows are in place before
        ' a table is selected.
        WaitFor(Function() Not Main.BackgroundWorker1.IsBusy AndAlso Main.lblTotal.Text <> "")
        Main.lstTable.SelectedValue = Table
        ' The hook runs after the table is selected but before the job starts, letting a test
        ' change options or drop the table in between.
        If BeforeExcute IsNot Nothing Then BeforeExcute()
        Main.btnExcute.PerformClick()
        ' Generated text and status are read only after the worker has finished.
        WaitFor(Function() Not Main.BackgroundWorker1.IsBusy)
    End Sub

    <Fact>
    Sub ExcuteWritesScriptsPerOptionAndClasses()
        UseShop()
        Dim main = ShowMain()
        main.chkSelectAll.Checked = True
        Generate(main, "tblCustomer")
        Assert.Contains("CREATE procedure dbo.[procCustomer_add]", main.txtResult.Text)
        Assert.Contains("CREATE procedure dbo.[procCustomer_update]", main.txtResult.Text)
        Assert.Contains("CREATE procedure dbo.[procCustomer_delete]", main.txtResult.Text)
        Assert.Contains("CREATE procedure dbo.[procCustomer_getall]", main.txtResult.Text)
        ' The closing bracket keeps this from matching getall: "[procCustomer_get]" is not part of
        ' "[procCustomer_getall]".
        Assert.DoesNotContain("[procCustomer_get]", main.txtResult.Text)
        Assert.Contains("select SCOPE_IDENTITY()", main.txtResult.Text)
        ' The where clause compares the key parameter with the table-qualified key column.
        Assert.Contains("(@CustomerID=dbo.[tblCustomer].CustomerID)", main.txtResult.Text)
        Assert.Contains("namespace Demo", main.txtBLL.Text)
        Assert.Contains("procCustomer_add", main.txtDAL.Text)
        Assert.DoesNotContain("GetPaged", main.txtDAL.Text)
        Assert.DoesNotContain(".Trim()", main.txtDAL.Text)
        Assert.NotEqual("", main.txtFacade.Text)
        Assert.True(main.btnRun.Enabled)

        ' With chkEmbedded set, no procedure script is produced and the DAL carries the SQL
        ' statements inline instead.
        main.chkEmbedded.Checked = True
        Generate(main, "tblCustomer")
        Assert.Equal("", main.txtResult.Text)
        Assert.Contains("insert into dbo.[tblCustomer]", main.txtDAL.Text)
        main.Close()
    End Sub

    <Fact>
    Sub ExcuteOnVanishedTableSaysNotFound()
        UseShop()
        ' ExecuteNoneScript returns an empty string when every batch succeeds and returns error
        ' text otherwise.
        Assert.Equal("", SqlDataProvider.ExecuteNoneScript("CREATE TABLE tblGone (ID int NOT NULL)"))
        Dim main = ShowMain()
        ' The table is dropped after it was listed and selected but before Excute, so the job
        ' looks it up and cannot find it.
        Generate(main, "tblGone", Sub() SqlDataProvider.ExecuteNoneScript("DROP TABLE tblGone"))
        Assert.Equal("Data Table name ""tblGone"" not found in specific database!", main.staStatus.Text)
        main.Close()
    End Sub

    <Fact>
    Sub GeneratedCodeFollowsColumnTypesKeysAndNames()
        UseShop()
        ' GO on its own line splits the script into two batches, one per table; tblNote puts its
        ' key second and has nullable date, numeric and smallint columns.
        Assert.Equal("", SqlDataProvider.ExecuteNoneScript("CREATE TABLE tblNote (Name nvarchar(20) NOT NULL, NoteID int NOT NULL CONSTRAINT PK_tblNote PRIMARY KEY, Taken date NULL, Amount numeric(10,2) NULL, Hits smallint NULL)" & vbCrLf & "GO" & vbCrLf & "CREATE TABLE tblLog (Message nvarchar(50) NULL)"))
        Try
            ' The generated strings are read straight after construction, so the table must exist
            ' when DataTableManage is built.
            Dim gen As New DataTableManage("tblNote", "dbo", "1111111", "Demo", False)
            Assert.Contains("@Amount as numeric(10,2)", gen.strGenAddnew)
            ' Nullable columns map to nullable C# types: date to DateTime?, numeric to Decimal?,
            ' smallint to Int16?.
            Assert.Contains("public DateTime? Taken", gen.strBLLClass)
            Assert.Contains("public Decimal? Amount", gen.strBLLClass)
            Assert.Contains("public Int16? Hits", gen.strBLLClass)
            Dim embedded As String = New DataTableManage("tblNote", "dbo", "1111111", "Demo", True).strDALClass
            ' Embedded SQL is expected to use named parameters, not formatted placeholders or
            ' where clauses built by concatenation.
            Assert.Contains("[Name]= @Name", embedded)
            Assert.DoesNotContain("{Name}", embedded)
            Assert.DoesNotContain("+"" and ", embedded)

            ' tblLog has no primary key, so neither the procedures nor the embedded DAL contain a
            ' delete or an update.
            Dim keyless As New DataTableManage("tblLog", "dbo", "1111111", "Demo", True)
            Assert.Equal("", keyless.strGenDelete)
            Assert.Equal("", keyless.strGenUpdate)
            Assert.DoesNotContain("delete dbo.[tblLog]", keyless.strDALClass)
            Assert.DoesNotContain("update dbo.[tblLog]", keyless.strDALClass)
        Finally
            ' Cleanup runs even when an assert fails, so later tests don't see the extra tables.
            SqlDataProvider.ExecuteNoneScript("DROP TABLE tblNote" & vbCrLf & "GO" & vbCrLf & "DROP TABLE tblLog")
        End Try
    End Sub

    <Fact>
    Sub SaveTsqlAndSaveCodeWriteFilesNamedFromTable()
        ' A fresh temp folder keeps the file-list check free of files from other runs.
        Dim folder As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(folder)
        ' The folder goes into cnn.dat and is where the save buttons write below.
        UseShop(folder)
        Dim main = ShowMain()
        Generate(main, "tblCustomer")
        Dim box As New MessageBoxAnswer(DialogResult.OK)
        main.btnSaveTSQL.PerformClick()
        ' With the default options only add, delete and update are saved, each named as its
        ' procedure in lower case: procCustomer_add gives proccustomer_add.sql.
        Assert.Equal({"proccustomer_add.sql", "proccustomer_delete.sql", "proccustomer_update.sql"}, Directory.GetFiles(folder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.Contains("CREATE procedure dbo.[procCustomer_add]", File.ReadAllText(Path.Combine(folder, "proccustomer_add.sql")))
        Assert.StartsWith("Save 3 TSQL file(s) successful!", box.Text)

        main.TabMain.SelectedTab = main.TabPage2
        box = New MessageBoxAnswer(DialogResult.OK)
        main.btnSavetoFile.PerformClick()
        ' Class files go to BLL and DAL subfolders and take the table name with its first letter
        ' upper-cased: tblCustomer gives TblCustomer.cs.
        Assert.Equal(main.txtBLL.Text, File.ReadAllText(Path.Combine(folder, "BLL", "TblCustomer.cs")))
        Assert.Equal(main.txtDAL.Text, File.ReadAllText(Path.Combine(folder, "DAL", "TblCustomer.cs")))
        Assert.False(Directory.Exists(Path.Combine(folder, "Facade")))
        Assert.StartsWith("Save 2 code file(s) successful!", box.Text)
        ' Three answers: No to each of the two overwrite prompts, then OK for the summary, so no
        ' existing file is replaced and the count is 0.
        box = New MessageBoxAnswer(DialogResult.No, DialogResult.No, DialogResult.OK)
        main.txtBLL.Text = "changed"
        main.btnSavetoFile.PerformClick()
        Assert.StartsWith("Do you want to overwrite the file:", box.Texts(0))
        Assert.StartsWith("Save 0 code file(s) successful!", box.Text)
        Assert.NotEqual("changed", File.ReadAllText(Path.Combine(folder, "BLL", "TblCustomer.cs")))

        ' A new, empty location avoids the overwrite prompts; with chkFacade cleared, the save
        ' also writes the Facade file.
        main.txtFileLocation.Text = Path.Combine(folder, "withFacade")
        Directory.CreateDirectory(main.txtFileLocation.Text)
        main.chkFacade.Checked = False
        box = New MessageBoxAnswer(DialogResult.OK)
        main.btnSavetoFile.PerformClick()
        Assert.Equal(main.txtFacade.Text, File.ReadAllText(Path.Combine(folder, "withFacade", "Facade", "TblCustomer.cs")))
        main.Close()
    End Sub
End Class
