Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

#region "RunbookReportProvider"

''' <summary>
''' Report provider for the job execution schedule. CreateInstance gives each run its own
''' ReportGenerator, so parameters set for one run never carry into another.
''' </summary>
Public Class RunbookReportProvider
Implements IReportProvider

    Public Function CreateInstance(ByVal context As ClientContext) As IReportProviderInstance Implements IReportProvider.CreateInstance
        Return New ReportGenerator(context)
    End Function

    Public ReadOnly Property ReportDescription() As String Implements IReportProvider.ReportDescription
        Get
            Return "Shows the scheduled execution times for a job, or the jobs scheduled to run in a given timeframe."
        End Get
    End Property

    Public ReadOnly Property ReportID() As String Implements IReportProvider.ReportID
        Get
            Return "RenroTia.adTempus.Reports.Runbook"
        End Get
    End Property

    Public ReadOnly Property ReportTitle() As String Implements IReportProvider.ReportTitle
        Get
            Return "Job Execution Schedule"
        End Get
    End Property

#Region "ReportGenerator"

    Public Class ReportGenerator
        Implements IReportProviderInstance

        Private context As ClientContext

        '/////////////////////////////////////////////////////////////////////////////
        ' Report parameters
        '/////////////////////////////////////////////////////////////////////////////

        Public Enum ListingOrganizationEnum
            [Date]          ' jobs on date
            Job             ' job run times
        End Enum

        Public ListingOrganization As ListingOrganizationEnum = ListingOrganizationEnum.Date
        Public IncludeHeldJobs As Boolean = False
        Public StartDate As DateTime
        Public EndDate As DateTime

        ''' <summary>
        ''' Only these jobs are reported. An empty list yields a report with no rows.
        ''' </summary>
        Public SelectedJobs As List(Of IJob) = New List(Of IJob)

        '/////////////////////////////////////////////////////////////////////////////
        ' Preview Data
        '/////////////////////////////////////////////////////////////////////////////

        Private reportDataSet As DataSet

        Sub New(ByVal aContext As ClientContext)
            context = aContext
            StartDate = DateTime.Today
            ' The default range is today 00:00 to 23:59. 24*60-1 = 1439 minutes keeps the end
            ' inside the same day.
            EndDate = StartDate.AddMinutes(24 * 60 - 1)
        End Sub

        '''<summary>
        ''' Displays UI to gather report parameters.  Should return TRUE if
        ''' generation should commence, false if not.
        '''</summary>
        Public Function GatherParameters() As Boolean Implements IReportProviderInstance.GatherParameters
            Try
                Using dlg As New RunbookReportParameters(context, Me)
                    ' Any result other than OK, including Cancel, stops generation.
                    If dlg.ShowDialog <> DialogResult.OK Then Return False
                    Return True
                End Using
            Catch ex As Exception
                ' Errors raised by the dialog are shown here and treated as a cancel.
                ShowError(ex, Nothing)
                Return False
            End Try
        End Function

        '''<summary>
        ''' Returns the filename for the preview report
        '''</summary>
        Public ReadOnly Property ReportFilename() As String Implements IReportProviderInstance.ReportFilename
            Get
                Select Case ListingOrganization
                    Case ListingOrganizationEnum.Date
                        Return "rptJobsByDate.rpt"
                    Case ListingOrganizationEnum.Job
                        Return "rptJobRunTimes.rpt"
                    Case Else
                        ' Only the two listing types have a report file. Any other value yields an
                        ' empty file name.
                        Return ""
                End Select
            End Get
        End Property

        '''<summary>
        ''' Returns report type.  All runbook reports are Performance reports.
        '''</summary>
        Public ReadOnly Property ReportType() As IReportProviderInstance.ReportTypeEnum Implements IReportProviderInstance.ReportType
            Get
                Return IReportProviderInstance.ReportTypeEnum.Performance
            End Get
        End Property

        '''<summary>
        ''' Returns the dataset (schema) for the preview report.  Also, this call must
        ''' set the values of any parameters needed by the .rpt file.  These MUST
        ''' be defined by the .xsd file.
        '''</summary>
        Public Function SetData(ByVal report As ReportDocument) As Boolean Implements IReportProviderInstance.SetData
            Try
                ' generate the dataset
                reportDataSet = New DataSet
                ' The schema must load before AddJob runs, since it defines the job and jobRunTime
                ' tables that AddJob fills.
                reportDataSet.ReadXmlSchema(Path.Combine(context.ApplicationPath("Reports"), "runbook.xsd"))

                ' add the data
                For Each job As IJob In SelectedJobs
                    ' A failure in any one job reaches the handler below, so the whole report
                    ' fails rather than just leaving that job out.
                    AddJob(job)
                Next

                ' set the data into the report
                report.SetDataSource(reportDataSet)

                ' set the parameters defined by runbook.xsd
                ReportUtil.AddSimpleReportParameter(report, "startDate", StartDate)
                ReportUtil.AddSimpleReportParameter(report, "endDate", EndDate)
                ReportUtil.AddSimpleReportParameter(report, "ServerName", context.HostName())
                ReportUtil.AddSimpleReportParameter(report, "ShowLogo", True)
                ReportUtil.AddSimpleReportParameter(report, "ReportTitle", "adTempus Job Execution Schedule")
                Return True
            Catch ex As Exception
                ShowError(ex, Nothing)
                Return False
            End Try
        End Function

#Region "Helper Methods"

        ''' <summary>
        ''' Adds a jobRunTime row for each minute from StartDate to EndDate that the job's schedule
        ''' matches, then one job row if any were added. Jobs the user cannot view, held jobs
        ''' (unless IncludeHeldJobs is set) and jobs without a schedule trigger add nothing.
        ''' </summary>
        Private Sub AddJob(ByVal job As IJob)
            Dim trig As IScheduleTrigger = Nothing

            Try
                ' user can perform?
                If job.CanPerform(SecurityActionsEnum.ViewJobDefinition) = False Then Return

                ' report on held tasks?
                If job.Held And Me.IncludeHeldJobs = False Then Return

                ' find the schedule trigger, if any
                Dim i As Integer
                ' Only the first schedule trigger is used. Later schedule triggers on the same job
                ' add no rows.
                For i = 0 To job.Triggers.Count - 1
                    If TypeOf job.Triggers(i) Is IScheduleTrigger Then
                        trig = CType(job.Triggers(i), IScheduleTrigger)
                        Exit For
                    End If
                Next
                If trig Is Nothing Then Return

                ' step the schedule and generate the records needed
                Dim slider As DateTime = Me.StartDate
                Dim dayStart As DateTime, dayEnd As DateTime
                ' Set once any minute in the whole range matches, and never reset from day to day.
                Dim dateHasEvents As Boolean = False

                ' The first day is scanned from StartDate's own time of day. Each later day starts
                ' at midnight, because the loop jumps to dayStart.AddDays(1).
                While slider <= Me.EndDate

                    ' calculate the start and end of the day
                    dayStart = New DateTime(slider.Year, slider.Month, slider.Day, 0, 0, 0, 0)
                    ' dayEnd is 23:59, so the inner loop tests every minute of the day and stops
                    ' at the next midnight.
                    dayEnd = New DateTime(slider.Year, slider.Month, slider.Day, 23, 59, 0, 0)

                    ' check for a match on this day
                    If trig.SatisfiesCriteria(slider, ScheduleDimensionEnum.Date) Then

                        ' there are events on this date.  create unique jobRundate records for all
                        ' times that match
                        While slider <= Me.EndDate And slider <= dayEnd
                            ' Days that fail the date check are skipped whole. On matching days
                            ' every minute is tested, so a job that matches every minute over the
                            ' default one-day range adds 1440 rows.
                            If trig.SatisfiesCriteria(slider, ScheduleDimensionEnum.Time) Then
                                reportDataSet.Tables("jobRunTime").Rows.Add(job.OID, slider)
                                dateHasEvents = True
                            End If
                            slider = slider.AddMinutes(1)
                        End While
                    End If

                    ' next day
                    slider = dayStart.AddDays(1)
                End While
                ' if the job has events within the parameters of the report, add it
                If dateHasEvents Then
                    ' Held jobs reach this point only when IncludeHeldJobs is set, and their
                    ' description is marked " (On Hold)".
                    If job.Held Then
                        reportDataSet.Tables("job").Rows.Add(job.OID, job.GetDescription + " (On Hold)", job.Description)
                    Else
                        reportDataSet.Tables("job").Rows.Add(job.OID, job.GetDescription, job.Description)
                    End If
                End If

            Catch ex As Exception
                ' Rethrown to SetData, which shows the error and returns False.
                Throw
            End Try
        End Sub

#End Region

    End Class

#End Region

End Class

#End Region
