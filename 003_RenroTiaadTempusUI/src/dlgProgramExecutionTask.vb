' A dialog that edits one job step whose task runs a program. The constructor stores the step, its
' job, its task and the connection. Load copies the step and task settings into the controls, and
' OK copies them back and validates the task. Closing reverts the task when the dialog ends
' without OK and the task has changes. Several handlers keep dependent controls enabled or
' disabled. When the connection is not to the local computer, the browse buttons use a remote
' browser instead of the standard dialogs.
Imports System.IO
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports Microsoft.Win32
Imports System.ComponentModel

Public Class dlgProgramExecutionTask
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' js supplies both the step and, through its Task property, the task edited here; j and s are
    ''' passed on to the responses, conditions and variable controls in Load.
    ''' </summary>
    Public Sub New(ByVal js As IJobStep, ByVal j As IJob, ByVal s As ClientContext)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        jobStep = js
        task = jobStep.Task
        Connection = s
        job = j
        ' Always False after construction, so a caller that wants a read-only dialog must set the
        ' public field before the form loads.
        isReadOnly = False

        ' For a remote connection, autocomplete is turned off on both path boxes, in line with the
        ' browse buttons, which switch to a remote browser for such connections.
        If Connection.IsLocalComputer = False Then
            startupDirectory.AutoCompleteMode = AutoCompleteMode.None
            target.AutoCompleteMode = AutoCompleteMode.None
        End If

        Help.SetHelpForControlAndChildren(Me, HelpProvider1)
        Help.SetHelpForControlAndChildren(TabGeneral, HelpProvider1, Me)
        Help.SetHelpForControlAndChildren(TabConditions, HelpProvider1, Me)
        Help.SetHelpForControlAndChildren(TabAdvanced, HelpProvider1, Me)
        Help.SetHelpForControlAndChildren(TabEnvironment, HelpProvider1, Me)
        Help.SetHelpForControlAndChildren(TabResponses, HelpProvider1, Me)
        ScriptSelector1.CodeTemplateID = "commandline"
    End Sub

    Protected Connection As ClientContext
    Protected task As ProgramExecutionTask
    Protected jobStep As IJobStep
    Protected job As IJob
    ''' <summary>
    ''' Load only uses this to disable OK; every other control stays editable, and Cancel still
    ''' reverts any edits.
    ''' </summary>
    Public isReadOnly As Boolean

    ''' <summary>
    ''' Each value is read from the step or task in turn; if one fails, the error is shown and the
    ''' remaining controls keep their designer defaults.
    ''' </summary>
    Private Sub dlgProgramExecutionTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            UI_Utilities.ShowHourglass(Me, True)

            If isReadOnly = True Then
                btnOK.Enabled = False
            End If
            stepEnabled.Checked = jobStep.Enabled
            stepName.Text = jobStep.Name
            stepDescription.Text = jobStep.Description
            responses.Init(Connection, job, jobStep, Me)
            responses.AddItems(jobStep.Responses)
            conditions.Init(Connection, job, jobStep, Me)
            JobVariableList1.Initialize(Connection, jobStep, job)
            target.Text = task.ExecutionTarget
            ScriptSelector1.Connection = Connection
            ScriptSelector1.Script = task.CommandLineScript
            ScriptSelector1.CreateShared = False
            successScript.Connection = Connection
            successScript.Script = task.SuccessRuleScript
            successScript.CreateShared = False
            ' A stored command-line script takes precedence: the plain parameter text is not
            ' loaded and the script selector is enabled instead.
            If task.CommandLineScript Is Nothing Then
                commandLineParameters.Text = task.CommandLineParameters
            Else
                useCommandlineScript.Checked = True
                ScriptSelector1.Enabled = True
            End If
            startupDirectory.Text = task.StartupDirectory
            skipIfAlreadyRunning.Checked = task.SkipIfAlreadyRunning
            windowMode.Items.Add("Hidden")
            windowMode.Items.Add("Normal")
            windowMode.Items.Add("Minimized")
            windowMode.Items.Add("Maximized")
            windowMode.Items.Add("Capture Console")
            ' The list order must match the task's window modes, which are one-based; for example,
            ' WindowMode 1 selects index 0, "Hidden". OK adds the 1 back.
            windowMode.SelectedIndex = task.WindowMode - 1
            executionPriority.Items.Add(New ListData(ProcessPriorityEnum.IdlePriorityClass, "Idle"))
            executionPriority.Items.Add(New ListData(ProcessPriorityEnum.BelowNormalPriorityClass, "Low"))
            executionPriority.Items.Add(New ListData(ProcessPriorityEnum.NormalPriorityClass, "Normal"))
            executionPriority.Items.Add(New ListData(ProcessPriorityEnum.AboveNormalPriorityClass, "Medium"))
            executionPriority.Items.Add(New ListData(ProcessPriorityEnum.HighPriorityClass, "High"))
            executionPriority.Items.Add(New ListData(ProcessPriorityEnum.RealtimePriorityClass, "Realtime (use with caution)"))
            ' Normal stays selected if no entry's value equals the task's priority; otherwise the
            ' loop selects the first matching entry.
            executionPriority.SelectedIndex = 2
            For i As Integer = 0 To executionPriority.Items.Count - 1
                If CInt(executionPriority(i).value) = task.Priority Then
                    executionPriority.SelectedIndex = i
                    Exit For
                End If
            Next
            If task.MaxRunTime > 0 Then
                limitRun.Checked = True
                ' The task stores the limit in seconds and the control shows minutes; 5400 seconds
                ' loads as 90. The decimal division keeps fractions, so 90 seconds becomes 1.5. A
                ' limit of 0 or less leaves the box unchecked.
                maxRunTime.Value = task.MaxRunTime / 60D
            End If
            maxRunTime.Enabled = limitRun.Checked
            ' WaitOptions is tested as flags; if both delay and input idle were set, delay wins.
            ' WaitLimit is loaded only for the delay option.
            If utils.TestFlag(task.WaitOptions, WaitForStartupOption.delay) = True Then
                waitDelay.Checked = True
                startupWaitSeconds.Value = task.WaitLimit
            ElseIf utils.TestFlag(task.WaitOptions, WaitForStartupOption.InputIdle) = True Then
                waitInputIdle.Checked = True
            Else
                waitNone.Checked = True
            End If

            comparisonSelector.SelectedIndex = 0 'init to less-than
            If task.SuccessCriterion = SuccessCriterionEnum.FailStep Then
                scDefaultFail.Checked = True
            ElseIf task.SuccessCriterion = SuccessCriterionEnum.SucceedStep Then
                scDefaultSucceed.Checked = True
            ElseIf task.SuccessCriterion = SuccessCriterionEnum.ExitCode Then
                scTestExitCode.Checked = True
                ' The selector index is the ExitCodeTestTypeEnum value itself, so the list order
                ' must match the enum; OK converts the index straight back.
                comparisonSelector.SelectedIndex = CInt(task.ExitCodeCriterion)
            ElseIf task.SuccessCriterion = SuccessCriterionEnum.Rule Then
                scScript.Checked = True
                successScript.Enabled = True
            End If
            ' The bounds are loaded whatever the criterion, so switching to an exit-code test
            ' later still shows the stored values.
            exitCodeMin.Value = task.SuccessMinCode
            exitCodeMax.Value = task.SuccessMaxCode
        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try

    End Sub

    ''' <summary>
    ''' Values go onto the task before validation, so a failed validation leaves them there; they
    ''' are undone only if the dialog later closes without OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            task.ExecutionTarget = target.Text
            ' Script and plain parameters are mutually exclusive on the task: whichever is not in
            ' use is cleared.
            If useCommandlineScript.Checked = True Then
                task.CommandLineParameters = ""
                task.CommandLineScript = ScriptSelector1.Script
            Else
                task.CommandLineParameters = commandLineParameters.Text
                task.CommandLineScript = Nothing
            End If
            task.StartupDirectory = startupDirectory.Text
            task.WindowMode = windowMode.SelectedIndex + 1
            task.Priority = CType(executionPriority.SelectedItem.value, ProcessPriorityEnum)
            If limitRun.Checked = True Then
                task.MaxRunTime = maxRunTime.Value * 60
            Else
                task.MaxRunTime = 0
            End If
            ' Only one wait option is expected to be checked, so one assignment wins. WaitLimit is
            ' written only for the delay option and otherwise keeps its earlier value.
            If waitDelay.Checked = True Then
                task.WaitOptions = WaitForStartupOption.delay
                task.WaitLimit = startupWaitSeconds.Value
            End If
            If waitInputIdle.Checked = True Then
                task.WaitOptions = WaitForStartupOption.InputIdle
            End If
            If waitNone.Checked = True Then
                task.WaitOptions = WaitForStartupOption.none
            End If
            task.SkipIfAlreadyRunning = skipIfAlreadyRunning.Checked
            jobStep.Enabled = stepEnabled.Checked
            jobStep.Name = stepName.Text
            jobStep.Description = stepDescription.Text
            ' Responses and conditions are saved before the success settings and before
            ' validation, so they are on the step even when validation keeps the dialog open.
            responses.SaveTo(jobStep.Responses)
            conditions.Save()
            If scTestExitCode.Checked = True Then
                task.SuccessCriterion = SuccessCriterionEnum.ExitCode
                task.ExitCodeCriterion = CType(comparisonSelector.SelectedIndex, ExitCodeTestTypeEnum)
            ElseIf scDefaultSucceed.Checked = True Then
                task.SuccessCriterion = SuccessCriterionEnum.SucceedStep
            ElseIf scDefaultFail.Checked = True Then
                task.SuccessCriterion = SuccessCriterionEnum.FailStep
            End If
            ' This test runs after the exit-code chain, so when the script option is checked the
            ' criterion becomes Rule; otherwise any stored rule script is removed.
            If scScript.Checked = True Then
                task.SuccessCriterion = SuccessCriterionEnum.Rule
                task.SuccessRuleScript = successScript.Script
            Else
                task.SuccessRuleScript = Nothing
            End If
            ' The bounds are written even when the exit code is not tested, so they survive a
            ' later switch back to an exit-code test.
            task.SuccessMinCode = exitCodeMin.Value
            task.SuccessMaxCode = exitCodeMax.Value
            ' validate here
            If task Is Nothing Then
            ElseIf Validation.ValidateObject(task) <> DialogResult.OK Then
                ' The dialog stays open with DialogResult unset, so the user can correct the task
                ' or cancel.
                Exit Sub
            End If

            ' DialogResult must be OK before Close; otherwise the Closing handler would revert
            ' what was just saved.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Runs for every close, including Cancel and the title-bar button. Any close without OK
    ''' reverts a dirty task, and errors are swallowed so closing is never blocked.
    ''' </summary>
    Private Sub dlgProgramExecutionTask_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If Me.DialogResult <> DialogResult.OK And task.IsDirty = True Then
                task.Revert()
            End If
        Catch ex As Exception
        End Try

    End Sub


    Private Sub scTestExitCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scTestExitCode.CheckedChanged
        EnableExitCodeControls()
    End Sub

    Private Sub scDefaultSucceed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scDefaultSucceed.CheckedChanged
        EnableExitCodeControls()
    End Sub

    Private Sub scDefaultFail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scDefaultFail.CheckedChanged
        EnableExitCodeControls()
    End Sub

    Private Sub comparisonSelector_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comparisonSelector.SelectedIndexChanged
        EnableExitCodeControls()
    End Sub

    ''' <summary>
    ''' Called by the exit-code criterion buttons and the comparison selector to enable only the
    ''' inputs that the chosen success rule uses.
    ''' </summary>
    Private Sub EnableExitCodeControls()
        If scTestExitCode.Checked = True Then
            comparisonSelector.Enabled = True
            exitCodeMin.Enabled = True
            ' The maximum bound is editable only while comparison index 6 is selected; every other
            ' comparison uses the minimum alone.
            If comparisonSelector.SelectedIndex = 6 Then
                exitCodeMax.Enabled = True
            Else
                exitCodeMax.Enabled = False
            End If
        Else
            comparisonSelector.Enabled = False
            exitCodeMin.Enabled = False
            exitCodeMax.Enabled = False
        End If
        ' The success script selector follows the script option every time this runs, alongside
        ' the exit-code controls.
        If scScript.Checked = True Then
            successScript.Enabled = True
        Else
            successScript.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Both browsers use the same filter and title. Local browsing shows this machine's files,
    ''' while remote browsing goes through the connection so the chosen path is valid on the server.
    ''' </summary>
    Private Sub selectTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectTarget.Click
        If Connection.IsLocalComputer = True Then
            Dim openFD As New OpenFileDialog
            openFD.Filter = "Executable Files (*.exe; *.cmd; *.bat; *.vbs)|*.exe; *.cmd; *.bat; *.vbs|All Files|*.*"
            openFD.FilterIndex = 1
            openFD.Title = "Select Execution Target"
            If openFD.ShowDialog(Me) = DialogResult.OK Then
                Me.target.Text = openFD.FileName
            End If
        Else
            ' The remote browser is disposed explicitly once a file is chosen or the browse is
            ' cancelled.
            Dim openFD As New dlgRemoteFileBrowse(Connection)
            openFD.Filter = "Executable Files (*.exe; *.cmd; *.bat; *.vbs)|*.exe; *.cmd; *.bat; *.vbs|All Files|*.*"
            openFD.FilterIndex = 1
            openFD.Title = "Select Execution Target"
            If openFD.ShowDialog(Me) = DialogResult.OK Then
                Me.target.Text = openFD.FileName
            End If
            openFD.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Picks the startup directory with a folder browser, local or remote as for the target.
    ''' </summary>
    Private Sub selectStartup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectStartup.Click
        If Connection.IsLocalComputer = True Then
            Dim browse As New FolderBrowserDialog
            If browse.ShowDialog(Me) = DialogResult.OK Then
                startupDirectory.Text = browse.SelectedPath
            End If
        Else
            Dim browse As New dlgRemoteFileBrowse(Connection)
            browse.BrowseMode = dlgRemoteFileBrowse.RemoteBrowseMode.Folder
            browse.Title = "Select Directory"
            If browse.ShowDialog(Me) = DialogResult.OK Then
                ' In folder mode the remote browser returns the chosen folder through FileName.
                startupDirectory.Text = browse.FileName
            End If
            browse.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Keeps exactly one of the plain parameter box and the script selector enabled, matching the
    ''' choice OK saves.
    ''' </summary>
    Private Sub useCommandlineScript_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useCommandlineScript.CheckedChanged
        If useCommandlineScript.Checked = True Then
            commandLineParameters.Enabled = False
            ScriptSelector1.Enabled = True
        Else
            commandLineParameters.Enabled = True
            ScriptSelector1.Enabled = False
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Help is shown for the selected tab, not for the focused control.
        Help.ShowHelp(HelpProvider1, TabControl1.SelectedTab, Me)
    End Sub

    Private Sub limitRun_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles limitRun.CheckedChanged
        maxRunTime.Enabled = limitRun.Checked
    End Sub

    ''' <summary>
    ''' The editor starts with the current parameter text, which is replaced only when the editor
    ''' returns OK.
    ''' </summary>
    Private Sub btnEditCommandLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditCommandLine.Click
        Dim dlg As New dlgEditCommandLine(commandLineParameters.Text)
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            commandLineParameters.Text = dlg.CommandLine
        End If
    End Sub
End Class
