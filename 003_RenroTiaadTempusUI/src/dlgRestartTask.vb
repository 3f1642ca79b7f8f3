' Edits a restart-computer job step in a dialog. The constructor stores the step, its task cast to
' RestartComputerTask, the job and the client context, and attaches help to the form and its tabs.
' Load copies the step's enabled state, name and description, plus the task's delay, two shutdown
' flags and warning message, into controls, and initializes the responses and conditions editors.
' OK writes those values back, saves responses and conditions, then validates the task and closes
' with DialogResult.OK only if validation passes. Closing reverts the task whenever the dialog
' ends without OK and the task reports changes.
Option Strict On
Imports RenroTia.adTempus.UIShared
Imports System.ComponentModel
Imports RenroTia.adTempus.Client

Partial Public Class dlgRestartTask

    Protected Connection As RenroTia.adTempus.UIShared.ClientContext
    Protected task As RestartComputerTask
    Protected jobStep As IJobStep
    Protected job As IJob
    Public isReadOnly As Boolean
    Public Sub New(ByVal js As IJobStep, ByVal j As IJob, ByVal s As RenroTia.adTempus.UIShared.ClientContext)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.jobStep = js
        ' DirectCast throws if the step's task is not a RestartComputerTask, so this dialog only
        ' works for such steps.
        Me.task = DirectCast(jobStep.Task, RestartComputerTask)
        Me.Connection = s
        Me.job = j
        Me.isReadOnly = False

        HelpProvider1.HelpNamespace = adTempus.UI.settings.GetSettings.HelpFileName
        adTempus.UI.help.SetHelpForControlAndChildren(Me, HelpProvider1)
        adTempus.UI.help.SetHelpForControlAndChildren(Me.TabOptions, HelpProvider1, Me)
        adTempus.UI.help.SetHelpForControlAndChildren(Me.TabConditions, HelpProvider1, Me)
        adTempus.UI.help.SetHelpForControlAndChildren(Me.TabResponses, HelpProvider1, Me)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub dlgRestartTask_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            adTempus.UI.UI_Utilities.ShowHourglass(Me, True)

            ' The constructor sets isReadOnly to False, so callers must set it after construction
            ' and before the form loads for OK to be disabled.
            If (Me.isReadOnly) Then
                Me.btnOK.Enabled = False
            End If

            Me.stepEnabled.Checked = Me.jobStep.Enabled
            Me.stepName.Text = Me.jobStep.Name
            Me.stepDescription.Text = Me.jobStep.Description

            Me.responses.Init(Me.Connection, Me.job, Me.jobStep, Me)
            Me.responses.AddItems(Me.jobStep.Responses)

            Me.conditions.Init(Me.Connection, Me.job, Me.jobStep, Me)

            Delay.Text = Me.task.Delay.ToString

            ' Each checkbox shows one bit of ShutdownOptions, tested independently through
            ' utils.TestFlag.
            roRestart.Checked = utils.TestFlag(Me.task.ShutdownOptions, RestartTaskOptionsFlags.RestartComputer)
            roForceAppsClosed.Checked = utils.TestFlag(Me.task.ShutdownOptions, RestartTaskOptionsFlags.ForceAppsClosed)

            warningMessage.Text = Me.task.WarningMessage
        Catch ex As Exception
            adTempus.UI.UI_Utilities.ShowHourglass(Me, False)
            adTempus.UI.ErrorHandling.ShowError(ex, Me)
        Finally
            adTempus.UI.UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Me.task.Delay = Convert.ToInt32(Me.delay.Value)
            ' Each checkbox state is written into its own flag of ShutdownOptions through
            ' utils.SetFlag.
            utils.SetFlag(Me.task.ShutdownOptions, RestartTaskOptionsFlags.RestartComputer, Me.roRestart.Checked)
            utils.SetFlag(Me.task.ShutdownOptions, RestartTaskOptionsFlags.ForceAppsClosed, Me.roForceAppsClosed.Checked)
            Me.task.WarningMessage = warningMessage.Text

            Me.jobStep.Enabled = stepEnabled.Checked
            Me.jobStep.Name = stepName.Text
            Me.jobStep.Description = stepDescription.Text
            Me.responses.SaveTo(Me.jobStep.Responses)
            Me.conditions.Save()

            ' validate inputs
            If Me.task Is Nothing = True Then
                ' skip
            ElseIf Validation.ValidateObject(Me.task) = DialogResult.OK = False Then
                ' On failed validation the method returns without setting DialogResult, so the
                ' dialog stays open while the values already written to the task and step remain.
                Return
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgRestartTask_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Cancel or the close box leaves DialogResult not OK, so pending task edits are
            ' reverted. Exceptions are swallowed so an error here does not stop the form closing.
            If Me.DialogResult = DialogResult.OK = False And Me.task.IsDirty = True Then
                Me.task.Revert()
            End If
        Catch ex As Exception
            ' doesn't matter
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Help is chosen for the currently selected tab.
        help.ShowHelp(Me.HelpProvider1, Me.TabControl1.SelectedTab, Me)
    End Sub

End Class
