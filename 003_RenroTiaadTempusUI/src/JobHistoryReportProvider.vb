' Defines a job history report for Crystal Reports. The outer class supplies the report's identity
' text and creates a fresh ReportGenerator for each client context. The generator holds the user's
' choices (jobs, date range, statuses and grouping) and gathers them through a parameters dialog
' in GatherParameters. SetData then copies them into the report's parameter fields. Because the
' constructor sets default values, SetData also works if the dialog was never shown.
Option Compare Text

Imports RenroTia.adTempus.UIShared
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports RenroTia.adTempus.Client

Public Class JobHistoryReportProvider
    Implements RenroTia.adTempus.UIShared.IReportProvider

    Public Class ReportGenerator
        Implements IReportProviderInstance

        Enum ReportGroupingEnum
            None
            Status
            StatusThenJob
            Job
            JobThenStatus
        End Enum

        Friend Sub New(ByVal aContext As ClientContext)
            Context = aContext
            StartDate = Date.Today
            ' Adding 1439 minutes to midnight gives 23:59 today, so the default range covers the
            ' whole current day.
            EndDate = StartDate.AddMinutes(1439)
        End Sub

        Private Context As ClientContext

        Public SelectedJobs As New List(Of IJob)
        Public StartDate As Date
        Public EndDate As Date
        Public IncludeStatuses As New List(Of JobStatusEnum)
        ''' <summary>
        ''' Grouping by status, then by job, is used unless the dialog changes it.
        ''' </summary>
        Public Grouping As ReportGroupingEnum = ReportGroupingEnum.StatusThenJob

        ''' <summary>
        ''' Returns True only when the dialog closes with OK; any other close tells the caller to
        ''' skip the report.
        ''' </summary>
        Public Function GatherParameters() As Boolean Implements IReportProviderInstance.GatherParameters
            Using f As New JobHistoryReportParameters(Context, Me)
                Return f.ShowDialog = DialogResult.OK
            End Using
        End Function

        Public ReadOnly Property ReportFilename() As String Implements _
                IReportProviderInstance.ReportFilename
            Get
                Return "rptJobHistory.rpt"
            End Get
        End Property

        Public ReadOnly Property ReportType() As _
                IReportProviderInstance.ReportTypeEnum Implements _
                IReportProviderInstance.ReportType
            Get
                Return IReportProviderInstance.ReportTypeEnum.Crystal
            End Get
        End Property

        Public Function SetData(ByVal report As _
                CrystalDecisions.CrystalReports.Engine.ReportDocument) As Boolean _
                Implements IReportProviderInstance.SetData
            ReportUtil.AddSelectedJobsReportParameter(report, "SelectedJobs", _
                SelectedJobs)
            Dim status As JobStatusEnum
            Dim ser As ParameterValues = New ParameterValues
            Dim psel As ParameterValues = New ParameterValues
            ' Any exception raised while applying the status list is caught and ignored, so the
            ' remaining parameters are still set. An empty IncludeStatuses applies an empty value
            ' set.
            Try
                For Each status In IncludeStatuses
                    ' Each status is sent as its numeric Long value, not as its name.
                    AddParameterValue(ser, CLng(status))
                Next
                report.DataDefinition.ParameterFields("SelectedStatuses").ApplyCurrentValues(ser)
            Catch ex As Exception

            End Try
            ReportUtil.AddSimpleReportParameter(report, "ServerName", Context.HostName)
            ReportUtil.AddSimpleReportParameter(report, "startDate", StartDate)
            ReportUtil.AddSimpleReportParameter(report, "endDate", EndDate)
            ReportUtil.AddSimpleReportParameter(report, "ShowLogo", True)
            ReportUtil.AddSimpleReportParameter(report, "ReportTitle", "adTempus Job History Report")
            ' Turns the grouping choice into an ordered list of group keys. For example,
            ' StatusThenJob gives "status" then "job", and None falls through to Case Else, which
            ' gives the single key "none".
            Select Case Grouping
                Case ReportGroupingEnum.Job
                    AddParameterValue(psel, "job")
                Case ReportGroupingEnum.JobThenStatus
                    AddParameterValue(psel, "job")
                    AddParameterValue(psel, "status")
                Case ReportGroupingEnum.Status
                    AddParameterValue(psel, "status")
                Case ReportGroupingEnum.StatusThenJob
                    AddParameterValue(psel, "status")
                    AddParameterValue(psel, "job")
                Case Else
                    AddParameterValue(psel, "none")
            End Select
            report.DataDefinition.ParameterFields("Groups").ApplyCurrentValues(psel)
            ' Returns True on every path that gets this far, including when applying the statuses
            ' failed.
            Return True
        End Function

        ''' <summary>
        ''' Wraps one value as a discrete Crystal parameter value and appends it, keeping the order
        ''' in which values are added.
        ''' </summary>
        Private Sub AddParameterValue(ByVal values As ParameterValues, _
                ByVal value As Object)
            Dim p As ParameterDiscreteValue = New ParameterDiscreteValue
            p.Value = value
            values.Add(p)
        End Sub

    End Class

    Public Function CreateInstance(ByVal context As ClientContext) As _
            IReportProviderInstance Implements _
            RenroTia.adTempus.UIShared.IReportProvider.CreateInstance
        ' Each call builds a new generator, so parameter choices are not shared between report
        ' runs.
        CreateInstance = New ReportGenerator(context)
    End Function

    Public ReadOnly Property ReportDescription() As String Implements _
            IReportProvider.ReportDescription
        Get
            Return "Shows a history of job executions."
        End Get
    End Property

    Public ReadOnly Property ReportID() As String Implements _
            IReportProvider.ReportID
        Get
            Return "RenroTia.adTempus.Reports.JobHistory"
        End Get
    End Property

    Public ReadOnly Property ReportTitle() As String Implements _
            IReportProvider.ReportTitle
        Get
            Return "Job History Report"
        End Get
    End Property
End Class
