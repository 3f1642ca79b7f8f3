Imports System.Diagnostics
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports ADTConsole
Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.Client
Imports WebPageRequest = RenroTia.adTempus.NetworkAddins.WebPageRequest
Imports SQLServer = RenroTia.adTempus.SQLServerAddins

' Add-ins (022, 002) and console plug-ins (007) in the console started through its Main (ConsoleTests' harness),
' and add-in steps run by adtexec. The stand-in scheduler is unlicensed, so the console refuses to edit an add-in's
' step; the editing tests begin behind that gate, opening the step editor as the console would once past it.
Partial Public Class ConsoleTests
    Private Shared ReadOnly Brokers As Type() = {GetType(WebPageRequest.Broker), GetType(SQLServer.JobRunner.Broker), GetType(SQLServer.QueryRunner.Broker)}

    ' Installs the add-ins as the README does (their brokers under HKLM by add-in ID), or puts back what was there.
    Private Shared ReadOnly RegisteredBefore As New Dictionary(Of String, Object)

    Private Shared Sub RegisterAddins(install As Boolean)
        For Each broker As Type In Brokers
            Dim key As String = "Software\RenroTia\adTempus\3.0\Addins\" & CType(Activator.CreateInstance(broker), CustomTaskBroker).AddinID
            ' Closing the key writes it out, for the other programs.
            Using registration As RegistryKey = Registry.LocalMachine.CreateSubKey(key)
                If install Then RegisteredBefore(key) = registration.GetValue("")
                registration.SetValue("", If(install, broker.FullName & "," & broker.Assembly.Location, If(RegisteredBefore(key), "")))
            End Using
            If Not install AndAlso RegisteredBefore(key) Is Nothing Then Registry.LocalMachine.DeleteSubKeyTree(key)
        Next
    End Sub

    ' Starts the console with the add-ins installed, connects this machine (File > Connect Server), then posts each
    ' action to the console once the previous one has ended (its dialogs closed), and closes the console.
    Private Sub RunConsoleWithAddins(ParamArray actions As Action())
        RegisterAddins(True)
        Dim posted As Integer = 0, ended As Integer = 0, failure As Exception = Nothing
        Dim steps As New List(Of Func(Of Boolean)) From {New Func(Of Boolean)(AddressOf ConnectServer)}
        For Each action As Action In actions
            steps.Add(Function()
                          If ended < posted OrElse If(ServerNode()?.Nodes.Count, 0) < 2 Then Return False
                          posted += 1
                          TheConsole.BeginInvoke(New Action(Sub()
                                                                Try
                                                                    action()
                                                                Catch ex As Exception
                                                                    failure = If(failure, ex)
                                                                Finally
                                                                    ended += 1
                                                                End Try
                                                            End Sub))
                          Return True
                      End Function)
        Next
        steps.Add(Function()
                      If ended < posted Then Return False
                      TheConsole.Close()
                      Return True
                  End Function)
        Try
            RunConsole(steps.ToArray())
        Finally
            RegisterAddins(False)
        End Try
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ' The step editor of an add-in's task on a new step (built as JobObjectEditor.CreateStep builds it), opened as
    ' EditCustomTask opens it past the licence gate; fill sets the add-in's page before each press of OK.
    Private Function EditAddinStep(broker As CustomTaskBroker, ParamArray fill As Action(Of Control)()) As JobStep
        Dim jobStep As JobStep = scheduler.CreateObject(ClassIDEnum.JobStep)
        Dim task As CustomTask = scheduler.CreateObject(ClassIDEnum.CustomTask)
        task.CustomTaskTypeID = broker.AddinID
        jobStep.Task = task
        Using dialog As New RenroTia.adTempus.UI.CustomTaskStep(jobStep, job, CType(ServerNode(), ADTConsole.ServerNode).Server.Context, broker, broker.CreateInstance(""))
            dialog.Show()
            For Each action As Action(Of Control) In fill
                action(dialog)
                dialog.btnOK.PerformClick()
            Next
            Assert.Equal(DialogResult.OK, dialog.DialogResult)
        End Using
        job.Steps.Add(jobStep)
        job.Save()
        Return jobStep
    End Function

    Private Shared Function Field(Of T As Control)(dialog As Control, name As String) As T
        Return CType(dialog.Controls.Find(name, True).Single(), T)
    End Function

    ' adtexec runs the saved job in a process of its own, as a user runs it; the scheduler finds the add-ins in HKLM.
    Private Function RunJob(ByRef log As String()) As Integer
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adtexec.exe") & """ Backup /wait") With {.UseShellExecute = False}
        RegisterAddins(True)
        Try
            Using process As Process = Process.Start(info)
                process.WaitForExit()
                log = scheduler.GetObjectsForClass(ClassIDEnum.LogEvent).Cast(Of LogEvent)().Select(Function(e) e.Message).ToArray()
                Return process.ExitCode
            End Using
        Finally
            RegisterAddins(False)
        End Try
    End Function

    ' The job editor's New Step menu offers the installed add-ins' tasks; choosing one meets the licence gate.
    <Fact>
    Public Sub NewStepOffersTheAddinTasksWhichTheUnlicensedSchedulerRefuses()
        Dim items As String() = Nothing
        RunConsoleWithAddins(
            Sub()
                Using dialog As New RenroTia.adTempus.UI.dlgEditJob(CType(ServerNode(), ADTConsole.ServerNode).Server.Context, job)
                    dialog.Show()
                    dialog.mnuNewStep.Show(dialog.btnNewStep, Drawing.Point.Empty)
                    items = dialog.mnuNewStep.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray()
                    ' As a mouse click does (Mono's PerformClick does not raise the menu's ItemClicked).
                    GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dialog.mnuNewStep,
                        {New ToolStripItemClickedEventArgs(dialog.mnuNewStep.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Request a Web page"))})
                    Assert.Equal(0, dialog.stepList.Items.Count)
                End Using
            End Sub)
        Assert.Contains("Run a SQL Server Job", items)
        Assert.Contains("Run a SQL Server Query", items)
        Assert.Contains(messages, Function(m) m.Contains("requires features that have not been licensed for this server"))
    End Sub

    ' 022: the step editor refuses an empty URL, then saves the request; adtexec runs it against a loopback web
    ' server: the page is saved and captured, and the next step's URL takes its HTTPResponse; that one answers 404.
    <Fact>
    Public Sub WebPageRequestIsEditedAndRunAgainstALoopbackServer()
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim server As String = "127.0.0.1:" & CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim saved As String = store & ".htm"
        RunConsoleWithAddins(
            Sub()
                EditAddinStep(New WebPageRequest.Broker(),
                    Sub(dialog) Field(Of TextBox)(dialog, "targetURL").Text = "",
                    Sub(dialog)
                        Field(Of TextBox)(dialog, "targetURL").Text = server & "/page"
                        Field(Of CheckBox)(dialog, "cbCaptureResponse").Checked = True
                        Field(Of CheckBox)(dialog, "cbSaveToFile").Checked = True
                        Field(Of TextBox)(dialog, "saveToFileName").Text = saved
                    End Sub)
                EditAddinStep(New WebPageRequest.Broker(), Sub(dialog) Field(Of TextBox)(dialog, "targetURL").Text = "http://" & server & "/%HTTPResponse%")
            End Sub)
        Assert.Contains("A target URL must be specified", messages)

        Dim requested As New List(Of String)
        Dim listener As New Net.HttpListener()
        listener.Prefixes.Add("http://" & server & "/")
        listener.Start()
        Dim thread As New Thread(
            Sub()
                Do
                    Dim context As Net.HttpListenerContext = listener.GetContext()
                    requested.Add(context.Request.Url.AbsolutePath)
                    context.Response.StatusCode = If(context.Request.Url.AbsolutePath = "/page", 200, 404)
                    context.Response.Close(Text.Encoding.ASCII.GetBytes("hello"), False)
                Loop
            End Sub) With {.IsBackground = True}
        thread.Start()
        Dim log As String() = Nothing
        Try
            Assert.Equal(6, RunJob(log))
        Finally
            listener.Close()
        End Try
        Assert.Equal({"/page", "/hello"}, requested)
        Assert.Equal("hello", File.ReadAllText(saved))
        File.Delete(saved)
        Dim captured As CapturedFile = CType(scheduler.GetObjectsForClass(ClassIDEnum.ExecutionHistoryItem)(0), ExecutionHistoryItem).CapturedFiles(0)
        Dim contents As New MemoryStream()
        captured.WriteContentsToStream(contents)
        Assert.Equal({Path.GetFileName(saved), "hello"}, {captured.OriginalFileName, Text.Encoding.ASCII.GetString(contents.ToArray())})
        Assert.Contains(log, Function(m) m.StartsWith("The HTTP request failed") AndAlso m.EndsWith("(404)"))
    End Sub

    ' 002: the SQL Server job task's page saves the server, job and login, the query task's its server; there is no
    ' SQL Server here, so the run fails with the connection error that the job task reports.
    <Fact>
    Public Sub SQLServerJobTaskIsEditedAndItsRunReportsTheConnectionError()
        Dim login As CredentialProfile = scheduler.CreateObject(ClassIDEnum.CredentialProfile)
        login.CredentialType = "RenroTia.adTempus.SQLServerCredentials"
        login.UserID = "sa"
        login.SetPassword("secret")
        login.Save()
        Dim jobStep As JobStep = Nothing, queryStep As JobStep = Nothing
        RunConsoleWithAddins(
            Sub()
                jobStep = EditAddinStep(New SQLServer.JobRunner.Broker(),
                    Sub(dialog)
                        Field(Of TextBox)(dialog, "serverName").Text = "127.0.0.1,1"
                        Field(Of TextBox)(dialog, "jobName").Text = "Nightly"
                        Field(Of RadioButton)(dialog, "rbUseCredentials").Checked = True
                        Find(Of ComboBox)(Field(Of Control)(dialog, "CredentialProfileSelector1")).Single().SelectedIndex = 0
                    End Sub)
                queryStep = EditAddinStep(New SQLServer.QueryRunner.Broker(), Sub(dialog) Field(Of TextBox)(dialog, "serverName").Text = "reports")
            End Sub)
        Assert.Contains("<ServerName>reports</ServerName>", CType(queryStep.Task, CustomTask).TaskDefinition)
        Dim task As CustomTask = CType(jobStep.Task, CustomTask)
        Assert.Equal("Run SQL Server job ""Nightly"" on server ""127.0.0.1,1""", task.TaskDescription)
        Assert.Equal(login.OID, task.ReferencedObjects(0).OID)
        Dim log As String() = Nothing
        Assert.Equal(6, RunJob(log))
        Assert.Contains(log, Function(m) m.StartsWith("adTempus could not connect to database server ""127.0.0.1,1"": "))
        Assert.Contains(log, Function(m) m.Contains("the task's result is ""JobNotRun"""))
    End Sub

    ' 007: the console loads the example plug-in from the plug-ins folder that its settings name; the Tools menu
    ' shows its command, which describes the selected node.
    <Fact>
    Public Sub ThePluginsCommandIsOnTheToolsMenuAndGetsTheSelectedNode()
        Dim plugins As String = Path.Combine(configHome, "plugins", "Example")
        Directory.CreateDirectory(plugins)
        For Each name As String In {"ExamplePlugin.dll", "plugin.xml"}
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name), Path.Combine(plugins, name))
        Next
        Directory.CreateDirectory(Path.Combine(configHome, "RenroTia", "adTempus"))
        File.WriteAllText(Path.Combine(configHome, "RenroTia", "adTempus", "console.config"),
            "<ADTConsoleSettings><Folders><Plugins>" & Path.GetDirectoryName(plugins) & "</Plugins></Folders></ADTConsoleSettings>")
        Dim described As String = Nothing
        RunConsoleWithAddins(
            Sub()
                TheConsole.SelectNode(FindNode(ServerNode().Nodes, "Failed Jobs"))
                GetType(MenuItem).GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(TheConsole.mnuTools, {EventArgs.Empty})
                TheConsole.mnuTools.MenuItems.Cast(Of MenuItem)().Single(Function(i) i.Text = "Describe the selected node").PerformClick()
                Dim window As Form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Example plug-in")
                described = window.Controls(0).Text
                window.Close()
            End Sub)
        Assert.StartsWith("Node: Failed Jobs" & Environment.NewLine, described)
    End Sub
End Class
