Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports RenroTia.WelroRio

' Shared objects, security and server settings through the console's dialogs and editors, over a
' store of the test's own and the console's own connection. A timer on the test's thread answers the modal
' dialogs that they open and reads and closes the messages they show.
Public Class ConsoleSharedObjectTests
    Implements IDisposable

    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), "shared-" & Guid.NewGuid().ToString("N") & ".xml")
    Private ReadOnly connection As ServerConnection
    Private ReadOnly messages As New List(Of String)
    Private ReadOnly answers As New Dictionary(Of Type, Action(Of Form))
    Private WithEvents answerer As New System.Windows.Forms.Timer With {.Interval = 100}

    Public Sub New()
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store)
        ADTConsole.TheConsole = New ADTConsole.dlgConsole
        connection = New ConnectionManager(Nothing, ADTConsole.TheConsole).NewConnection()
        Assert.True(connection.Connect(New RenroTia.adTempus.Client.Application()))
        answerer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Dispose()
        ADTConsole.TheConsole = Nothing
        File.Delete(store)
    End Sub

    ' Acts on the topmost form only: a dialog that shows a message waits until the message is closed.
    Private Sub Answer(sender As Object, e As EventArgs) Handles answerer.Tick
        Dim form As Form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().LastOrDefault()
        If TypeOf form Is MessageViewer Then
            messages.AddRange(form.Controls.OfType(Of DataGridView)().Concat(form.Controls.Cast(Of Control)().SelectMany(Function(c) c.Controls.OfType(Of DataGridView)())).
                First().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
            form.Close()
        ElseIf form IsNot Nothing AndAlso form.Visible AndAlso answers.ContainsKey(form.GetType()) Then
            Dim act As Action(Of Form) = answers(form.GetType())
            answers.Remove(form.GetType())
            act(form)
        End If
    End Sub

    ''' <summary>The next dialog of the type that opens gets filled in and its button clicked.</summary>
    Private Sub AnswerWith(Of T As Form)(fill As Action(Of T), button As Func(Of T, Button))
        answers(GetType(T)) = Sub(f)
                                  fill(CType(f, T))
                                  button(CType(f, T)).PerformClick()
                              End Sub
    End Sub

    Private Function Scheduler() As Scheduler
        Return connection.Scheduler
    End Function

    ' New Individual and New Group edit through ObjectEditor, as the recipients panel does; deleting Alice
    ' first takes her out of the group that holds her (the reference check removes the group's member).
    <Fact>
    Public Sub RecipientsAreMadeInTheirDialogsAndADeletedOneLeavesItsGroups()
        Dim alice As NotificationIndividual = Scheduler.CreateObject(ClassIDEnum.NotificationIndividual)
        AnswerWith(Of dlgNotificationRecipient)(Sub(d) d.recipientName.Text = "Alice", Function(d) d.btnOK)
        Assert.Equal(DialogResult.OK, ObjectEditor.EditObject(connection.Context, alice, True, False))
        Dim group As NotificationGroup = Scheduler.CreateObject(ClassIDEnum.NotificationGroup)
        answers(GetType(dlgNotificationGroup)) =
            Sub(f)
                Dim d As dlgNotificationGroup = CType(f, dlgNotificationGroup)
                d.groupName.Text = "Operators"
                d.memberList.SetItemChecked(0, True)
                d.btnOK.PerformClick()
            End Sub
        Assert.Equal(DialogResult.OK, ObjectEditor.EditObject(connection.Context, group, True, False))
        Assert.Equal(1, CType(Scheduler.GetObject(group.OID), NotificationGroup).Members.Count)

        ' Where a reference can't be removed, the reference dialog comes up: cancelled, the delete stops.
        AnswerWith(Of dlgViewObjectReferences)(Sub(d) d.Text = "", Function(d) d.Cancel_Button)
        Assert.Equal(DialogResult.OK, ObjectEditor.ResolveObjectReferencesWithAutoApplyOption(connection.Context, alice, Nothing, True))
        alice.Delete()
        Assert.Equal(0, CType(Scheduler.GetObject(group.OID), NotificationGroup).Members.Count)
    End Sub

    ' Notification security: an account added on the template's security tab with rights allowed and denied
    ' is saved with the template and shown again.
    <Fact>
    Public Sub TemplateSecuritySetInTheDialogSavesAndComesBack()
        Const NotificationTemplate As String = "{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{606E4565-5C62-42C1-9BDA-EE50939C05EF}"
        Dim template As SecurityTemplate = Scheduler.GetObject(NotificationTemplate)
        Using dialog As New dlgSecuritySettings(template, connection.Context)
            dialog.Show()
            AnswerWith(Of AddSecEntity)(Sub(d) d.lookupName.Text = Environment.UserName, Function(d) d.OK)
            dialog.SecurityTab1.btnAdd.PerformClick()
            dialog.SecurityTab1.allowed.SetItemChecked(4, True)
            dialog.SecurityTab1.denied.SetItemChecked(5, True)
            dialog.btnOK.PerformClick()
            If dialog.DialogResult = DialogResult.OK Then template.Save()
        End Using
        Using dialog As New dlgSecuritySettings(Scheduler.GetObject(NotificationTemplate), connection.Context)
            dialog.Show()
            Assert.EndsWith("\" & Environment.UserName, dialog.SecurityTab1.entries.Items(0).Text)
            Assert.Equal({"List/Use", "View Properties", "Modify"}, dialog.SecurityTab1.allowed.CheckedItems.Cast(Of String)())
            Assert.Equal({"Delete"}, dialog.SecurityTab1.denied.CheckedItems.Cast(Of String)())
        End Using
    End Sub

    ' A new credential profile, with its comments and an account on its own security tab, is saved on OK.
    <Fact>
    Public Sub ACredentialProfileIsSavedWithItsSecurity()
        Dim profile As CredentialProfile = Scheduler.CreateObject(ClassIDEnum.CredentialProfile)
        Using dialog As New dlgCredentialProfile(dlgCredentialProfile.CredentialActionEnum.NewCredentials, profile, connection.Context)
            dialog.Show()
            dialog.userID.Text = Environment.UserName
            dialog.password.Text = "secret"
            dialog.passwordConfirm.Text = "secret"
            dialog.credentialDescription.Text = "Night batch"
            dialog.TabControl1.SelectedTab = dialog.tabSecurity
            AnswerWith(Of AddSecEntity)(Sub(d) d.lookupName.Text = Environment.UserName, Function(d) d.OK)
            dialog.SecurityTab1.btnAdd.PerformClick()
            dialog.OK_Button.PerformClick()
        End Using
        Dim saved As CredentialProfile = Scheduler.GetObject(profile.OID)
        Assert.Equal(Environment.UserName, saved.UserID)
        Assert.True(saved.VerifyPassword("secret", False))
        Assert.Equal("Night batch", saved.Description)
        Assert.Equal(Environment.UserName, saved.GetPermissions().Single().Entity.Name)
    End Sub

    ' A new "Run a script" step offers the shared scripts beside one of its own.
    <Fact>
    Public Sub ANewScriptStepOffersTheSharedScripts()
        Dim script As Script = Scheduler.CreateObject(ClassIDEnum.Script)
        script.Name = "Cleanup"
        script.ScriptLanguage = "VBScript"
        script.Shared = True
        script.Save()
        Dim jobStep As JobStep = Scheduler.CreateObject(ClassIDEnum.JobStep)
        jobStep.Task = Scheduler.CreateObject(ClassIDEnum.ScriptExecutionTask)
        Using dialog As New dlgScriptExecutionTask(jobStep, Scheduler.CreateObject(ClassIDEnum.Job), connection.Context)
            dialog.Show()
            Assert.Equal({"(None)", "(Script for this item)", "Cleanup"}, dialog.ScriptSelector1.Controls.OfType(Of ComboBox)().Single().Items.Cast(Of Object)().Select(Function(item) item.ToString()))
        End Using
        Assert.Empty(messages)
    End Sub

    ' New Script Library takes the library template of the language picked, its module named after the
    ' library; a shared script takes the script template of its language. (Saving compiles them: ScriptJobTests.)
    <Fact>
    Public Sub LibrariesAndScriptsStartFromTheTemplateOfTheirLanguage()
        Dim library As ScriptLibrary = Scheduler.CreateObject(ClassIDEnum.ScriptLibrary)
        Using dialog As New dlgScriptLibrary(connection.Context, library)
            dialog.Show()
            dialog.objectName.Text = "Tools"
            dialog.ScriptEditor1.Language = "VB.NET"
            Assert.Contains("Public Module Tools", dialog.ScriptEditor1.ScriptBody)
        End Using
        Dim script As Script = Scheduler.CreateObject(ClassIDEnum.Script)
        script.Shared = True
        Using dialog As New dlgEditScript(connection.Context, script)
            dialog.Show()
            dialog.objectName.Text = "Cleanup"
            dialog.ScriptEditor1.Language = "C#"
            Assert.Contains("public class UserScript : UserScriptBase", dialog.ScriptEditor1.ScriptBody)
        End Using
    End Sub

    ' Notification Setup: Test sends a message through the primary server typed in (a loopback listener of
    ' the test's), and OK saves the server.
    <Fact>
    Public Sub NotificationSetupTestsAndSavesTheMailServer()
        Using sink As New SmtpSink, dialog As New ADTConsole.dlgNotificationOptions(connection.Context)
            dialog.Show()
            dialog.primaryServerName.Text = "127.0.0.1"
            dialog.primaryPort.Text = CStr(sink.Port)
            dialog.primaryReturnAddress.Text = "scheduler@example.test"
            AnswerWith(Of dlgNotificationTest)(Sub(d) d.address.Text = "ops@example.test", Function(d) d.btnOK)
            dialog.testPrimaryServer.PerformClick()
            Assert.Contains("The test message was sent to ops@example.test.", messages)
            Assert.Contains("RCPT TO:<ops@example.test>", sink.Lines)
            dialog.btnOK.PerformClick()
        End Using
        Assert.Equal("127.0.0.1", Scheduler.GetNotificationOptions().Server)
    End Sub

    ' The engine that the console's connection starts runs a job when its schedule (a shared schedule, picked
    ' in the schedule dialog) falls due, unless the trigger's holiday set holds the day; the job's notification
    ' step mails through the saved server.
    <Fact>
    Public Sub AScheduledJobRunsWhenDueButNotOnAHolidayAndMailsItsNotification()
        Using sink As New SmtpSink
            Dim options As NotificationOptions = Scheduler.GetNotificationOptions()
            options.Server = "127.0.0.1" : options.Port = sink.Port : options.ReturnAddress = "scheduler@example.test"
            options.Save()
            Dim bob As NotificationIndividual = Scheduler.CreateObject(ClassIDEnum.NotificationIndividual)
            bob.Name = "Bob"
            Dim address As NotificationAddress = Scheduler.CreateObject(ClassIDEnum.NotificationAddress)
            address.Address = "bob@example.test"
            bob.Addresses.Add(address)
            bob.Save()
            Dim everyDay As DateSchedule = New StandardObjectProvider(connection.Context, StandardObjectProvider.ProviderTypeEnum.Schedules).CreateObject()
            everyDay.Name = "Every day"
            everyDay.StartDateTime = Date.Today.AddDays(-1)
            everyDay.Save()
            Dim holidays As DateSchedule = New StandardObjectProvider(connection.Context, StandardObjectProvider.ProviderTypeEnum.Holidays).CreateObject()
            holidays.Name = "Today"
            holidays.EndDateTime = Date.Today
            holidays.Save()

            Dim job As Job = Scheduler.CreateObject(ClassIDEnum.Job)
            job.Name = "Report"
            Dim jobStep As JobStep = Scheduler.CreateObject(ClassIDEnum.JobStep)
            Dim task As NotificationTask = Scheduler.CreateObject(ClassIDEnum.NotificationTask)
            task.NotificationSubject = "Daily report"
            task.Recipients.Add(bob)
            jobStep.Task = task
            job.Steps.Add(jobStep)
            Dim trigger As ScheduleTrigger = Scheduler.CreateObject(ClassIDEnum.ScheduleTrigger)
            Dim schedule As Schedule = Scheduler.CreateObject(ClassIDEnum.Schedule)
            Dim dueAt As Date = Date.Now.AddSeconds(2)
            schedule.TimeCriterion = Scheduler.CreateObject(ClassIDEnum.SpecifyTimeCriterion)
            schedule.TimeCriterion.Add(dueAt)
            Using dialog As New dlgEditSchedule(connection.Context, schedule)
                dialog.Show()
                dialog.sharedSchedule.SelectedIndex = 1
                dialog.btnOK.PerformClick()
            End Using
            trigger.Schedules.Add(schedule)
            trigger.Holidays = holidays
            job.Triggers.Add(trigger)
            job.Save()

            WaitUntil(dueAt.AddSeconds(2))
            Assert.Equal(0, Runs(job))
            trigger.Holidays = Nothing
            dueAt = Date.Now.AddSeconds(2)
            schedule.TimeCriterion.Add(dueAt)
            job.Save()
            WaitUntil(dueAt.AddSeconds(3))
            Assert.Equal(1, Runs(job))
            Assert.Contains("Subject: Daily report", sink.Lines)
        End Using
    End Sub

    ' About shows the versions and the licence state the server reports: unlicensed, in evaluation. Server
    ' Options gives the role that ADTEngineMode sets: standalone where none is set, master with 1.
    <Fact>
    Public Sub AboutAndServerOptionsShowAnUnlicensedServerAndItsRole()
        Using dialog As New ADTConsole.dlgAbout(Scheduler)
            dialog.Show()
            Assert.StartsWith("The software is running in evaluation mode and will expire on " & Date.Today.AddDays(30).ToShortDateString(), dialog.licenseInfo.Text)
            Assert.Contains("Server Version: ", dialog.versionInfo.Text)
        End Using
        Const OptionsKey As String = "Software\Lanlefen Development\adTempus\Options"
        Dim before As Object = Registry.LocalMachine.OpenSubKey(OptionsKey)?.GetValue("EngineMode")
        Try
            Registry.LocalMachine.CreateSubKey(OptionsKey).DeleteValue("EngineMode", False)
            Assert.Equal("Standalone server", Role())
            Registry.LocalMachine.CreateSubKey(OptionsKey).SetValue("EngineMode", "1")
            Assert.Equal("Master server", Role())
        Finally
            If before Is Nothing Then Registry.LocalMachine.CreateSubKey(OptionsKey).DeleteValue("EngineMode", False) Else Registry.LocalMachine.CreateSubKey(OptionsKey).SetValue("EngineMode", before)
        End Try
    End Sub

    Private Function Role() As String
        Using dialog As New dlgSchedulerOptions(connection.Context)
            dialog.Show()
            Return dialog.settingList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Role").SubItems(1).Text
        End Using
    End Function

    Private Function Runs(job As Job) As Integer
        Dim found As Integer
        CType(Scheduler.GetObject(job.OID), Job).GetExecutionHistory(0, found)
        Return found
    End Function

    Private Shared Sub WaitUntil(moment As Date)
        Do While Date.Now < moment
            System.Windows.Forms.Application.DoEvents()
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>A mail server on the loopback interface that takes every message and keeps the lines it got.</summary>
    Private NotInheritable Class SmtpSink
        Implements IDisposable

        Private ReadOnly listener As New TcpListener(IPAddress.Loopback, 0)
        Public ReadOnly Lines As New List(Of String)

        Public Sub New()
            listener.Start()
            Dim thread As New Thread(AddressOf Serve) With {.IsBackground = True}
            thread.Start()
        End Sub

        Public ReadOnly Property Port As Integer
            Get
                Return CType(listener.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        Private Sub Serve()
            Try
                Do
                    Using client As TcpClient = listener.AcceptTcpClient(), reader As New StreamReader(client.GetStream()), writer As New StreamWriter(client.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                        writer.WriteLine("220 sink")
                        Dim inData As Boolean = False
                        Do
                            Dim line As String = reader.ReadLine()
                            If line Is Nothing Then Exit Do
                            SyncLock Lines
                                Lines.Add(line)
                            End SyncLock
                            If inData Then
                                If line = "." Then inData = False : writer.WriteLine("250 OK")
                            ElseIf line.StartsWith("DATA") Then
                                inData = True : writer.WriteLine("354 go on")
                            ElseIf line.StartsWith("QUIT") Then
                                writer.WriteLine("221 bye") : Exit Do
                            Else
                                writer.WriteLine("250 OK")
                            End If
                        Loop
                    End Using
                Loop
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is IOException
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Stop()
        End Sub
    End Class
End Class
