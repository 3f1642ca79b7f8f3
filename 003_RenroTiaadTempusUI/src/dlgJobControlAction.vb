''' <summary>
''' A job control action of a response: what it does (run, hold, release, enable or disable another
''' job, or act on this job or step) and, where it needs one, the target job or step. The actions
''' offered depend on whether the response belongs to the job or to a step. OK writes the fields
''' back and validates the action; any other close reverts it.
''' </summary>
Public Class dlgJobControlAction
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the offered actions: JobStep adds the step-only actions after the job actions, so in
    ''' both cases "Start another job" sits at index 0.
    ''' </summary>
    Public Enum ResponseTypeEnum
        Job = 0
        JobStep = 1
    End Enum

    Protected Connection As UIShared.ClientContext
    Protected job As IJob
    Protected action As JobControlAction
    Protected responseType As ResponseTypeEnum
    ''' <summary>
    ''' Read only by Load to enable OK, so callers must set it before showing the form.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob, ByVal a As JobControlAction, ByVal type As ResponseTypeEnum)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
        action = a
        responseType = type
        DialogLayout.SetHelp(Me, HelpProvider1)
        ' The selector lists only jobs the user may view and leaves out this job, so an action on
        ' another job can never target the job that owns it.
        JobSelector1.Initialize(Connection, SecurityActionsEnum.View)
        JobSelector1.ExcludedJobs.Add(job.OID)
    End Sub

    ''' <summary>The actions that act on another job, which therefore need a target job.</summary>
    Private Shared Function NeedsTargetJob(ByVal t As JobControlActionsEnum) As Boolean
        ' This set decides both whether the job selector is enabled and whether OK requires and
        ' stores a target job. An action that acts on another job but is missing here would have
        ' its target cleared on OK.
        Select Case t
            Case JobControlActionsEnum.RunJob, JobControlActionsEnum.HoldJob, JobControlActionsEnum.UnholdJob, JobControlActionsEnum.ChainToJob, _
                 JobControlActionsEnum.jcEnableJob, JobControlActionsEnum.jcDisableJob, JobControlActionsEnum.jcUpdateJobCondition
                Return True
        End Select
        Return False
    End Function

    Private Sub dlgJobControlAction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            controlType.Items.Add(New ListData(JobControlActionsEnum.RunJob, "Start another job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.ChainToJob, "Chain to another job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.HoldJob, "Hold another job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.UnholdJob, "Release another job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.jcEnableJob, "Enable another job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.jcDisableJob, "Disable another job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.jcUpdateJobCondition, "Update job condition of another job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.jcRestartCurrentJob, "Restart this job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.jcFailJob, "Fail this job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.jcSucceedJob, "Succeed this job"))
            controlType.Items.Add(New ListData(JobControlActionsEnum.jcTerminateJob, "Terminate this job"))
            If responseType = ResponseTypeEnum.JobStep Then
                controlType.Items.Add(New ListData(JobControlActionsEnum.jcRepeatCurrentStep, "Repeat this step"))
                controlType.Items.Add(New ListData(JobControlActionsEnum.jcSkipToStep, "Skip to step"))
                controlType.Items.Add(New ListData(JobControlActionsEnum.jcFailStep, "Fail this step"))
                controlType.Items.Add(New ListData(JobControlActionsEnum.jcSucceedStep, "Succeed this step"))
                controlType.Items.Add(New ListData(JobControlActionsEnum.jcTerminateStep, "Terminate this step"))
            End If
            ' Each step is listed as "number. name", and the step whose OID matches the stored
            ' target is preselected. If none matches, no step is selected, and OK for "Skip to
            ' step" then asks for one.
            For Each st As IJobStep In job.Steps
                targetStep.Items.Add(New ListData(st, st.StepNumber & ". " & st.Name))
                If st.OID = action.TargetStepOID Then targetStep.SelectedIndex = targetStep.Items.Count - 1
            Next
            ' A stored action that is not offered, such as a step action on a job response, falls
            ' back to the first entry. A selection made here raises SelectedIndexChanged, which
            ' sets which target controls are enabled.
            If Not UI_Utilities.SelectComboboxEnumItem(controlType, action.ControlType) Then controlType.SelectedIndex = 0
            JobSelector1.SelectedJobOID = action.TargetJobOID
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub controlType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles controlType.SelectedIndexChanged
        ' The cast relies on an item being selected, which Load ensures through its fallback to
        ' index 0.
        Dim t As JobControlActionsEnum = CType(CType(controlType.SelectedItem, ListData).value, JobControlActionsEnum)
        JobSelector1.Enabled = NeedsTargetJob(t)
        targetStep.Enabled = (t = JobControlActionsEnum.jcSkipToStep)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim t As JobControlActionsEnum = CType(CType(controlType.SelectedItem, ListData).value, JobControlActionsEnum)
            action.ControlType = t
            action.targetComputer = ""
            ' A target job is required only for actions on another job; for the rest it is cleared
            ' so that no old target stays behind. For example, changing HoldJob to jcFailJob
            ' stores TargetJobOID as "".
            If NeedsTargetJob(t) Then
                If JobSelector1.SelectedJobOID.Length = 0 Then
                    ErrorHandling.ShowError("You must select a target job.", Me)
                    Exit Sub
                End If
                action.TargetJobOID = JobSelector1.SelectedJobOID
            Else
                action.TargetJobOID = ""
            End If
            If t = JobControlActionsEnum.jcSkipToStep Then
                If targetStep.SelectedItem Is Nothing Then
                    ErrorHandling.ShowError("You must select the step to skip to.", Me)
                    Exit Sub
                End If
                ' The step is stored by the OID of the selected IJobStep, not by its number.
                action.TargetStepOID = CType(CType(targetStep.SelectedItem, ListData).value, IJobStep).OID
            Else
                action.TargetStepOID = ""
            End If
            ' On failure the fields are already written to the action; a Cancel then reverts them.
            If Validation.ValidateObject(action) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgJobControlAction_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' This revert applies to any changed action, whether new or not, and its errors are
            ' swallowed so the close still goes ahead.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso action.IsDirty Then action.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents controlType As ComboBox
    Friend WithEvents JobSelector1 As JobSelector
    Friend WithEvents targetStep As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        controlType = New ComboBox
        JobSelector1 = New JobSelector
        targetStep = New ComboBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgJobControlAction"
        controlType.DropDownStyle = ComboBoxStyle.DropDownList
        targetStep.DropDownStyle = ComboBoxStyle.DropDownList
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Job Control Action", New Size(460, 190), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Action:", controlType)
        DialogLayout.AddField(t, "Target job:", JobSelector1)
        DialogLayout.AddField(t, "Target step:", targetStep)
    End Sub

End Class
