' Implements a modal dialog that edits the settings held by a
' JobHistoryReportProvider.ReportGenerator in place. On load it copies the generator's dates,
' statuses, grouping and selected jobs into the controls. OK writes the controls back into the
' same generator object and closes with DialogResult.OK. Cancel closes without touching the
' generator, so its earlier values survive.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports CrystalDecisions.CrystalReports.Engine

Public Class JobHistoryReportParameters

    Public Sub New(ByVal aContext As ClientContext, ByVal aGenerator As JobHistoryReportProvider.ReportGenerator)
        MyBase.new()
        InitializeComponent()
        generator = aGenerator
        context = aContext
    End Sub

    Private generator As JobHistoryReportProvider.ReportGenerator
    Private context As ClientContext

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim j As IJob
        Dim sj As ObjectCollection = jobList.GetSelectedJobs
        ' The check runs before any generator field is written, so a rejected OK leaves the
        ' generator exactly as it was.
        If sj.Count = 0 Then
            ErrorHandling.ShowError("You must select at least one job", Nothing)
            Exit Sub
        End If
        If generator.SelectedJobs Is Nothing Then
            generator.SelectedJobs = New List(Of IJob)
        Else
            ' The existing list object is emptied and refilled rather than replaced.
            generator.SelectedJobs.Clear()
        End If
        For Each j In sj
            generator.SelectedJobs.Add(j)
        Next
        generator.IncludeStatuses = statusSelector.GetSelections
        generator.StartDate = startDateSelector.Value
        generator.EndDate = endDateSelector.Value
        ' The combo box index is stored directly as the enum value, so the combo items must follow
        ' the enum order (None, Status, StatusThenJob, Job, JobThenStatus). For example, index 2
        ' becomes StatusThenJob.
        generator.Grouping = groupSelector.SelectedIndex
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        jobList.SelectAllNodes(True)
    End Sub

    Private Sub btnSelectNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectNone.Click
        jobList.SelectAllNodes(False)
    End Sub

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        startDateSelector.Value = generator.StartDate
        endDateSelector.Value = generator.EndDate
        statusSelector.SetSelections(generator.IncludeStatuses)
        ' The tree must be loaded before the selection loop below, because SelectJob marks nodes
        ' that Load creates.
        jobList.Load(context, SecurityActionsEnum.View)
        ' This is the reverse of the index-to-enum mapping in OK_Button_Click.
        groupSelector.SelectedIndex = generator.Grouping
        Dim j As IJob
        For Each j In generator.SelectedJobs
            jobList.SelectJob(j, True)
        Next
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(">Reports/JobHistory", Me, Nothing)
    End Sub
End Class
