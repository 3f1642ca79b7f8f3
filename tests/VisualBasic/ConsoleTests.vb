Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports ADTConsole
Imports RenroTia.adTempus.Client
Imports RenroTia.WelroRio

' The console (023) started through its own Main, over a store and a settings folder of the test's own, while a
' timer on its thread plays the user: it reads and closes the messages, answers the connection dialog with OK,
' picks nodes and closes the window. The user's own console key (HKCU) is set aside and put back.
Public Class ConsoleTests
    Implements IDisposable

    Private Const ConsoleKey As String = "Software\RenroTia\adTempus\3.0\Console"
    Private Const AsideKey As String = "Software\RenroTia\adTempus\3.0\Console (set aside by the tests)"
    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), "console-" & Guid.NewGuid().ToString("N") & ".xml")
    Private ReadOnly configHome As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly configHomeBefore As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly scheduler As Scheduler
    Private ReadOnly job As Job

    Public Sub New()
        ' Mono's WinForms posts every asynchronous completion to the thread that made the first control: let that be
        ' the test runner's, which lives on, not a console thread that ends with its test.
        Using New Control()
        End Using
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        MoveKey(ConsoleKey, AsideKey)
        scheduler = New RenroTia.adTempus.Client.Application().Connect("", "")
        job = scheduler.CreateObject(ClassIDEnum.ADT_CLID_JOB)
        job.Name = "Backup"
        job.Save()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.CurrentUser.DeleteSubKeyTree(ConsoleKey, False)
        MoveKey(AsideKey, ConsoleKey)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHomeBefore)
        If Directory.Exists(configHome) Then Directory.Delete(configHome, True)
        File.Delete(store)
    End Sub

    Friend Shared Sub MoveKey(source As String, target As String)
        Using from As RegistryKey = Registry.CurrentUser.OpenSubKey(source)
            If from Is Nothing Then Return
            Using [to] As RegistryKey = Registry.CurrentUser.CreateSubKey(target)
                CopyKey(from, [to])
            End Using
        End Using
        Registry.CurrentUser.DeleteSubKeyTree(source)
    End Sub

    Private Shared Sub CopyKey(from As RegistryKey, [to] As RegistryKey)
        For Each name As String In from.GetValueNames()
            [to].SetValue(name, from.GetValue(name), from.GetValueKind(name))
        Next
        For Each name As String In from.GetSubKeyNames()
            Using child As RegistryKey = from.OpenSubKey(name), copy As RegistryKey = [to].CreateSubKey(name)
                CopyKey(child, copy)
            End Using
        Next
    End Sub

    Private Shared Function Find(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.OfType(Of T)().Concat(parent.Controls.Cast(Of Control)().SelectMany(Function(c) Find(Of T)(c)))
    End Function

    Private Shared Function FindNode(nodes As TreeNodeCollection, text As String) As TreeNode
        Return nodes.Cast(Of TreeNode)().FirstOrDefault(Function(n) n.Text = text)
    End Function

    ' Runs the console's Main on an STA thread; each tick, once the console is shown, takes the next step while
    ' it answers True. The steps end by closing the console.
    Private Sub RunConsole(ParamArray steps As Func(Of Boolean)())
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim stepIndex As Integer = 0
                Dim started As Date = Date.Now
                Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
                AddHandler timer.Tick,
                    Sub()
                        Try
                            For Each viewer As MessageViewer In System.Windows.Forms.Application.OpenForms.OfType(Of MessageViewer)().ToList()
                                messages.AddRange(Find(Of DataGridView)(viewer).First().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
                                viewer.Close()
                            Next
                            For Each dialog As RenroTia.adTempus.UI.dlgServerConnection In System.Windows.Forms.Application.OpenForms.OfType(Of RenroTia.adTempus.UI.dlgServerConnection)().ToList()
                                Find(Of Button)(dialog).First(Function(b) b.Text = "OK").PerformClick()
                            Next
                            If Date.Now - started > TimeSpan.FromSeconds(60) Then Throw New TimeoutException("Step " & stepIndex & " did not finish.")
                            ' Steps wait while a message or dialog is open (Mono shows the console before its Load ends).
                            If TheConsole Is Nothing OrElse System.Windows.Forms.Application.OpenForms.Count > 1 OrElse stepIndex >= steps.Length Then Return
                            If steps(stepIndex)() Then stepIndex += 1
                        Catch ex As Exception
                            failure = If(failure, ex)
                            timer.Stop()
                            TheConsole?.Close()
                        End Try
                    End Sub
                timer.Start()
                main.Main(New String() {})
                timer.Dispose()
                RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf main.ExceptionHandler
                RemoveHandler System.Windows.Forms.Application.ThreadException, AddressOf main.ThreadExceptionHandler
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        thread.Join()
        TheConsole = Nothing
        If failure IsNot Nothing Then Throw failure
    End Sub

    ' The first step: File > Connect Server, posted, since Mono fires no tick while a tick's handler waits in a dialog.
    Private Shared Function ConnectServer() As Boolean
        TheConsole.BeginInvoke(New Action(AddressOf TheConsole.mnuConnectServer.PerformClick))
        Return True
    End Function

    ' A timer on the calling step's (the console's) thread that calls tick every 200 ms, to answer the dialogs the step opens.
    Private Shared Function StartTimer(tick As EventHandler) As System.Windows.Forms.Timer
        StartTimer = New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler StartTimer.Tick, tick
        StartTimer.Start()
    End Function

    Private Function ServerNode() As TreeNode
        Return FindNode(FindNode(TheConsole.consoleTree.Nodes, "adTempus Servers").Nodes, Environment.MachineName)
    End Function

    ' First start: no server yet, so the console says the service is not installed; File > Connect Server adds
    ' this machine, whose Jobs panel lists the job that the constructor saved through the client library and whose Queues node holds
    ' the default queue. The next start brings the connection and the window's layout back, and connects.
    <Fact>
    Public Sub ConnectsThisMachineListsItsJobsAndRemembersTheConnectionAndLayout()
        Dim listed As String() = Nothing
        Dim queues As String() = Nothing

        RunConsole(
            AddressOf ConnectServer,
            Function()
                Dim server As TreeNode = ServerNode()
                If server Is Nothing OrElse FindNode(server.Nodes, "Jobs") Is Nothing Then Return False
                TheConsole.SelectNode(FindNode(server.Nodes, "Jobs"))
                Return True
            End Function,
            Function()
                listed = Find(Of consoleJoblistPane)(TheConsole).Single().listView.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                If listed.Length = 0 Then Return False
                Dim server As TreeNode = ServerNode()
                Dim queuesNode As TreeNode = FindNode(server.Nodes, "Queues")
                queuesNode.Expand()
                queues = queuesNode.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToArray()
                TheConsole.Size = New Drawing.Size(900, 600)
                TheConsole.consoleTree.Width = 230
                TheConsole.Close()
                Return True
            End Function)

        Assert.Contains(messages, Function(m) m.StartsWith("The adTempus service is not installed on this computer."))
        Assert.Equal({"Backup"}, listed)
        Assert.Equal({"Default"}, queues)

        messages.Clear()
        Dim connected As Boolean = False
        Dim layout As String = Nothing
        RunConsole(
            Function()
                Dim server As TreeNode = ServerNode()
                If server Is Nothing OrElse server.Nodes.Count < 2 Then Return False
                connected = True
                layout = TheConsole.Width & "x" & TheConsole.Height & ", tree " & TheConsole.consoleTree.Width
                TheConsole.Close()
                Return True
            End Function)
        Assert.True(connected)
        Assert.Equal("900x600, tree 230", layout)
        Assert.Empty(messages)
    End Sub

    ' Help > Check for updates starts the update agent that HKLM names, with an action that the agent's options
    ' accept (check: the Update Center). The agent here is a script that writes down its arguments.
    <Fact>
    Public Sub CheckForUpdatesStartsTheUpdateCenter()
        Dim folder As String = Path.Combine(configHome, "agent")
        Directory.CreateDirectory(folder)
        Dim agent As String = Path.Combine(folder, "adupdateagent.exe")
        File.WriteAllText(agent, "#!/bin/sh" & vbLf & "echo ""$@"" >> """ & agent & ".log""" & vbLf)
        Process.Start("chmod", "+x """ & agent & """").WaitForExit()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\RenroTia\Update Manager\1")
            Dim before As Object = key.GetValue("Location")
            key.SetValue("Location", folder)
            Try
                RunConsole(
                    Function()
                        TheConsole.BeginInvoke(New Action(AddressOf TheConsole.mnuCheckForUpdates.PerformClick))
                        Return True
                    End Function,
                    Function()
                        If Not File.Exists(agent & ".log") OrElse Not File.ReadAllText(agent & ".log").Contains("-action:check ") Then Return False
                        TheConsole.Close()
                        Return True
                    End Function)
            Finally
                If before Is Nothing Then key.DeleteValue("Location") Else key.SetValue("Location", before)
            End Try
        End Using
        Assert.Empty(messages.Where(Function(m) m.Contains("Update Center")))
    End Sub

    ' Edit on a job: its properties dialog (003) shows the job's group and queue, and OK saves what the user changed.
    <Fact>
    Public Sub TheJobDialogShowsTheGroupAndQueueAndSavesTheChanges()
        Dim connection As RenroTia.adTempus.UI.ServerConnection = New RenroTia.adTempus.UI.ConnectionManager(Nothing, Nothing).NewConnection()
        Assert.True(connection.Connect(New RenroTia.adTempus.Client.Application()))
        Using dialog As New RenroTia.adTempus.UI.dlgEditJob(connection.Context, connection.Scheduler.GetObject(job.OID))
            dialog.Show()
            Assert.Equal("Root", dialog.jobGroup.Text)
            Assert.Equal("Default", dialog.jobQueue.Text)
            dialog.jobDescription.Text = "Nightly"
            dialog.btnOK.PerformClick()
        End Using
        Assert.Equal("Nightly", CType(scheduler.GetObject(job.OID), Job).Description)
    End Sub
End Class
