''' <summary>
''' Picks the jobs for the Job Inventory report. OK fills SelectedJobs, the list the report's
''' generator hands in; jobs already in it come up checked.
''' </summary>
Public Class JobInventoryReportParameters
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by the caller before showing the dialog to preselect jobs. On OK it is cleared and
    ''' refilled in place, so a list passed in is the same object that comes back filled. Any other
    ''' close leaves it as it was.
    ''' </summary>
    Public SelectedJobs As List(Of IJob)

    Private context As UIShared.ClientContext
    ''' <summary>
    ''' With check boxes on, the jobs picked here are the checked nodes. SelectJob sets them and
    ''' GetSelectedJobs reads them.
    ''' </summary>
    Private WithEvents jobList As New JobTreeView With {.CheckBoxes = True}
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button
    Private WithEvents btnHelp As New Button
    Private WithEvents btnSelectAll As Button = DialogLayout.NewButton("Select &All")
    Private WithEvents btnSelectNone As Button = DialogLayout.NewButton("Select &None")

    Public Sub New(ByVal aContext As UIShared.ClientContext)
        MyBase.New()
        context = aContext
        ' Build adds the OK, Cancel and Help buttons and returns the table that the job tree is
        ' then added to, with no label and a height of 330.
        Dim table As TableLayoutPanel = DialogLayout.Build(Me, "Job Inventory Report", New Size(460, 420), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(table, "", DialogLayout.ListWithButtons(jobList, btnSelectAll, btnSelectNone), 330)
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The tree is filled first, with the jobs this context may view, because SelectJob can
        ' only check nodes that already exist.
        jobList.Load(context, SecurityActionsEnum.View)
        If SelectedJobs Is Nothing Then Exit Sub
        For Each j As IJob In SelectedJobs
            jobList.SelectJob(j, True)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sj As ObjectCollection = jobList.GetSelectedJobs
        ' With nothing checked the dialog stays open and SelectedJobs is untouched.
        If sj.Count = 0 Then
            ErrorHandling.ShowError("You must select at least one job", Me)
            Exit Sub
        End If
        If SelectedJobs Is Nothing Then SelectedJobs = New List(Of IJob)
        SelectedJobs.Clear()
        For Each j As IJob In sj
            SelectedJobs.Add(j)
        Next
        ' Setting DialogResult before Close makes ShowDialog return OK to the caller.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        jobList.SelectAllNodes(True)
    End Sub

    Private Sub btnSelectNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectNone.Click
        jobList.SelectAllNodes(False)
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(">Reports/JobInventory", Me, Nothing)
    End Sub
End Class
