' Edits one job condition that makes a job depend on another job's state. The constructor stores
' the connection, job and condition and sets up the two job pickers. Load starts an edit on the
' condition and copies its fields into the controls. OK copies them back, validates, and commits.
' Closing without an OK result rolls back any pending changes.
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client

Public Class dlgJobCondition

    Protected Connection As ClientContext
    Protected job As IJob
    Protected condition As JobCondition
    ''' <summary>
    ''' Load reads this flag to disable OK, so callers must set it after construction and before the
    ''' form is shown.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal s As ClientContext, ByVal j As IJob, ByVal a As JobCondition)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Connection = s
        job = j
        condition = a
        isReadOnly = False
        ' Each instance label carries a %1 placeholder that is replaced with the edited job's
        ' name.
        jciMostRecentSinceLastExecution.Text = jciMostRecentSinceLastExecution.Text.Replace("%1", j.Name)
        jciAnySinceLastExecution.Text = jciAnySinceLastExecution.Text.Replace("%1", j.Name)

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)

        JobSelector.Initialize(Connection, SecurityActionsEnum.ReadActions)
        ' The job being edited is excluded from both pickers, so it cannot be chosen as its own
        ' target.
        JobSelector.ExcludedJobs.Add(job.OID)
        remoteJobSelector.Initialize(Connection, SecurityActionsEnum.ReadActions)
        remoteJobSelector.ExcludedJobs.Add(job.OID)
    End Sub

    Private Sub dlgJobCondition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            UI_Utilities.ShowHourglass(Me, True)

            ' Opens the edit that btnOK_Click later commits or dlgJobCondition_Closing cancels.
            condition.BeginEdit()

            ' Item order is tied to the numeric ConditionType through index arithmetic. Load
            ' selects ConditionType - 1 and OK stores SelectedIndex + 1, so a stored 3 selects the
            ' third item, "Job must have succeeded".
            rule.Items.Add(New ListData(JobConditionTypeEnum.JobConditionJobMustBeRunning, "Job must be running"))
            rule.Items.Add(New ListData(JobConditionTypeEnum.JobConditionJobMustNotBeRunning, "Job must not be running"))
            rule.Items.Add(New ListData(JobConditionTypeEnum.JobConditionJobMustHaveRun, "Job must have succeeded"))
            rule.Items.Add(New ListData(JobConditionTypeEnum.JobConditionJobMustHaveFailed, "Job must have failed"))
            rule.Items.Add(New ListData(JobConditionTypeEnum.JobConditionJobMustHaveCompleted, "Job must have completed"))
            ' Moving from no selection to index 0 raises SelectedIndexChanged. This sets the
            ' instance group's state even when the stored type also maps to index 0 and the next
            ' assignment changes nothing.
            rule.SelectedIndex = 0
            rule.SelectedIndex = condition.ConditionType - 1

            jcoStaysTriggered.Checked = utils.TestFlag(condition.options, JobConditionOptionEnum.JobCondition_StaysTriggered)

            ' Any TargetInstance other than the two tested values falls through to the "most
            ' recent since last execution" button.
            If condition.TargetInstance = JobConditionInstanceEnum.JobConditionInstanceSinceExecution Then
                jciAnySinceLastExecution.Checked = True
            ElseIf condition.TargetInstance = JobConditionInstanceEnum.JobConditionInstanceMostRecent Then
                jciMostRecent.Checked = True
            Else
                jciMostRecentSinceLastExecution.Checked = True
            End If

            ConditionWaitSelector1.WaitLimit = condition.WaitLimit

            ' An empty targetComputer marks a local target. Otherwise the remote picker receives
            ' both the server name and the job OID.
            If condition.targetComputer.Length = 0 Then
                JobSelector.SelectedJobOID = condition.TargetJobOID
                localJob.Checked = True
            Else
                remoteJobSelector.SelectedServerName = condition.targetComputer
                remoteJobSelector.SelectedJobOID = condition.TargetJobOID
                remoteComputer.Checked = True
            End If
            If isReadOnly Then
                btnOK.Enabled = False
            End If
        Catch ex As Exception
            ' The wait cursor is cleared before the error box appears; Finally clears it again on
            ' every path.
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            condition.ConditionType = rule.SelectedIndex + 1
            utils.SetFlag(condition.options, JobConditionOptionEnum.JobCondition_StaysTriggered, jcoStaysTriggered.Checked)
            If remoteComputer.Checked Then
                ' Exiting here leaves the dialog open with the edit still in progress, so the user
                ' can pick a job and retry.
                If remoteJobSelector.SelectedJobOID.Length = 0 Then
                    ErrorHandling.ShowError("You must select a target job.", Me)
                    Exit Sub
                End If
                condition.targetComputer = remoteJobSelector.SelectedServerName
                condition.TargetJobOID = remoteJobSelector.SelectedJobOID
            Else
                If JobSelector.SelectedJobOID.Length = 0 Then
                    ErrorHandling.ShowError("You must select a target job.", Me)
                    Exit Sub
                End If
                ' Stores an empty string to mark the target as local, which is the same test Load
                ' uses when reading it back.
                condition.targetComputer = ""
                condition.TargetJobOID = JobSelector.SelectedJobOID
            End If

            If jciAnySinceLastExecution.Checked Then
                condition.TargetInstance = JobConditionInstanceEnum.JobConditionInstanceSinceExecution
            ElseIf jciMostRecent.Checked Then
                condition.TargetInstance = JobConditionInstanceEnum.JobConditionInstanceMostRecent
            Else
                condition.TargetInstance = JobConditionInstanceEnum.JobConditionInstanceMostRecentSinceExecution
            End If

            condition.WaitLimit = ConditionWaitSelector1.WaitLimit

            ' If validation does not return OK, the dialog stays open and nothing is committed.
            If Validation.ValidateObject(condition) <> DialogResult.OK Then
                Exit Sub
            End If

            condition.CommitEdit()

            ' Setting OK before Close stops dlgJobCondition_Closing from cancelling the committed
            ' edit.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub dlgJobCondition_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any close without an OK result rolls back changes made since BeginEdit, including
            ' Cancel and the window's close box. Exceptions are ignored so the form still closes.
            If Not DialogResult = System.Windows.Forms.DialogResult.OK And condition.IsDirty Then
                condition.CancelEdit()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Private Sub rule_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rule.SelectedIndexChanged
        ' Indexes 0 and 1 are the "must be running" and "must not be running" rules. The instance
        ' choice is enabled only for the three rules about a finished run.
        If rule.SelectedIndex <= 1 Then
            instanceGroup.Enabled = False
        Else
            instanceGroup.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables only the picker whose radio button is checked. It runs from both CheckedChanged
    ''' handlers because switching the radio pair raises an event on each button.
    ''' </summary>
    Private Sub JobEnabler()
        JobSelector.Enabled = localJob.Checked
        remoteJobSelector.Enabled = remoteComputer.Checked
    End Sub

    Private Sub localJob_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles localJob.CheckedChanged
        JobEnabler()
    End Sub

    Private Sub remoteComputer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles remoteComputer.CheckedChanged
        JobEnabler()
    End Sub

End Class
