' Dialog that collects runbook report options into a ReportGenerator owned by the caller: the
' selected jobs, a date range, listing organization and whether held jobs are included. Form_Load
' copies the generator's current settings into the controls and preselects its jobs, so reopening
' the dialog shows the previous choices. OK validates the input, writes the controls back into the
' same generator and closes with DialogResult OK. Cancel closes without touching the generator, so
' the caller should read the generator only after an OK result.
Option Compare Text

Imports RenroTia.adTempus.UI.RunbookReportProvider
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client
Imports RenroTia

Public Class RunbookReportParameters

''' <summary>
''' Shared with the caller. The dialog reads its defaults from this generator and writes its results
''' into it.
''' </summary>
Private generator As ReportGenerator
Private context As adTempus.UIShared.ClientContext

Public Sub New(ByVal aContext As adTempus.UIShared.ClientContext, _
               ByVal aGenerator As RunbookReportProvider.ReportGenerator)
  InitializeComponent()

  generator = aGenerator
  context = aContext
End Sub

Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
  Dim oc As ObjectCollection = jobList.GetSelectedJobs
  Dim j As IJob

  ' Both checks run before anything is written, so rejected input leaves the generator's earlier
  ' settings intact.
  If oc.Count = 0 Then
    ErrorHandling.ShowError("You must select at least one job.", Nothing)
    Return
  End If

  ' Equal dates are rejected as well. For example, a start and end of the same day and time fails,
  ' because the range must strictly increase.
  If startDateSelector.Value >= endDateSelector.Value Then
    ErrorHandling.ShowError("Invalid date range.", Nothing)
    Return
  End If

  ' A null list is created on first use. Otherwise the list is emptied, so the new selection
  ' replaces the earlier one instead of adding to it.
  If generator.SelectedJobs Is Nothing Then
    generator.SelectedJobs = New List(Of adTempus.Client.IJob)
  Else
    generator.SelectedJobs.Clear()
  End If

  For Each j In oc
    generator.SelectedJobs.Add(j)
  Next

  generator.StartDate = startDateSelector.Value
  generator.EndDate = endDateSelector.Value

  ' Only the by-date button maps to Date. Every other state falls to Job.
  If rbOrganizeByDate.Checked Then
    generator.ListingOrganization = ReportGenerator.ListingOrganizationEnum.Date
  Else
    generator.ListingOrganization = ReportGenerator.ListingOrganizationEnum.Job
  End If

  generator.IncludeHeldJobs = includeHeldJobs.Checked

  Me.DialogResult = System.Windows.Forms.DialogResult.OK
  Me.Close()
End Sub

Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
  Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
  Me.Close()
End Sub

Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
  jobList.SelectAllNodes(True)
End Sub

Private Sub btnSelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectNone.Click
  jobList.SelectAllNodes(False)
End Sub

Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

  startDateSelector.Value = generator.StartDate
  endDateSelector.Value = generator.EndDate

  ' The tree is loaded before the SelectJob calls at the end, which mark the generator's earlier
  ' jobs in it.
  jobList.Load(context, SecurityActionsEnum.ViewSummary)

  includeHeldJobs.Checked = generator.IncludeHeldJobs

  If generator.ListingOrganization = ReportGenerator.ListingOrganizationEnum.Date Then
    rbOrganizeByDate.Checked = True
  Else
    rbOrganizeByJob.Checked = True
  End If

  ' With no earlier selection, no jobs are preselected.
  If generator.SelectedJobs Is Nothing Then Return

  Dim job As IJob

  For Each job In generator.SelectedJobs
    jobList.SelectJob(job, True)
  Next
End Sub

Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
  help.ShowHelp(">Reports/ExecutionSchedule", Me, Nothing)
End Sub

End Class
