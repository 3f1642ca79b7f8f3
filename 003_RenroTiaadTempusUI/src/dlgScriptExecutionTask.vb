' Provides a dialog for editing a job step that runs a script, either one stored with the task or
' an external file, along with its success rules, run-time limit, responses, conditions and
' variables. The constructor binds the step, job and connection. Load copies the task's values
' into the controls, and OK writes them back and validates the task before closing. Closing
' without OK reverts a changed task, so edits made by a failed or cancelled save do not persist.
' The isInitialized flag stops the enable/disable handlers from running while the designer builds
' the controls.
Option Compare Text
Option Strict On
Option Explicit On

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

Public Class dlgScriptExecutionTask

    ''' <summary>
    ''' Stays False until the constructor has set the task fields, so CheckedChanged events raised
    ''' inside InitializeComponent do not reach EnableControls or EnableSuccessControls.
    ''' </summary>
    Private isInitialized As Boolean = False

    Protected Connection As ClientContext
    Protected task As ScriptExecutionTask
    Protected jobStep As IJobStep
    Protected job As IJob

    ''' <summary>
    ''' Callers set this after construction and before the form loads; Load then disables OK so
    ''' nothing can be saved.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal js As IJobStep, ByVal j As IJob, ByVal s As ClientContext)
        MyBase.New()

        InitializeComponent()

        jobStep = js
        ' The step's task must be a ScriptExecutionTask; DirectCast throws InvalidCastException
        ' for any other task type, so the dialog cannot be built for other steps.
        task = DirectCast(jobStep.Task, ScriptExecutionTask)
        Connection = s
        job = j
        isReadOnly = False

        ' Set only after every field is assigned, because the enable handlers read task-related
        ' controls once this is True.
        isInitialized = True

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName

        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        help.SetHelpForControlAndChildren(TabScript, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabOptions, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabConditions, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabResponses, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabVariables, HelpProvider1, Me)
    End Sub

    Private Sub dlgScriptExecutionTask_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' The comparison binds before Not, so this reads "result is not OK and the task is
            ' dirty". The task is reverted when the user cancels, or when OK applied values but
            ' validation then kept the dialog open and the user closed it another way. Exceptions
            ' from the revert are swallowed so the form still closes.
            If Not DialogResult = DialogResult.OK And task.IsDirty Then
                task.Revert()
            End If
        Catch se As Exception
        End Try
    End Sub

    Private Sub dlgScriptExecutionTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs before any values are filled, so a read-only dialog still shows the step but OK
        ' stays disabled.
        SetControlStyles(Me)
        If isReadOnly Then
            btnOK.Enabled = False
        End If

        'Read information about the selected script task from the server.
        Try
            ShowHourglass(Me, True)
            stepEnabled.Checked = jobStep.Enabled
            stepName.Text = jobStep.Name
            stepDescription.Text = jobStep.Description

            ' Responses and conditions are given the same connection, job and step so their later
            ' Save calls in btnOK_Click write to this step.
            responses.Init(Connection, job, jobStep, Me)
            responses.AddItems(jobStep.Responses)

            JobVariableList1.Initialize(Connection, jobStep, job)

            conditions.Init(Connection, job, jobStep, Me)

            scriptLanguage.Items.Add("VBScript")
            scriptLanguage.Items.Add("VB.NET")
            scriptLanguage.Items.Add("C#")
            scriptLanguage.Items.Add("JScript")

            ScriptSelector1.CodeTemplateID = "task"
            ScriptSelector1.Connection = Connection
            ' Lists the shared scripts, also for a new step.
            ScriptSelector1.Script = task.Script

            ' A non-Nothing Script means an internal script; otherwise the file name and language
            ' are shown. A language missing from the four built-in entries is appended so the
            ' combo box can display it.
            If Not task.Script Is Nothing Then
                internalScript.Checked = True
            Else
                externalScript.Checked = True
                scriptFileName.Text = task.ScriptFile
                If task.ScriptFileLanguage.Length > 0 AndAlso Not scriptLanguage.Items.Contains(task.ScriptFileLanguage) Then
                    scriptLanguage.Items.Add(task.ScriptFileLanguage)
                End If
                scriptLanguage.Text = task.ScriptFileLanguage
            End If

            If task.MaxRunTime > 0 Then
                cbLimitExecution.Checked = True
                ' MaxRunTime is stored in seconds and shown in minutes, for example 300 becomes 5.
                ' Both zero and the -1 written by OK fall into the else branch as "no limit".
                maxExecutionTime.Value = CDec(task.MaxRunTime) / 60
            Else
                cbLimitExecution.Checked = False
                maxExecutionTime.Value = 0
            End If

            ' Default comparison for tasks that do not test exit codes; it is replaced below only
            ' for TestExitCode.
            comparisonSelector.SelectedIndex = 0

            If task.SuccessCriterion = SuccessCriterionEnum.ReportStepFail Then
                scDefaultFail.Checked = True
            ElseIf task.SuccessCriterion = SuccessCriterionEnum.ReportStepSuccess Then
                scDefaultSucceed.Checked = True
            ElseIf task.SuccessCriterion = SuccessCriterionEnum.TestExitCode Then
                scTestExitCode.Checked = True
                comparisonSelector.SelectedIndex = task.ExitCodeCriterion
            End If

            exitCodeMin.Text = task.SuccessMinCode.ToString
            exitCodeMax.Text = task.SuccessMaxCode.ToString
        Catch se As Exception
            ' The hourglass is also cleared here so it is gone before the error message appears;
            ' Finally clears it again.
            ShowHourglass(Me, False)
            ShowError(se, Me)
        Finally
            ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Step and task properties are changed before validation. If validation fails, the
            ' dialog stays open with these values applied, and the Closing handler reverts them
            ' unless OK later succeeds.
            jobStep.Enabled = stepEnabled.Checked
            jobStep.Name = stepName.Text
            jobStep.Description = stepDescription.Text

            responses.SaveTo(jobStep.Responses)
            conditions.Save()

            If scTestExitCode.Checked Then
                task.SuccessCriterion = SuccessCriterionEnum.TestExitCode
                task.ExitCodeCriterion = CType(comparisonSelector.SelectedIndex, ExitCodeTestTypeEnum)
            ElseIf scDefaultSucceed.Checked Then
                task.SuccessCriterion = SuccessCriterionEnum.ReportStepSuccess
            ElseIf scDefaultFail.Checked Then
                task.SuccessCriterion = SuccessCriterionEnum.ReportStepFail
            End If
            task.SuccessMinCode = exitCodeMin.Value
            task.SuccessMaxCode = exitCodeMax.Value

            If cbLimitExecution.Checked Then
                ' Minutes are converted back to whole seconds, for example 2.5 minutes gives 150.
                ' Convert.ToInt32 rounds any fractional result.
                task.MaxRunTime = Convert.ToInt32(maxExecutionTime.Value * 60)
            Else
                task.MaxRunTime = -1
            End If

            ' Only one script source is kept: choosing internal clears the file and language, and
            ' choosing external clears the stored script.
            If internalScript.Checked Then
                task.ScriptFile = ""
                task.ScriptFileLanguage = ""
                task.Script = ScriptSelector1.Script()
            Else
                task.Script = Nothing
                task.ScriptFile = scriptFileName.Text
                task.ScriptFileLanguage = scriptLanguage.Text
            End If

            ' A non-OK validation result leaves the dialog open, so the user can correct the
            ' values.
            If Not task Is Nothing AndAlso Validation.ValidateObject(task) <> DialogResult.OK Then Exit Sub

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch se As Exception
            ShowError(se, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub selectTarget_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles selectTarget.Click
        ' A local connection can use the standard file dialog. A remote one browses the server's
        ' file system through the connection, because the script path is resolved where the task
        ' runs.
        If Connection.IsLocalComputer Then
            Dim selectDialog As New OpenFileDialog
            selectDialog.Filter = "Script Files (*.vbs; *.js)|*.vbs; *.js|All Files|*.*"
            selectDialog.FilterIndex = 1
            selectDialog.Title = "Select Execution Target"
            If selectDialog.ShowDialog(Me) = DialogResult.OK Then
                scriptFileName.Text = selectDialog.FileName
            End If
        Else
            Using fsel As New dlgRemoteFileBrowse(Connection)
                fsel.Filter = "Script Files (*.vbs; *.js)|*.vbs; *.js|All Files|*.*"
                fsel.FilterIndex = 1
                fsel.Title = "Select Execution Target"
                If fsel.ShowDialog(Me) = DialogResult.OK Then
                    scriptFileName.Text = fsel.FileName
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Every script-source control is disabled first, then only those matching the checked radio
    ''' button are re-enabled. Internal scripts force the run-time limit off, so saving one always
    ''' stores -1.
    ''' </summary>
    Private Sub EnableControls()
        If Not isInitialized Then Exit Sub
        ScriptSelector1.Enabled = False
        scriptFileName.Enabled = False
        selectTarget.Enabled = False
        scriptLanguage.Enabled = False
        If internalScript.Checked Then
            ScriptSelector1.Enabled = True
            ' Clearing this checkbox raises its CheckedChanged event, which calls this method
            ' again; the second pass finds the limit already off.
            cbLimitExecution.Checked = False
            cbLimitExecution.Enabled = False
        ElseIf externalScript.Checked Then
            scriptFileName.Enabled = True
            selectTarget.Enabled = True
            scriptLanguage.Enabled = True
            cbLimitExecution.Enabled = True
        End If
        ' Evaluated last so it reflects any change made to the checkbox above.
        maxExecutionTime.Enabled = cbLimitExecution.Checked
    End Sub

    Private Sub internalScript_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles internalScript.CheckedChanged
        EnableControls()
    End Sub

    Private Sub externalScript_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles externalScript.CheckedChanged
        EnableControls()
    End Sub

    Private Sub scTestExitCode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scTestExitCode.CheckedChanged
        EnableSuccessControls()
    End Sub

    ''' <summary>
    ''' Exit-code fields are enabled only when the exit-code test is selected. Indices 0 to 6 use
    ''' the minimum field, index 6 alone also uses the maximum, and higher indices use neither.
    ''' </summary>
    Private Sub EnableSuccessControls()
        If Not isInitialized Then Exit Sub

        If scTestExitCode.Checked Then
            comparisonSelector.Enabled = True
            If comparisonSelector.SelectedIndex <= 6 Then
                exitCodeMin.Enabled = True
            Else
                exitCodeMin.Enabled = False
            End If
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
    End Sub

    Private Sub scResultEquals_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EnableSuccessControls()
    End Sub

    Private Sub scDefaultSucceed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scDefaultSucceed.CheckedChanged
        EnableSuccessControls()
    End Sub

    Private Sub scDefaultFail_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scDefaultFail.CheckedChanged
        EnableSuccessControls()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Help is chosen by the currently selected tab, matching the per-tab registration done in
        ' the constructor.
        help.ShowHelp(HelpProvider1, TabControl1.SelectedTab, Me)
    End Sub

    Private Sub comparisonSelector_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comparisonSelector.SelectedIndexChanged
        EnableSuccessControls()
    End Sub

    Private Sub cbLimitExecution_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLimitExecution.CheckedChanged
        ' The limit checkbox goes through EnableControls, because that method also decides whether
        ' the minutes field is enabled.
        EnableControls()
    End Sub

    Private Sub lnkScriptResult_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkScriptResult.LinkClicked
        ' Opens the help topic named ">ScriptResult" directly rather than the topic for a control.
        help.ShowHelp(">ScriptResult", Me, Nothing)
    End Sub
End Class
