<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared by all test classes; the assembly attribute above runs tests one at a time because they
''' share cnn.dat, the open forms and one database.
''' </summary>
Module Helpers
    ''' <summary>Pumps the message loop until the condition holds; fails after 20 seconds.</summary>
    Sub WaitFor(ByVal Condition As Func(Of Boolean))
        ' The deadline is fixed once, so the loop gives up after 20 seconds in total however often
        ' the condition is checked.
        Dim until As DateTime = Now.AddSeconds(20)
        While Not Condition()
            If Now > until Then Throw New TimeoutException("The condition did not hold in time.")
            ' DoEvents lets the UI thread handle timers, worker completions and dialogs while the
            ' test waits on that same thread; the short sleep keeps the loop from spinning.
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Runs Action on the modal dialog of type T as soon as it is shown, then closes the dialog if the
    ''' action left it open. Returns a check that rethrows what the action threw.
    ''' </summary>
    Function OnDialog(Of T As Form)(ByVal Action As Action(Of T)) As Action
        Dim failure As Exception = Nothing, ran As Boolean = False
        ' A WinForms timer ticks on the UI thread, so the handler still runs while the dialog's
        ' own modal loop holds the caller inside its click.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 ' Only a visible form of type T counts, so a dialog that is still
                                 ' being created or is already hidden is not picked.
                                 Dim dlg = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                 If dlg Is Nothing Then Return
                                 ' The timer stops before Action runs, so the action runs once
                                 ' even though it pumps messages through WaitFor.
                                 tmr.Stop()
                                 Try
                                     Action(dlg)
                                 Catch ex As Exception
                                     ' The exception is kept rather than thrown, since throwing
                                     ' from a timer handler would not reach the test; the returned
                                     ' check rethrows it.
                                     failure = ex
                                 End Try
                                 ran = True
                                 ' Closing ends the modal loop so the click that opened the dialog
                                 ' can return.
                                 If dlg.Visible Then dlg.Close()
                             End Sub
        tmr.Start()
        Return Sub()
                   ' Meant to be called after the click returns; the inner exception carries the
                   ' original failure.
                   If failure IsNot Nothing Then Throw New Exception("The dialog's part failed.", failure)
                   Assert.True(ran, "The dialog did not open.")
               End Sub
    End Function

    Function StartupFile(ByVal Name As String) As String
        Return Path.Combine(Application.StartupPath, Name)
    End Function

    ''' <summary>Writes cnn.dat in the form the Conn dialog saves it.</summary>
    Sub WriteCnn(ByVal ConnectString As String, Optional ByVal Folder As String = "")
        ' The DataSet and table names, the twelve columns and the schema written along with the
        ' data give the layout that the app reads back from cnn.dat.
        Dim ds As New DataSet("dbConfigs")
        Dim tbl As DataTable = ds.Tables.Add("dbConfig")
        For Each col As String In {"ConType", "ConnectString", "Owner", "Pram0", "Pram1", "Pram2", "Pram3", "Pram4", "Pram5", "Pram6", "Pram7", "Pram8"}
            tbl.Columns.Add(col)
        Next
        ' ConType is "1", Pram6 is Demo (the namespace the generation tests expect) and Pram7 and
        ' Pram8 both receive Folder.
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

''' <summary>The SQL Server stand-in, started once for the run on a free port with example.sql.</summary>
Module StandIn
    Public Const Password As String = "secret"
    Private Server As Process
    Private ServerPort As Integer

    Function Port() As Integer
        ' Server is set only here, so the first call starts the process and every later call
        ' reuses its port.
        If Server Is Nothing Then
            ' Port 0 lets the OS choose a free port; the listener is stopped at once so the server
            ' process can bind to it.
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            ServerPort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            ' The server runs under mono from the startup folder and takes example.sql as its
            ' script, which the tests' Shop tables come from.
            Dim info As New ProcessStartInfo("mono", String.Format("SqlServerStandIn.exe --port {0} --password {1} example.sql", ServerPort, Password))
            info.WorkingDirectory = Application.StartupPath
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            Server = Process.Start(info)
            ' The process is killed when the test run exits, so the server does not outlive it.
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Server.Kill()
            ' Reading the first output line blocks until the server reports that it is listening,
            ' so no connection is tried before it is ready.
            Assert.StartsWith("Listening", Server.StandardOutput.ReadLine())
        End If
        Return ServerPort
    End Function

    Function ConnectString(Optional ByVal Pwd As String = Password) As String
        Return String.Format("Server=127.0.0.1,{0};Database=Shop;uid=sa;pwd={1}", Port(), Pwd)
    End Function

    ''' <summary>Points cnn.dat at the stand-in's Shop database.</summary>
    Sub UseShop(Optional ByVal Folder As String = "")
        WriteCnn(ConnectString(), Folder)
    End Sub
End Module

''' <summary>Answers the next message boxes, one answer each, and keeps their texts.</summary>
Class MessageBoxAnswer
    Public ReadOnly Texts As New List(Of String)

    Public ReadOnly Property Text As String
        Get
            ' The text of the last box answered, or Nothing if none has appeared yet; tests wait
            ' on this.
            Return Texts.LastOrDefault
        End Get
    End Property

    Sub New(ByVal ParamArray Answers() As DialogResult)
        ' MessageBoxForm is a non-public nested type of the MessageBox in use and is reached
        ' through reflection, together with its msgbox_text field.
        Dim formType As Type = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType Is formType AndAlso f.Visible)
                                 If box Is Nothing Then Return
                                 Texts.Add(formType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                 ' The timer stops after the last answer, so Answers.Length boxes
                                 ' are handled; Answers(Texts.Count - 1) picks this box's answer,
                                 ' e.g. the second box gets Answers(1).
                                 If Texts.Count = Answers.Length Then tmr.Stop()
                                 ' Setting DialogResult on a modal form closes it and makes
                                 ' MessageBox.Show return that value.
                                 box.DialogResult = Answers(Texts.Count - 1)
                             End Sub
        tmr.Start()
    End Sub
End Class
