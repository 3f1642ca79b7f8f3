' Shows a job's statistics. ShowJob hides the panel for Nothing; otherwise it loads the job's
' status into JobStatus and data-binds, so the markup reads that status and the two computed
' averages.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

Public Class JobStatistics
    Inherits System.Web.UI.UserControl

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

    End Sub

    Public Sub ShowJob(job As Job)
        If job Is Nothing Then
            statisticsPanel.Visible = False
            Exit Sub
        End If

        statisticsPanel.Visible = True

        JobStatus = job.GetStatus(True)

        Me.DataBind()

    End Sub

    Protected Property JobStatus As RenroTia.adTempus.Client.JobStatus

    Protected ReadOnly Property AverageExecutionTime As String
        Get
            If JobStatus.TotalExecutions <= 0 Then Return ""

            ' VB "/" divides as floating point and CInt rounds to even, so 10 seconds over 4 runs
            ' gives 2.5, shown as 2.
            Dim avgSeconds As Integer = CInt(JobStatus.TotalTime / JobStatus.TotalExecutions)

            Return DateTimeHandling.FormatSeconds(avgSeconds)
        End Get

    End Property

    Protected ReadOnly Property AverageProcessorTime As String
        Get
            If JobStatus.TotalExecutions <= 0 Then Return ""

            ' User plus kernel milliseconds are averaged per run; zero runs return an empty string
            ' before any division.
            Return DateTimeHandling.FormatTimespan(TimeSpan.FromMilliseconds((JobStatus.UserModeTime + JobStatus.KernelModeTime) / JobStatus.TotalExecutions))
        End Get

    End Property
End Class
