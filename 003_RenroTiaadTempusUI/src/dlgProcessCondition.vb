''' <summary>
''' A process condition of a job or step: a process (by name) that must be running, or must not
''' be, before the job runs, whether the condition stays met once met, and how long to wait for
''' it. OK writes the fields back and validates the condition; any other close reverts it.
''' </summary>
Public Class dlgProcessCondition
    Inherits System.Windows.Forms.Form

    Protected Connection As UIShared.ClientContext
    Protected job As IJob
    Protected condition As ProcessCondition
    ''' <summary>
    ''' Load reads this flag, so it must be set before ShowDialog. When it is True only OK is
    ''' disabled.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob, ByVal c As ProcessCondition)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
        condition = c
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgProcessCondition_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            processName.Text = condition.ProcessName
            ' ConditionType 1 means the process must be running, 2 that it must not be.
            mustNotBeRunning.Checked = (condition.ConditionType = 2)
            ' The two radio buttons are set as complements, so exactly one is checked. Any
            ' ConditionType other than 2 therefore loads as "must be running".
            mustBeRunning.Checked = Not mustNotBeRunning.Checked
            ' Only the StaysTriggered bit of options is read here and passed to SetFlag on OK.
            staysTriggered.Checked = utils.TestFlag(condition.options, JobConditionOptionEnum.JobCondition_StaysTriggered)
            ConditionWaitSelector1.WaitLimit = condition.WaitLimit
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If processName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter the name of the process.", Me)
                Exit Sub
            End If
            condition.ProcessName = processName.Text.Trim
            ' On OK the type is always stored as 1 or 2 from the radio choice. A loaded value
            ' other than 1 or 2 becomes 1 if "must be running" is left checked.
            condition.ConditionType = If(mustNotBeRunning.Checked, 2, 1)
            utils.SetFlag(condition.options, JobConditionOptionEnum.JobCondition_StaysTriggered, staysTriggered.Checked)
            condition.WaitLimit = ConditionWaitSelector1.WaitLimit
            ' When validation does not return OK, the dialog stays open with all fields already
            ' written into the condition.
            If Validation.ValidateObject(condition) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgProcessCondition_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' There is no IsNew check here, unlike the recipient, group and agent dialogs. A
            ' changed condition is reverted on any close other than OK, whether it is new or not.
            ' Exceptions from Revert are caught and ignored.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso condition.IsDirty Then condition.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents processName As TextBox
    Friend WithEvents mustBeRunning As RadioButton
    Friend WithEvents mustNotBeRunning As RadioButton
    Friend WithEvents staysTriggered As CheckBox
    Friend WithEvents ConditionWaitSelector1 As ConditionWaitSelector
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        processName = New TextBox
        mustBeRunning = New RadioButton
        mustNotBeRunning = New RadioButton
        staysTriggered = New CheckBox
        ConditionWaitSelector1 = New ConditionWaitSelector
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgProcessCondition"
        mustBeRunning.Text = "The process must be running"
        mustNotBeRunning.Text = "The process must not be running"
        staysTriggered.Text = "Once met, the condition stays met"
        For Each c As Control In New Control() {mustBeRunning, mustNotBeRunning, staysTriggered}
            c.Width = 300
        Next
        Dim rule As New FlowLayoutPanel
        rule.FlowDirection = FlowDirection.TopDown
        rule.AutoSize = True
        rule.Controls.AddRange(New Control() {mustBeRunning, mustNotBeRunning})
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Process Condition", New Size(440, 260), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Process name:", processName)
        DialogLayout.AddField(t, "Rule:", rule)
        DialogLayout.AddField(t, "", staysTriggered)
        DialogLayout.AddField(t, "Wait:", ConditionWaitSelector1)
    End Sub

End Class
