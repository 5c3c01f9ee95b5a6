<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Helpers
    ''' <summary>Pumps the message loop until the condition holds; fails after 20 seconds.</summary>
    Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim until As DateTime = Now.AddSeconds(20)
        While Not Condition()
            If Now > until Then Throw New TimeoutException("The condition did not hold in time.")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Runs Action on the modal dialog of type T as soon as it is shown.</summary>
    Sub OnDialog(Of T As Form)(ByVal Action As Action(Of T))
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 Dim dlg = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                 If dlg Is Nothing Then Return
                                 tmr.Stop()
                                 Action(dlg)
                             End Sub
        tmr.Start()
    End Sub

    Function StartupFile(ByVal Name As String) As String
        Return Path.Combine(Application.StartupPath, Name)
    End Function

    ''' <summary>Writes cnn.dat in the form the Conn dialog saves it.</summary>
    Sub WriteCnn(ByVal ConnectString As String, Optional ByVal Folder As String = "")
        Dim ds As New DataSet("dbConfigs")
        Dim tbl As DataTable = ds.Tables.Add("dbConfig")
        For Each col As String In {"ConType", "ConnectString", "Owner", "Pram0", "Pram1", "Pram2", "Pram3", "Pram4", "Pram5", "Pram6", "Pram7", "Pram8"}
            tbl.Columns.Add(col)
        Next
        tbl.Rows.Add("1", ConnectString, "", "", "", "", "", "", "", "Demo", Folder, Folder)
        ds.WriteXml(StartupFile("cnn.dat"), XmlWriteMode.WriteSchema)
    End Sub

    Function ShowMain() As frmMain
        Dim main As New frmMain
        main.Show()
        Application.DoEvents()
        Return main
    End Function
End Module
