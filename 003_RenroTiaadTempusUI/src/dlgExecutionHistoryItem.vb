''' <summary>
''' The details of one run (execution instance) of a job: job, instance, status, start and end,
''' computer, last step and checkpoint. Shown only; nothing is changed.
''' </summary>
Public Class dlgExecutionHistoryItem
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    ''' <summary>
    ''' The run being shown. Load reads it, so it must be set before the form is displayed.
    ''' </summary>
    Private instance As ExecutionHistoryItem

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal item As ExecutionHistoryItem)
        MyBase.New()
        InitializeComponent()
        Connection = s
        instance = item
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgExecutionHistoryItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        ' One Try covers every row: if a property throws, for example because Job is Nothing, the
        ' rows added so far remain and the error is shown.
        Try
            ' The title uses the job's short name and the instance number, so a job named Backup
            ' on instance 12 gives "Job Execution - Backup #12". The Job row below carries the
            ' fully qualified name.
            Text = "Job Execution - " & instance.Job.Name & " #" & instance.instanceID
            AddDetail("Job", utils.FullyQualifiedJobName(instance.Job))
            AddDetail("Instance", CStr(instance.instanceID))
            AddDetail("Status", GetJobStatusDescription(instance.Status))
            AddDetail("Started", CStr(instance.ExecutionStart))
            AddDetail("Finished", CStr(instance.ExecutionFinish))
            AddDetail("Computer", instance.ComputerName)
            AddDetail("Last step", CStr(instance.LastStepNumber))
            AddDetail("Last checkpoint", instance.LastCheckpoint)
            ' The Boolean is shown as Yes or No rather than True or False.
            AddDetail("Status acknowledged", If(instance.StatusAcknowledged, "Yes", "No"))
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub AddDetail(ByVal caption As String, ByVal value As String)
        details.Items.Add(New ListViewItem(New String() {caption, value}))
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents details As ListView
    Friend WithEvents btnClose As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        details = New ListView
        btnClose = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgExecutionHistoryItem"
        details.View = View.Details
        details.FullRowSelect = True
        details.Columns.Add("", 140)
        details.Columns.Add("", 280)
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Job Execution", New Size(460, 300), Nothing, btnClose, btnHelp)
        btnClose.Text = "Close"
        DialogLayout.AddField(t, "", details, 250)
    End Sub

End Class
