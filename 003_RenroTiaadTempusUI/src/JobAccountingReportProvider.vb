' Runs the job accounting report for the host through IReportProvider. CreateInstance returns a
' new ReportGenerator for each run, and that generator shares one Job History ReportGenerator
' between the parameter dialog and SetData. GatherParameters has to succeed before SetData is
' called, because the dialog fills in the jobs and dates that SetData reads. SetData builds an
' untyped DataSet in memory, hands it to the Crystal report and then adds the header parameters.
Option Compare Text

Imports RenroTia.adTempus.UIShared
Imports CrystalDecisions.CrystalReports.Engine

''' <summary>
''' Built-in report of the runs of selected jobs in a period: one row per run with its start,
''' finish, run time in seconds and status. The jobs and the period are chosen in the Job History
''' report's parameter dialog (its statuses, which no finished run has, are not used); the rows go
''' to the report as its data set.
''' </summary>
Public Class JobAccountingReportProvider
    Implements IReportProvider

    Public ReadOnly Property ReportDescription() As String Implements IReportProvider.ReportDescription
        Get
            Return "Shows the run times of selected jobs over a period."
        End Get
    End Property

    Public ReadOnly Property ReportID() As String Implements IReportProvider.ReportID
        Get
            Return "RenroTia.adTempus.Reports.JobAccounting"
        End Get
    End Property

    Public ReadOnly Property ReportTitle() As String Implements IReportProvider.ReportTitle
        Get
            Return "Job Accounting Report"
        End Get
    End Property

    Public Function CreateInstance(ByVal context As ClientContext) As IReportProviderInstance Implements IReportProvider.CreateInstance
        Return New ReportGenerator(context)
    End Function

    Private Class ReportGenerator
        Implements IReportProviderInstance

        Private Context As ClientContext
        ''' <summary>
        ''' Choices holds only the dialog's selections. SetData reads SelectedJobs, StartDate and
        ''' EndDate from it, so those are unset until GatherParameters has run.
        ''' </summary>
        Private Choices As JobHistoryReportProvider.ReportGenerator

        Public Sub New(ByVal aContext As ClientContext)
            Context = aContext
            Choices = New JobHistoryReportProvider.ReportGenerator(aContext)
        End Sub

        Public Function GatherParameters() As Boolean Implements IReportProviderInstance.GatherParameters
            Using f As New JobHistoryReportParameters(Context, Choices)
                f.Text = "Job Accounting Report"
                ' Any close other than OK returns False, and the Using block disposes the dialog
                ' either way.
                Return f.ShowDialog = DialogResult.OK
            End Using
        End Function

        Public ReadOnly Property ReportFilename() As String Implements IReportProviderInstance.ReportFilename
            Get
                Return "rptJobAccounting.rpt"
            End Get
        End Property

        Public ReadOnly Property ReportType() As IReportProviderInstance.ReportTypeEnum Implements IReportProviderInstance.ReportType
            Get
                Return IReportProviderInstance.ReportTypeEnum.UseDataSet
            End Get
        End Property

        Public Function SetData(ByVal report As ReportDocument) As Boolean Implements IReportProviderInstance.SetData
            Dim data As New DataSet("JobAccounting")
            Dim runs As DataTable = data.Tables.Add("Runs")
            runs.Columns.Add("JobName", GetType(String))
            runs.Columns.Add("InstanceID", GetType(Integer))
            runs.Columns.Add("ExecutionStart", GetType(Date))
            runs.Columns.Add("ExecutionFinish", GetType(Date))
            runs.Columns.Add("RunSeconds", GetType(Double))
            runs.Columns.Add("Status", GetType(String))
            ' The column order set above must match the order of values in runs.Rows.Add below.
            Try
                For Each job As IJob In Choices.SelectedJobs
                    Dim found As Integer
                    For Each run As ExecutionHistoryItem In job.GetExecutionHistory(0, found)
                        ' A run that lacks either time is skipped, so unfinished runs never
                        ' produce a row.
                        If run.ExecutionStart Is Nothing OrElse run.ExecutionFinish Is Nothing Then Continue For
                        Dim started As Date = CDate(run.ExecutionStart)
                        ' Only the start time is tested, and both ends are inclusive. A run that
                        ' starts on EndDate and finishes after it is still included.
                        If started < Choices.StartDate OrElse started > Choices.EndDate Then Continue For
                        Dim finished As Date = CDate(run.ExecutionFinish)
                        ' For example, a start of 10:00:00 and a finish of 10:01:30 give
                        ' RunSeconds 90.
                        runs.Rows.Add(job.Name, run.instanceID, started, finished, (finished - started).TotalSeconds, GetJobStatusDescription(run.Status))
                    Next
                Next
                ' The data source is attached only after every row has been added.
                report.SetDataSource(data)
                ReportUtil.AddSimpleReportParameter(report, "ServerName", Context.HostName)
                ReportUtil.AddSimpleReportParameter(report, "startDate", Choices.StartDate)
                ReportUtil.AddSimpleReportParameter(report, "endDate", Choices.EndDate)
                ReportUtil.AddSimpleReportParameter(report, "ReportTitle", "adTempus Job Accounting Report")
                Return True
            Catch ex As Exception
                ' Any failure, including one partway through the loop, shows the error with no
                ' owner form and returns False.
                ErrorHandling.ShowError(ex, Nothing)
                Return False
            End Try
        End Function
    End Class
End Class
