''' <summary>
''' A job queue's properties: name, enabled (a disabled queue holds its jobs), whether its jobs run
''' on the master server, and the jobs assigned to it. OK saves the queue; any other close
''' reverts it.
''' </summary>
Public Class dlgJobQueue
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private queue As JobQueue
    ''' <summary>
    ''' Read only in Load to enable OK, so callers set it before showing the form.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal q As JobQueue)
        MyBase.New()
        InitializeComponent()
        Connection = s
        queue = q
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgJobQueue_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            Text = If(queue.IsNew, "New Job Queue", "Job Queue Properties - " & queue.Name)
            queueName.Text = queue.Name
            queueEnabled.Checked = queue.Enabled
            runOnMaster.Checked = queue.RunOnMaster
            ' The job list is filled only for a saved queue, with each job's fully qualified name;
            ' it is for display and is never written back.
            If Not queue.IsNew Then
                For Each j As IJob In queue.Jobs
                    jobList.Items.Add(utils.FullyQualifiedJobName(j))
                Next
            End If
            ' OK stays enabled for a new queue, and for a saved queue only when the user has
            ' Modify rights and the form is not read-only.
            If isReadOnly OrElse Not (queue.IsNew OrElse queue.CanPerform(SecurityActionsEnum.Modify)) Then btnOK.Enabled = False
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' A blank or all-space name is rejected before any field is written, so the queue is
            ' left unchanged.
            If queueName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter a name for the queue.", Me)
                Exit Sub
            End If
            queue.Name = queueName.Text.Trim
            queue.Enabled = queueEnabled.Checked
            queue.RunOnMaster = runOnMaster.Checked
            ' A failed validation leaves the fields written but not saved, and the form stays
            ' open; a Cancel then reverts them.
            If Validation.ValidateObject(queue) <> DialogResult.OK Then Exit Sub
            queue.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgJobQueue_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Only a saved, changed queue is reverted; a new queue keeps its edits, and errors
            ' here are swallowed.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso queue.IsDirty AndAlso Not queue.IsNew Then queue.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents queueName As TextBox
    Friend WithEvents queueEnabled As CheckBox
    Friend WithEvents runOnMaster As CheckBox
    Friend WithEvents jobList As ListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        queueName = New TextBox
        queueEnabled = New CheckBox
        runOnMaster = New CheckBox
        jobList = New ListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgJobQueue"
        queueEnabled.Text = "Enabled (jobs in a disabled queue wait until it is enabled)"
        queueEnabled.AutoSize = True
        runOnMaster.Text = "Run the queue's jobs on the master server"
        runOnMaster.AutoSize = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Job Queue", New Size(420, 320), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Name:", queueName)
        DialogLayout.AddField(t, "", queueEnabled)
        DialogLayout.AddField(t, "", runOnMaster)
        DialogLayout.AddField(t, "Jobs:", jobList, 160)
    End Sub

End Class
