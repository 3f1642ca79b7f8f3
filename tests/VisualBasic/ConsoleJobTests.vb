' Drives the console's dialogs the way a user would. Each test works on its own store, named by
' ADTEMPUS_STORE, through a ServerConnection whose host is a console dialog, and Dispose deletes
' that store. Drive, and Answering on top of it, run a test body while a WinForms timer watches
' the open forms. A MessageViewer that comes to the top has its texts added to messages and is
' closed. Any other new form goes to the first remaining answer function that accepts it, and
' Answer fills the form and presses a button. Drive also runs a list of steps, one per tick,
' whenever the console's window is the only form open. Results are mostly read back through a
' fresh Application connection, so what is checked is what was saved. Most tests end by checking
' that messages is empty or holds the expected text.
Imports System.Windows.Forms
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports RenroTia.WelroRio
Imports Microsoft.Win32
Imports ADTConsole
Imports System.Diagnostics

' The console's jobs on jobs, groups and queues, driven through the console's own dialogs (on a connection
' whose host is the console's window) over a store of the test's own: a timer answers each dialog as it comes to the
' top, the way a user would, and reads and closes the messages.
Public Class ConsoleJobTests
    Implements IDisposable
    ''' <summary>
    ''' The store is a GUID-named file in the temp folder, so tests never share jobs.
    ''' </summary>
    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), "jobs-" & Guid.NewGuid().ToString("N") & ".xml")
    Private ReadOnly connection As ServerConnection
    ''' <summary>
    ''' This list collects the texts of every MessageViewer that Drive closes during the test; the
    ''' assertions read it at the end.
    ''' </summary>
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store)
        ' The connection's host is a new console dialog, so the dialogs opened through
        ' connection.Context have a console window behind them.
        connection = New ConnectionManager(Nothing, New ADTConsole.dlgConsole()).NewConnection()
        connection.Connect(New RenroTia.adTempus.Client.Application())
    End Sub

    ''' <summary>
    ''' Deletes only the store; temporary files a test creates itself are removed by that test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(store)
    End Sub

    ''' <summary>
    ''' Each call returns the scheduler of the one connection made in the constructor.
    ''' </summary>
    Private Function Scheduler() As Scheduler
        Return connection.Scheduler
    End Function

    ''' <summary>
    ''' The search is recursive and lazy: the matching direct children come first, then the matches
    ''' inside each child in turn.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(parent As Control) As IEnumerable(Of T)
        Return parent.Controls.OfType(Of T)().Concat(parent.Controls.Cast(Of Control)().SelectMany(Function(c) Find(Of T)(c)))
    End Function

    Private Shared Sub Press(form As Control, text As String)
        ' The '&' mnemonic marker is stripped before comparing, so "OK" matches "&OK". First
        ' throws when the form has no such button.
        Find(Of Button)(form).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    ' Runs body while a timer answers the form on top each time a new one comes up: a message is read and closed,
    ' another form goes to the first answer that takes it (answers are posted: Mono fires no tick while a tick's
    ' handler waits in a dialog).
    Private Sub Answering(body As Action, ParamArray answers As Func(Of Form, Boolean)())
        Drive(body, Nothing, answers)
    End Sub

    ' The same; and, while the console's window is the only one open, its next step, until the step is done.
    Private Sub Drive(body As Action, steps As IEnumerable(Of Func(Of Boolean)), ParamArray answers As Func(Of Form, Boolean)())
        ' A Nothing steps list becomes empty, which is how Answering runs without steps.
        Dim pending As New List(Of Func(Of Boolean))(If(steps, {}))
        Dim waiting As New List(Of Func(Of Form, Boolean))(answers)
        ' Forms already open when Drive starts are marked as seen, so only forms that appear later
        ' are answered.
        Dim seen As New HashSet(Of Form)(System.Windows.Forms.Application.OpenForms.Cast(Of Form)())
        Dim started As Date = Date.Now
        ' The timer is disposed when body returns, which stops the ticks before the next Drive
        ' call starts its own timer.
        Using timer As New Timer With {.Interval = 150}
            AddHandler timer.Tick,
                Sub()
                    Dim forms As Form() = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToArray()
                    Dim top As Form = forms.LastOrDefault()
                    ' The timeout is thrown inside the tick handler, once 90 seconds have passed
                    ' since Drive began.
                    If Date.Now - started > TimeSpan.FromSeconds(90) Then Throw New TimeoutException()
                    ' The top form is the last one in OpenForms. seen.Add is False for a form
                    ' already handled, so each form is handled once, on the first tick it is on
                    ' top.
                    If top IsNot Nothing AndAlso seen.Add(top) Then
                        If TypeOf top Is MessageViewer Then
                            ' The second cell of each row holds the message text.
                            messages.AddRange(Find(Of DataGridView)(top).First().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(1).Value)))
                            ' Close is posted so that the tick handler returns before the viewer
                            ' closes.
                            top.BeginInvoke(New Action(AddressOf top.Close))
                        Else
                            ' The answer runs later, on the form's thread. The first answer that
                            ' returns True is removed; answers for other types return False and
                            ' stay. When none accepts, Remove(Nothing) removes nothing. Answers of
                            ' the same type are used one at a time in list order.
                            top.BeginInvoke(New Action(Sub() waiting.Remove(waiting.FirstOrDefault(Function(answer) answer(top)))))
                        End If
                    ElseIf pending.Count > 0 AndAlso forms.Length = 1 AndAlso top Is ADTConsole.TheConsole AndAlso pending(0)() Then
                        pending.RemoveAt(0)
                    End If
                End Sub
            timer.Start()
            ' body runs on this thread; ticks arrive while it shows modal dialogs or pumps
            ' messages.
            body()
        End Using
    End Sub

    ' New Job: the empty name is refused; then a step, a trigger, a condition and a response, each from its menu
    ' through its own editor, a variable, the account and a permission removed; OK saves them all, and they come back on reopening, where
    ' Cancel drops an edit.
    <Fact>
    Public Sub TheJobEditorSavesEveryPageAndCancelDropsAnEdit()
        ' The account is saved first so that it is entry 0 in the job's credentials box.
        Dim account As CredentialProfile = CType(Scheduler.CreateObject(ClassIDEnum.CredentialProfile), CredentialProfile)
        account.UserID = Environment.UserName
        account.Save()
        Dim job As Job = CType(Scheduler.CreateObject(ClassIDEnum.Job), Job)
        ' One permission entry gives the security page an item to remove.
        job.SetPermissions({New ADTACE With {.Entity = CType(Scheduler.LookupAccount("", Environment.UserName), SecEntity)}})
        Using dialog As New dlgEditJob(connection.Context, job)
            Answering(
                Sub()
                    dialog.Show()
                    ' OK with the name still empty is refused; the message is recorded and the
                    ' dialog stays open.
                    dialog.btnOK.PerformClick()
                    dialog.jobName.Text = "Backup"
                    dialog.variableGrid.Rows.Add("TARGET", "/srv", True)
                    ' Tab 6 is the security page.
                    dialog.tabs.SelectedIndex = 6
                    dialog.jobSecurity.entries.Items(0).Selected = True
                    Press(dialog.jobSecurity, "Remove")
                    CType(Find(Of ComboBox)(dialog.jobCredentials).Single(), ComboBox).SelectedIndex = 0
                    ' Items 4, 6 and 1 of the three menus open the step, trigger and condition
                    ' editors, which the answers below fill by their types.
                    Choose(dialog.mnuNewStep, 4)
                    Choose(dialog.mnuNewTrigger, 6)
                    Choose(dialog.mnuNewCondition, 1)
                    ' Tab 4 holds the responses.
                    dialog.tabs.SelectedIndex = 4
                    dialog.btnNewResponse.PerformClick()
                    ' This OK press saves the job along with every page filled above.
                    dialog.btnOK.PerformClick()
                End Sub,
                Function(f) TypeOf f Is dlgProcessTerminateTask AndAlso Answer(f, Sub() CType(f, dlgProcessTerminateTask).processName.Text = "stale"),
                Function(f) TypeOf f Is dlgStartupTrigger AndAlso Answer(f, Nothing),
                Function(f) TypeOf f Is dlgFileCondition AndAlso Answer(f, Sub() CType(f, dlgFileCondition).filespec.Text = "/tmp/ready"),
                Function(f) TypeOf f Is dlgResponse AndAlso Answer(f, Sub() CType(f, dlgResponse).eventList.SetItemChecked(4, True)))
        End Using
        ' The empty-name refusal is the only message of the whole test.
        Assert.Equal({"Enter a name for the job."}, messages)

        Dim saved As Job = CType(Scheduler.GetObject(job.OID), Job)
        Assert.Equal("stale", CType(saved.Steps(0).Task, TerminateProcessTask).ProcessName)
        Assert.Equal({"StartupTrigger", "FileCondition", "Response"}, {saved.Triggers(0).ClassName, saved.Conditions(0).ClassName, saved.Responses(0).ClassName})
        Assert.Equal(account.OID, saved.Credentials.OID)
        ' Removing the single entry leaves the saved job with no permissions.
        Assert.Empty(saved.GetPermissions())
        Using dialog As New dlgEditJob(connection.Context, saved)
            Answering(
                Sub()
                    dialog.Show()
                    ' The reopened editor shows the saved variable, and a new step brings the list
                    ' to 2 before Cancel.
                    Assert.Equal("TARGET", dialog.variableGrid.Rows(0).Cells(0).Value)
                    Choose(dialog.mnuNewStep, 4)
                    Assert.Equal(2, dialog.stepList.Items.Count)
                    dialog.btnCancel.PerformClick()
                End Sub,
                Function(f) Answer(f, Sub() CType(f, dlgProcessTerminateTask).processName.Text = "other"))
        End Using
        ' A fresh connection finds one step, so Cancel dropped the step added in the second
        ' editor.
        Assert.Equal(1, CType(New RenroTia.adTempus.Client.Application().Connect("", "").GetObject(job.OID), Job).Steps.Count)
    End Sub

    ' A schedule trigger: a time and its days (a schedule needs no name), then a new holiday set and what to do on a
    ' holiday; saved with the job, the schedule shows its time again when it is reopened.
    <Fact>
    Public Sub AScheduleTriggerKeepsItsTimesAndHolidays()
        ' The job is saved only after the trigger is added, at the end of the dialog sequence.
        Dim job As Job = CType(Scheduler.CreateObject(ClassIDEnum.Job), Job)
        job.Name = "Scheduled"
        Dim trigger As ScheduleTrigger = Nothing
        ' The two dlgDateSchedule answers are used in turn: the first one to come up is accepted
        ' as it is, and the second is named "Weekends", which the holiday set assertion below
        ' expects.
        Answering(
            Sub() trigger = CType(New JobObjectEditor(connection.Context, job, Nothing, Nothing).CreateObject(ClassIDEnum.ScheduleTrigger), ScheduleTrigger),
            Function(f) TypeOf f Is dlgEditSchedule AndAlso Answer(f,
                Sub()
                    With CType(f, dlgEditSchedule)
                        ' 6.5 hours after midnight is 06:30, the time the description and the
                        ' reopened time list show.
                        .timePicker.Value = Date.Today.AddHours(6.5)
                        .btnAddTime.PerformClick()
                        .btnDates.PerformClick()
                    End With
                End Sub),
            Function(f) TypeOf f Is dlgDateSchedule AndAlso Answer(f, Nothing),
            Function(f) TypeOf f Is dlgEditScheduleTrigger AndAlso Answer(f,
                Sub()
                    With CType(f, dlgEditScheduleTrigger)
                        .TabControl1.SelectedTab = .TabHolidays
                        .useHolidays.Checked = True
                        .createHolidaySet.PerformClick()
                        ' Entry 3 of the holiday treatment box is saved as eRunOnNextBusinessDay.
                        .holidayTreatment.SelectedIndex = 3
                    End With
                End Sub),
            Function(f) TypeOf f Is dlgDateSchedule AndAlso Answer(f, Sub() CType(f, dlgDateSchedule).scheduleName.Text = "Weekends"))
        job.Triggers.Add(trigger)
        job.Save()

        ' The trigger is read back through a new connection, from the saved job.
        Dim saved As ScheduleTrigger = CType(CType(New RenroTia.adTempus.Client.Application().Connect("", "").GetObject(job.OID), Job).Triggers(0), ScheduleTrigger)
        Assert.Equal("Weekends", saved.Holidays.Name)
        Assert.Equal("Schedule at 06:30", saved.GetDescription())
        Assert.Equal(HolidayTreatmentEnum.eRunOnNextBusinessDay, saved.HolidayTreatment)
        ' The schedule editor, opened on the saved schedule, lists the time again; no answer is
        ' needed, because it is only shown, never run modally.
        Using dialog As New dlgEditSchedule(connection.Context, CType(saved.Schedules(0), Schedule))
            dialog.Show()
            Assert.Equal({"06:30"}, dialog.timeList.Items.Cast(Of String)())
        End Using
        Assert.Empty(messages)
    End Sub

    ' New Job Wizard: the basic job's pages (name and account, program, schedule, notification, finish) build the
    ' job, and Finish opens it in the job editor, whose OK saves it.
    <Fact>
    Public Sub TheJobWizardBuildsAJobAndOpensItInTheEditor()
        Dim account As CredentialProfile = CType(Scheduler.CreateObject(ClassIDEnum.CredentialProfile), CredentialProfile)
        account.UserID = Environment.UserName
        account.Save()
        Dim job As Job = CType(Scheduler.CreateObject(ClassIDEnum.Job), Job)
        ' The manager holds only the basic job wizard.
        Dim wizards As New WizardManager
        wizards.AddWizard(New BasicJobWizard)
        Dim result As DialogResult
        Answering(
            Sub() result = New JobWizardDialog(connection.Context, job, wizards).ShowDialog(),
            Function(f) TypeOf f Is JobWizardDialog AndAlso Answer(f,
                Sub()
                    ' After the first page, the first child of the tree's first node is selected,
                    ' and then the wizard moves on to the name page.
                    Press(f, "Next >")
                    With CType(f, JobWizardDialog).TreeView1
                        .SelectedNode = .Nodes(0).Nodes(0)
                    End With
                    Press(f, "Next >")
                    With Find(Of WizardPages.NameAndCredentials)(f).Single()
                        .jobName.Text = "From wizard"
                        ' Entry 0 is the account saved at the start of the test.
                        Find(Of ComboBox)(.CredentialProfileSelector1).Single().SelectedIndex = 0
                    End With
                    Press(f, "Next >")
                    Find(Of WizardPages.TargetProgram)(f).Single().target.Text = "/bin/true"
                    ' Three more Next presses pass the remaining pages with their defaults; Answer
                    ' then presses "Finish" in place of OK.
                    For i As Integer = 1 To 3
                        Press(f, "Next >")
                    Next
                End Sub, "Finish"),
            Function(f) TypeOf f Is dlgEditJob AndAlso Answer(f, Nothing))
        ' The wizard's own dialog result is OK once the job editor that Finish opened has been
        ' closed with OK.
        Assert.Equal(DialogResult.OK, result)
        Dim saved As Job = CType(New RenroTia.adTempus.Client.Application().Connect("", "").GetObject(job.OID), Job)
        Assert.Equal("From wizard", saved.Name)
        Assert.Equal(account.OID, saved.Credentials.OID)
        Assert.Equal("/bin/true", CType(saved.Steps(0).Task, ProgramExecutionTask).ExecutionTarget)
        Assert.IsType(Of ScheduleTrigger)(saved.Triggers(0))
    End Sub

    ' Run with a variable given in the run options; the running instance shows in the job's history and, once
    ' terminated from there, its final status; its status overridden and acknowledged, its error message
    ' acknowledged, each with its details; then Clear history empties it.
    <Fact>
    Public Sub ARunShowsInTheHistoryUntilItsFinalStatus()
        ' The temp file is where the job's step writes the value of X.
        Dim output As String = Path.GetTempFileName()
        Dim job As Job = CType(Scheduler.CreateObject(ClassIDEnum.Job), Job)
        job.Name = "Long"
        Dim task As ProgramExecutionTask = CType(Scheduler.CreateObject(ClassIDEnum.ProgramExecutionTask), ProgramExecutionTask)
        task.ExecutionTarget = "/bin/sh"
        ' The step writes $X, then sleeps 30 seconds, which keeps the run alive long enough to be
        ' seen as Running and then terminated.
        task.CommandLineParameters = "-c ""echo $X > " & output & "; sleep 30"""
        Dim jobStep As JobStep = CType(Scheduler.CreateObject(ClassIDEnum.JobStep), JobStep)
        jobStep.Task = task
        job.Steps.Add(jobStep)
        job.Save()
        Using options As New dlgExecutionOptions(connection.Context, job), host As New Form, history As New JobHistoryList, log As New MessageLogList
            options.Show()
            options.variableGrid.Rows.Add("X", "hello", True)
            options.btnOK.PerformClick()
            ' ExecutionOptions holds what the options dialog built on OK, including the variable
            ' X=hello.
            job.ExecuteJob(options.ExecutionOptions)
            ' Once "hello" is in the file, the run has started and has received the variable.
            WaitFor(Function() File.ReadAllText(output).Trim() = "hello")
            host.Controls.AddRange({history, log})
            host.Show()
            history.Initialize(connection.Context, "Test")
            history.ShowList(job)
            ' The status is the third column, SubItems(2).
            Assert.Equal("Running", history.historyList.Items(0).SubItems(2).Text)
            history.historyList.Items(0).Selected = True
            ' Terminate asks for confirmation, which is answered with OK.
            Answering(AddressOf history.mnuTerminate.PerformClick, Function(f) Answer(f, Nothing))
            ' The list is refreshed on each poll until the run shows as Aborted.
            WaitFor(Function()
                        history.ShowList(job)
                        Return history.historyList.Items(0).SubItems(2).Text = "Aborted"
                    End Function)
            ' Override and acknowledge act on the selected run without a dialog.
            history.mnuOverrideToFailed.PerformClick()
            history.mnuAcknowledgeFailure.PerformClick()
            Dim details As String() = Nothing
            ' The details dialog's list is read (its second column) and the dialog is closed with
            ' its "Close" button.
            Answering(AddressOf history.mnuDetails.PerformClick,
                      Function(f) Answer(f, Sub() details = Find(Of ListView)(f).Single().Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray(), "Close"))
            Assert.Contains("Manually Failed", details)
            Assert.True(CType(job.GetExecutionHistory(0, 0)(0), ExecutionHistoryItem).StatusAcknowledged)

            log.Initialize(connection.Context, "Test")
            log.ShowList(job)
            ' The first event in the message log whose ev.IsAlert is set is the one acknowledged.
            Dim alert As ListViewItem = log.lvJobEvents.Items.Cast(Of ListViewJobEventItem)().First(Function(i) i.ev.IsAlert)
            alert.Selected = True
            log.mnuAcknowledge.PerformClick()
            Answering(AddressOf log.mnuEventDetails.PerformClick, Function(f) TypeOf f Is dlgEventDetail AndAlso Answer(f, Nothing, "Close"))
            ' GetData returns the store's contents as text, and the acknowledged event is written
            ' there with Acknowledged="True".
            Assert.Contains(" Acknowledged=""True""", Scheduler.GetData("", ""))
        End Using
        ' The clear history dialog is confirmed with OK.
        Answering(Sub() Call New ADTConsole.dlgClearJobHistory(job, connection.Context).ShowDialog(), Function(f) Answer(f, Nothing))
        Dim found As Integer
        job.GetExecutionHistory(0, found)
        Assert.Equal(0, found)
        Assert.Empty(messages)
        File.Delete(output)
    End Sub

    ' A job condition's rule, picked in its dialog, is the one saved, described and shown again on reopening.
    <Fact>
    Public Sub AJobConditionKeepsTheRulePicked()
        Dim target As Job = NewJob("Target", Nothing), job As Job = NewJob("Waiting", Nothing)
        Dim condition As JobCondition = CType(Scheduler.CreateObject(ClassIDEnum.JobCondition), JobCondition)
        Answering(
            Sub()
                Using dialog As New dlgJobCondition(connection.Context, job, condition)
                    dialog.Show()
                    ' Rule index 2 is saved as JobConditionJobMustHaveRun and described as "has
                    ' succeeded".
                    dialog.rule.SelectedIndex = 2
                    dialog.JobSelector.SelectedJobOID = target.OID
                    dialog.btnOK.PerformClick()
                End Using
                ' A second dialog on the same condition object shows index 2 again, so the dialog
                ' both writes the rule into the object and reads it back.
                Using dialog As New dlgJobCondition(connection.Context, job, condition)
                    dialog.Show()
                    Assert.Equal(2, dialog.rule.SelectedIndex)
                End Using
            End Sub)
        Assert.Equal(JobConditionTypeEnum.JobConditionJobMustHaveRun, condition.ConditionType)
        Assert.Equal("Job Target has succeeded", condition.GetDescription())
        Assert.Empty(messages)
    End Sub

    ' Run with "Ignore job conditions": the job's own condition, which is not met, is not checked, and the run succeeds.
    <Fact>
    Public Sub IgnoreJobConditionsRunsAJobWhoseConditionIsNotMet()
        Dim job As Job = NewJob("Conditional", Nothing)
        ' The FileCondition is added without settings; the run is still expected to succeed.
        job.Conditions.Add(Scheduler.CreateObject(ClassIDEnum.FileCondition))
        job.Save()
        Using options As New dlgExecutionOptions(connection.Context, job)
            options.Show()
            options.ignoreJobConditions.Checked = True
            options.btnOK.PerformClick()
            job.ExecuteJob(options.ExecutionOptions)
        End Using
        ' The execution count is polled until it reaches 1, and then the final status is read.
        WaitFor(Function() job.GetStatus(True).TotalExecutions = 1)
        Assert.Equal(JobStatusEnum.ADT_STATUS_SUCCESS, job.GetStatus(True).Status)
    End Sub

    ' Force Execution on a run that waits for its script condition (run by adtexec) lets the run go on.
    <Fact>
    Public Sub ForceExecutionReleasesARunWaitingForItsCondition()
        Dim job As Job = CType(Scheduler.CreateObject(ClassIDEnum.Job), Job)
        job.Name = "Waiting"
        Dim condition As ScriptCondition = CType(Scheduler.CreateObject(ClassIDEnum.ScriptCondition), ScriptCondition)
        condition.Script = CType(Scheduler.CreateObject(ClassIDEnum.Script), Script)
        condition.Script.ScriptLanguage = "C#"
        ' The script returns False, so the condition is never met and the run keeps waiting.
        condition.Script.ScriptBody = "public class UserScript : RenroTia.adTempus.ScriptEngine.UserScriptBase { public override object Run() { return false; } }"
        condition.WaitLimit = -1
        job.Conditions.Add(condition)
        job.Save()
        ' adtexec runs the job with /wait and conditions honoured, so it blocks until the run can
        ' go on.
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adtexec.exe") & """ Waiting /wait /ignorejobconditions no") With {.UseShellExecute = False}
        Using adtexec As Process = Process.Start(info), host As New Form, history As New JobHistoryList
            host.Controls.Add(history)
            host.Show()
            history.Initialize(connection.Context, "Test")
            ' The history is polled until its single entry is a run that is waiting.
            WaitFor(Function()
                        history.ShowList(job)
                        Return history.historyList.Items.Count = 1 AndAlso CType(history.historyList.Items(0), ListViewJobHistoryItem).instance.IsWaiting
                    End Function)
            history.historyList.Items(0).Selected = True
            ' Force Execution lets the waiting run go on, so adtexec must finish with code 0
            ' within 20 seconds.
            history.mnuForceExecution.PerformClick()
            Assert.True(adtexec.WaitForExit(20000))
            Assert.Equal(0, adtexec.ExitCode)
        End Using
    End Sub

    ' The rules under Delete, Move and Duplicate Group: a job that another job's condition and response name is
    ' deleted only after the reference check removes both (Cancel keeps them); moving a group's jobs takes its
    ' subgroups' too; a duplicated group holds copies of the group's jobs.
    <Fact>
    Public Sub ReferencesAreRemovedBeforeADeleteAndGroupsMoveAndCopyTheirJobs()
        Dim source As JobGroup = NewGroup("Source", Nothing), inner As JobGroup = NewGroup("Inner", source), target As JobGroup = NewGroup("Target", Nothing)
        Dim named As Job = NewJob("Named", source), naming As Job = NewJob("Naming", inner)
        Dim condition As JobCondition = CType(Scheduler.CreateObject(ClassIDEnum.JobCondition), JobCondition)
        ' Both the condition and the control action name the job "Named", so both count as
        ' references to it.
        condition.TargetJobOID = named.OID
        naming.Conditions.Add(condition)
        Dim response As Response = CType(Scheduler.CreateObject(ClassIDEnum.Response), Response)
        Dim action As JobControlAction = CType(Scheduler.CreateObject(ClassIDEnum.JobControlAction), JobControlAction)
        action.TargetJobOID = named.OID
        response.actions.Add(action)
        naming.Responses.Add(response)
        naming.Save()

        Dim results As New List(Of DialogResult)
        ' In the first pass the reference dialog is cancelled, which keeps both references; in the
        ' second, OK removes them.
        For Each button As String In {"Cancel", "OK"}
            Answering(Sub() results.Add(ObjectEditor.ResolveObjectReferences(connection.Context, named, Nothing)), Function(f) Answer(f, Nothing, button))
        Next
        Assert.Equal(New DialogResult() {DialogResult.Cancel, DialogResult.OK}, results.ToArray())
        ' The condition is gone; the response itself stays, with no actions left.
        Dim reread As Job = CType(New RenroTia.adTempus.Client.Application().Connect("", "").GetObject(naming.OID), Job)
        Assert.Equal(0, reread.Conditions.Count)
        Assert.Equal(0, reread.Responses(0).actions.Count)

        ' Moving Source's jobs also moves Naming out of Inner into Target; afterwards Source still
        ' has its one subgroup, Inner.
        Assert.True(MiscUtils.MoveJobsToGroup(source, target, New ADErrors))
        Assert.Equal({"Named", "Naming"}, target.Jobs.Cast(Of Job)().Select(Function(j) j.Name).OrderBy(Function(n) n))
        Assert.Equal(1, source.Groups.Count)

        Answering(Sub() Call New ADTConsole.dlgCopyGroup(connection.Context, target).ShowDialog(),
            Function(f) Answer(f,
                Sub()
                    With CType(f, ADTConsole.dlgCopyGroup)
                        .newGroupName.Text = "Copy"
                        ' With the prefix option, each copy's name is the new group name plus the
                        ' original name, as in "Copy Named".
                        .cbPrefixNames.Checked = True
                        .btnCopy.PerformClick()
                        ' The copy runs after the button press; OK becomes enabled when it is
                        ' done, and Answer then presses OK.
                        WaitFor(Function() .btnOK.Enabled)
                    End With
                End Sub))
        ' The copy is created beside Target, under Target's parent group.
        Dim copy As JobGroup = target.ParentGroup.Groups.Cast(Of JobGroup)().Single(Function(g) g.Name = "Copy")
        Assert.Equal({"Copy Named", "Copy Naming"}, copy.Jobs.Cast(Of Job)().Select(Function(j) j.Name).OrderBy(Function(n) n))
        Assert.Empty(messages)
    End Sub

    ' The console started through its Main, its tree's menus used on the node the user right-clicks (another node
    ' being selected): New Group on the root "Jobs" node, Hold all jobs in a group, a job dragged onto a group; and a
    ' queue's Delete, whose jobs are deleted (Yes: one kept by its reference check keeps the queue) or moved to the
    ' default queue (No).
    <Fact>
    Public Sub TreeMenusActOnTheNodeRightClickedAndAQueueGoesWithItsJobs()
        ' The console's registry key is moved aside here and moved back after the console closes,
        ' so the test starts from no saved console settings.
        Const ConsoleKey As String = "Software\RenroTia\adTempus\3.0\Console", AsideKey As String = ConsoleKey & " (set aside by the job tests)"
        ' XDG_CONFIG_HOME points at a new temp folder while the console runs, and is restored and
        ' deleted afterwards.
        Dim configHome As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()), configHomeBefore As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        ConsoleTests.MoveKey(ConsoleKey, AsideKey)
        Dim team As JobGroup = NewGroup("Team", Nothing)
        Dim teamJob As Job = NewJob("In team", team), rootJob As Job = NewJob("At root", Nothing)
        Dim queue As JobQueue = CType(Scheduler.CreateObject(ClassIDEnum.JobQueue), JobQueue)
        queue.Name = "Night"
        queue.Save()
        ' Kept and Gone both join the Night queue; rootJob's condition names Kept, so Kept has a
        ' reference to check when the queue's jobs are deleted.
        Dim kept As Job = NewJob("Kept", Nothing), gone As Job = NewJob("Gone", Nothing)
        For Each queued As Job In {kept, gone}
            queued.JobQueue = queue
            queued.Save()
        Next
        Dim condition As JobCondition = CType(Scheduler.CreateObject(ClassIDEnum.JobCondition), JobCondition)
        condition.TargetJobOID = kept.OID
        rootJob.Conditions.Add(condition)
        rootJob.Save()

        Dim server As ServerNode = Nothing
        ' node finds a child by its text; First throws when no child has that text.
        Dim node As Func(Of TreeNode, String, TreeNode) = Function(parent, text) parent.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = text)
        ' The user right-clicks the node (with another one selected), which the tree's MouseUp names as the menu's
        ' source, and picks the menu item.
        Dim use As Func(Of TreeNode, MenuItem, Boolean) =
            Function(target, item)
                Dim tree As TreeView = ADTConsole.TheConsole.consoleTree
                ' "Queues" is selected so that the menu has to act on the right-clicked node and
                ' not on the selected one.
                tree.SelectedNode = node(server, "Queues")
                ' The private field is set by reflection, the way the tree's MouseUp sets it.
                GetType(MainConsoleTree).GetField("_ContextMenuSource", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(tree, target)
                ' The click is posted, so the step returns first and Drive can answer the dialogs
                ' it opens.
                tree.BeginInvoke(New Action(AddressOf item.PerformClick))
                Return True
            End Function
        Dim console As ADTConsole.dlgConsole = Nothing
        ' The console's Main and its message loop run on a thread of their own, and Drive runs on
        ' that thread with them.
        Dim thread As New Threading.Thread(
            Sub()
                Drive(Sub() ADTConsole.main.Main(New String() {}),
                    New Func(Of Boolean)() {
                        Function()
                            console = ADTConsole.TheConsole
                            ' Connect Server opens dlgServerConnection, which the first answer
                            ' accepts with OK.
                            console.BeginInvoke(New Action(AddressOf console.mnuConnectServer.PerformClick))
                            Return True
                        End Function,
                        Function()
                            ' Until the server node has more than two children, the step returns
                            ' False and is tried again on a later tick.
                            server = CType(console.consoleTree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) TypeOf n Is ServerNode AndAlso n.Nodes.Count > 2), ServerNode)
                            If server Is Nothing Then Return False
                            node(server, "Jobs").Expand()
                            node(server, "Queues").Expand()
                            Return use(node(server, "Jobs"), console.cmNewRootGroup)
                        End Function,
                        Function() use(node(node(server, "Jobs"), "Team"), console.cmHoldAllInGroup),
                        Function()
                            Dim data As New ObjectDragData(server.Server)
                            data.Objects.Add(server.Server.Scheduler.GetObject(rootJob.OID))
                            ' The drop point is 2 pixels inside the "Team" node, in screen
                            ' coordinates.
                            Dim target As Drawing.Point = console.consoleTree.PointToScreen(node(node(server, "Jobs"), "Team").Bounds.Location + New Drawing.Size(2, 2))
                            ' OnDragDrop is invoked by reflection with the job wrapped in
                            ' ObjectDragData, as a drop of rootJob onto "Team".
                            GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(console.consoleTree,
                                {New DragEventArgs(New DataObject(data), 0, target.X, target.Y, DragDropEffects.Move, DragDropEffects.Move)})
                            ' The first Delete is answered Yes; Kept's reference dialog is
                            ' cancelled, so Kept stays, the queue stays with it, and "Job "Kept"
                            ' was not deleted." is recorded. The second Delete is answered No,
                            ' which moves Kept to the default queue.
                            Return use(node(node(server, "Queues"), "Night"), console.cmDeleteQueue)
                        End Function,
                        Function() use(node(node(server, "Queues"), "Night"), console.cmDeleteQueue),
                        Function()
                            ' Closing the console ends Main's message loop, so Drive's body
                            ' returns and the thread ends.
                            console.Close()
                            Return True
                        End Function},
                    Function(f) TypeOf f Is dlgServerConnection AndAlso Answer(f, Nothing),
                    Function(f) TypeOf f Is dlgJobGroup AndAlso Answer(f, Sub() CType(f, dlgJobGroup).groupName.Text = "Night shift"),
                    Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Answer(f, Nothing),
                    Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Answer(f, Nothing, "Yes"),
                    Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Answer(f, Nothing),
                    Function(f) TypeOf f Is dlgViewObjectReferences AndAlso Answer(f, Nothing, "Cancel"),
                    Function(f) f.GetType().Name = "MessageBoxForm" AndAlso Answer(f, Nothing, "No"))
            End Sub)
        ' WinForms dialogs and drag and drop need a single-threaded apartment.
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        ' The static console reference is cleared so that later tests do not find this closed
        ' console.
        ADTConsole.TheConsole = Nothing
        ' The key the console wrote is removed before the set-aside key is moved back.
        Registry.CurrentUser.DeleteSubKeyTree(ConsoleKey, False)
        ConsoleTests.MoveKey(AsideKey, ConsoleKey)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHomeBefore)
        If Directory.Exists(configHome) Then Directory.Delete(configHome, True)

        ' The checks read the store through a new connection, after the console has closed.
        Dim now As Scheduler = New RenroTia.adTempus.Client.Application().Connect("", "")
        Assert.True(now.GetObjectsForClass(ClassIDEnum.JobGroup).Cast(Of JobGroup)().Single(Function(g) g.Name = "Night shift").ParentGroup.IsRootGroup)
        Dim team2 As Job = CType(now.GetObject(teamJob.OID), Job), moved As Job = CType(now.GetObject(rootJob.OID), Job)
        ' Hold all ran before the drag, so the job already in Team is held and the job dragged in
        ' afterwards is not.
        Assert.Equal({True, False}, {team2.Held, moved.Held})
        Assert.Equal(team.OID, moved.Group.OID)
        Assert.Equal("Default", CType(now.GetObject(kept.OID), Job).JobQueue.Name)
        ' The sum is 0 only when neither the Night queue nor the job Gone remains.
        Assert.Equal(0, now.GetObjectsForClass(ClassIDEnum.JobQueue).Cast(Of JobQueue)().Count(Function(q) q.Name = "Night") + now.GetObjectsForClass(ClassIDEnum.Job).Cast(Of Job)().Count(Function(j) j.Name = "Gone"))
        Assert.Contains("Job ""Kept"" was not deleted.", messages)
    End Sub

    Private Function NewGroup(name As String, parent As JobGroup) As JobGroup
        Dim group As JobGroup = CType(Scheduler.CreateObject(ClassIDEnum.JobGroup), JobGroup)
        group.Name = name
        ' With no parent given, ParentGroup is left as CreateObject set it; the "Night shift"
        ' check relies on the root group for this.
        If parent IsNot Nothing Then group.ParentGroup = parent
        group.Save()
        Return group
    End Function

    Private Function NewJob(name As String, group As JobGroup) As Job
        Dim job As Job = CType(Scheduler.CreateObject(ClassIDEnum.Job), Job)
        job.Name = name
        ' group may be Nothing; it is assigned as it is.
        job.Group = group
        job.Save()
        Return job
    End Function

    ''' <summary>
    ''' Polls every 200 ms for up to 20 seconds, pumping messages between tries, so that forms on
    ''' this thread keep working while it waits.
    ''' </summary>
    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        Dim started As Date = Date.Now
        Do Until condition()
            If Date.Now - started > TimeSpan.FromSeconds(20) Then Throw New TimeoutException()
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    ' Picks an item of a menu (ToolStripItem.PerformClick raises no ItemClicked under Mono).
    Private Shared Sub Choose(menu As ToolStrip, index As Integer)
        ' OnItemClicked is invoked by reflection with the item at index, so the menu's ItemClicked
        ' handlers run.
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(menu, {New ToolStripItemClickedEventArgs(menu.Items(index))})
    End Sub

    ' Does what the user does in a dialog (may be Nothing), then presses OK.
    Private Shared Function Answer(form As Form, fill As Action, Optional button As String = "OK") As Boolean
        fill?.Invoke()
        Press(form, button)
        Return True
    End Function
End Class
