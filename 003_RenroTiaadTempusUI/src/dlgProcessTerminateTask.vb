' Edits a job step whose task terminates a process. The constructor takes the step, job and client
' context, and these are shared with the responses and conditions controls. Load copies the step's
' enabled flag, name, description, responses, conditions and process name into the controls, and
' OK writes them back. Closing without OK reverts unsaved task changes.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

Public Class dlgProcessTerminateTask
    Inherits System.Windows.Forms.Form

    Protected Connection As ClientContext
    Protected task As TerminateProcessTask
    Protected jobStep As IJobStep
    Protected job As IJob
    ''' <summary>
    ''' This is read only in Load, so it must be set before the form is shown to disable OK.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal js As IJobStep, ByVal j As IJob, ByVal s As ClientContext)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        jobStep = js
        ' Assigning the step's task to a TerminateProcessTask field ties this dialog to steps that
        ' hold that task type.
        task = jobStep.Task
        Connection = s
        job = j
        Me.isReadOnly = False

        Me.HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, Me.HelpProvider1)
        help.SetHelpForControlAndChildren(TabOptions, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabConditions, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabResponses, Me.HelpProvider1, Me)
    End Sub

    Private Sub dlgProcessTerminateTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            UI_Utilities.ShowHourglass(Me, True)

            If Me.isReadOnly Then
                Me.btnOK.Enabled = False
            End If

            Me.stepEnabled.Checked = jobStep.Enabled
            Me.stepName.Text = jobStep.Name
            Me.stepDescription.Text = jobStep.Description
            ' Both controls get the same context, job and step before use, and responses also
            ' receive the step's current list.
            responses.Init(Connection, job, jobStep, Me)
            responses.AddItems(jobStep.Responses)
            conditions.Init(Connection, job, jobStep, Me)
            Me.processName.Text = task.ProcessName
        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            jobStep.Enabled = Me.stepEnabled.Checked
            jobStep.Name = Me.stepName.Text
            jobStep.Description = Me.stepDescription.Text

            Me.responses.SaveTo(jobStep.Responses)
            ' Conditions save through what they got in Init, while responses are copied into
            ' jobStep.Responses explicitly.
            Me.conditions.Save()
            If task IsNot Nothing Then task.ProcessName = Me.processName.Text

            ' With no task, validation is skipped. A failed validation leaves the dialog open with
            ' DialogResult not set to OK.
            If task Is Nothing Then
            ElseIf ValidateObject(task) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgProcessTerminateTask_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any close other than a validated OK discards unsaved task edits, and errors here are
            ' ignored so the form still closes.
            If Me.DialogResult <> Windows.Forms.DialogResult.OK And task.IsDirty Then task.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Help follows whichever tab is currently selected.
        help.ShowHelp(Me.HelpProvider1, TabControl1.SelectedTab, Me)
    End Sub
End Class
