' Supplies the Job Inventory report: the outer provider returns a fixed title, description and ID,
' and creates a ReportGenerator bound to a ClientContext. The generator collects jobs through a
' parameter dialog into SelectedJobs. SetData then builds a DataSet from the inventory.xsd schema
' in two passes: one adds configuration rows for each selected job, and the other scans every
' scheduler job for condition and chain dependencies. Both passes write into the shared reportData
' and call AddResponses and AddConditions with a flag that picks which tables get filled. The
' filled DataSet and three report parameters are then handed to the Crystal report.
Option Compare Text
Option Strict On
Option Explicit On
Option Infer Off

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine

Public Class JobInventoryReportProvider
    Implements IReportProvider


    Public ReadOnly Property ReportDescription() As String Implements UIShared.IReportProvider.ReportDescription
        Get
            Return "Shows the basic configuration and interdependencies of selected jobs."
        End Get
    End Property

    Public ReadOnly Property ReportTitle() As String Implements UIShared.IReportProvider.ReportTitle
        Get
            Return "Job Inventory Report"
        End Get
    End Property

    Public ReadOnly Property ReportID() As String Implements UIShared.IReportProvider.ReportID
        Get
            Return "RenroTia.adTempus.Reports.JobInventory"
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new generator, so the job selection and the DataSet built from it belong
    ''' to a single report run.
    ''' </summary>
    Public Function CreateInstance(ByVal context As UIShared.ClientContext) As UIShared.IReportProviderInstance Implements UIShared.IReportProvider.CreateInstance
        Return New ReportGenerator(context)
    End Function

    Private Class ReportGenerator
        Implements IReportProviderInstance

        Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

        Private Context As ClientContext
        Private Report As CrystalDecisions.CrystalReports.Engine.ReportDocument

        ''' <summary>
        ''' Recreated by each SetData(allJobs, jobList) call; every Add method writes into it, so
        ''' none of them may run before that schema load.
        ''' </summary>
        Private reportData As DataSet

        ''' <summary>
        ''' SetData reads this list to decide which jobs get full configuration rows; it stays empty
        ''' until the parameter dialog or a caller fills it.
        ''' </summary>
        Public SelectedJobs As New List(Of IJob)

        Sub New(ByVal aContext As ClientContext)
            MyBase.New()
            Context = aContext
        End Sub

        ''' <summary>
        ''' Returns False when the dialog is cancelled or when any error occurs, after the error has
        ''' been shown, so the caller can stop before building data.
        ''' </summary>
        Public Function GatherParameters() As Boolean Implements IReportProviderInstance.GatherParameters
            Try
                Using dialog As New JobInventoryReportParameters(Context)
                ' The dialog receives this generator's list, and SetData later reads SelectedJobs
                ' to decide which jobs the report covers.
                dialog.SelectedJobs = Me.SelectedJobs


                If dialog.ShowDialog() <> DialogResult.OK Then
                    Return False
                End If

                Return True
                End Using

            Catch ex As Exception
                ErrorHandling.ShowError(ex)
                Return False
            End Try
        End Function

        Public ReadOnly Property ReportFilename() As String Implements UIShared.IReportProviderInstance.ReportFilename
            Get
                Return "rptJobInventory.rpt"
            End Get
        End Property

        Public ReadOnly Property ReportType() As IReportProviderInstance.ReportTypeEnum Implements UIShared.IReportProviderInstance.ReportType
            Get
                Return IReportProviderInstance.ReportTypeEnum.CrystalReport
            End Get
        End Property

        ''' <summary>
        ''' Keeps the report document for the second overload, which attaches the data source to it,
        ''' and then adds the three parameters the report layout expects.
        ''' </summary>
        Public Function SetData(ByVal areport As ReportDocument) As Boolean Implements UIShared.IReportProviderInstance.SetData
            Try
                Report = areport

                ' The dependency pass gets every job of this class from the scheduler, not only
                ' the selected ones, so conditions and chains on any job the user can view are
                ' recorded.
                Dim allJobs As IADTObjects = Context.Scheduler.GetObjectsForClass(ClassIDEnum.JobClass)

                If SetData(allJobs, SelectedJobs) = False Then
                    Return False
                End If


                ' These run only after the data load succeeded; on failure the method returns
                ' False without setting the parameters.
                ReportUtil.AddSimpleReportParameter(Report, "ServerName", Me.Context.HostName)
                ReportUtil.AddSimpleReportParameter(Report, "ShowLogo", True)
                ReportUtil.AddSimpleReportParameter(Report, "ReportTitle", "adTempus Job Inventory")

                Return True

            Catch ex As Exception
                ErrorHandling.ShowError(ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Public overload that takes the job sets directly; the Report field must already be set,
        ''' because the finished DataSet is attached to it at the end.
        ''' </summary>
        Public Function SetData(ByVal allJobs As IADTObjects, ByVal jobList As List(Of IJob)) As Boolean
            Try
                Dim job As IJob

                '' Create empty dataset
                Dim xsdfile As String
                ' ReadXmlSchema defines the tables and their column order, and every positional
                ' Rows.Add call in this class depends on that order.
                xsdfile = Path.Combine(Context.ApplicationPath("reports"), "inventory.xsd")
                reportData = New DataSet
                reportData.ReadXmlSchema(xsdfile)

                '' Add the jobs
                log.Debug("Processing selected jobs")
                ' A False from AddJob stops the whole run at once, so the report never gets a
                ' partial data source.
                For Each job In jobList
                    If AddJob(job) = False Then
                        Return False
                    End If
                Next

                '' add the dependencies
                log.Debug("Processing dependencies")
                ' Runs after all job rows exist, and writes only to the dependency and chain
                ' tables.
                For Each job In allJobs
                    If AddDependencies(job) = False Then
                        Return False
                    End If
                Next


                Report.SetDataSource(reportData)

                Return True

            Catch ex As Threading.ThreadAbortException
            Catch ex As Exception
                ErrorHandling.ShowError(ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Writes the job row and its agent, step, task, response, condition and trigger rows.
        ''' Errors are shown and logged, and False is returned, which stops SetData.
        ''' </summary>
        Private Function AddJob(ByVal job As IJob) As Boolean
            Try
                log.Debug("Adding job " & job.GetDescription())

                ' Returning True skips jobs the user cannot view without aborting the run.
                If job.CanPerform(SecurityActionsEnum.View) = False Then
                    log.Debug("No permission to view this job; skipping")
                    Return True
                End If

                Dim groupname As String = ""
                Dim mode As String = ""
                Dim groupOID As String = ""
                ' Jobs without a group get an empty name and OID instead of a failure.
                If (Not job.Group Is Nothing) Then
                    groupname = job.Group.GetDescription
                    groupOID = job.Group.OID
                End If

                ' The flags are tested in order, and the first match wins: a queue whose options
                ' test positive for both 2 and 1 is reported as Mirror, not Slave. If none match,
                ' the mode stays empty.
                If utils.TestFlag(job.JobQueue.AgentOptions, 2L) Then
                    mode = "Mirror"
                ElseIf utils.TestFlag(job.JobQueue.AgentOptions, 1L) Then
                    mode = "Slave"
                ElseIf utils.TestFlag(job.JobQueue.AgentOptions, 4L) Then
                    mode = "Load Balance"
                End If

                Dim credentialName As String
                If job.Credentials Is Nothing Then
                    credentialName = ""
                Else
                    credentialName = job.Credentials.UserID
                End If


                'Add a dataset row corresponding to this job
                With reportData.Tables("job").Rows
                    ' The values are positional and must follow the column order of the "job"
                    ' table in inventory.xsd; adding or moving a column means changing this list
                    ' in step.
                    .Add(job.OID, job.Name, job.Description, _
                    job.AllowJobTrigger, _
                    job.AlreadyRunningBehavior, _
                    job.ConditionFailureAction, job.ConditionRule, groupOID, _
                    job.Held, _
                    job.HistoryRetentionLimit, job.HistoryRetentionOptions, _
                    job.ResourceFailureAction, job.ResourceWaitLimit, _
                    job.RestartOptions, job.StepExecutionRule, job.UseLocalSystemAccount, credentialName, _
                    job.WaitStartLimit, job.JobQueue.RunOnMaster, job.AgentType, job.JobQueue.AgentOptions, mode, _
                     Context.Scheduler.EngineMode)
                End With

                log.Debug("Agents")
                ' Add the agents
                For Each agentjoin As QueueAgentJoin In job.JobQueue.Agents
                    Dim agent As RemoteAgent = agentjoin.Agent
                    With reportData.Tables("jobAgent").Rows
                        .Add(job.OID, agent.GetDescription)
                    End With
                Next

                log.Debug("steps")
                Dim step1 As JobStep
                For Each step1 In job.Steps
                    ' A step with no task stores an empty task OID, so the jobStep row can still
                    ' be added.
                    Dim taskOID As String = ""
                    If step1.Task Is Nothing Then
                        taskOID = ""
                    Else
                        taskOID = step1.Task.OID
                    End If
                    With reportData.Tables("jobStep").Rows
                        .Add(job.OID, step1.OID, step1.StepNumber, step1.Name, _
                            step1.Description, step1.Enabled, _
                            taskOID, step1.ConditionFailureAction, _
                            step1.ConditionRule, step1.GetDescription)
                    End With

                    '' Add step responses
                    AddResponses(job, step1, step1.Responses, False)
                    ' Together with the AddResponses call just before it, this uses the
                    ' descriptive pass (False), filling the responses, events, actions and
                    ' conditions tables keyed by the step's OID.
                    AddConditions(job, step1, step1.Conditions, False)

                    '' Add the task
                    If Not step1.Task Is Nothing Then
                        ' Only program-execution tasks get a detail row; other task types appear
                        ' only through the step's task OID.
                        If TypeOf step1.Task Is IProgramExecutionTask Then
                            Dim task1 As IProgramExecutionTask = DirectCast(step1.Task, IProgramExecutionTask)
                            AddProgramExecutionTask(step1, task1)
                        End If
                    End If
                Next


                '' Add job responses
                log.Debug("Responses")
                ' Passing Nothing as the step makes the rows key on the job OID instead of a step
                ' OID.
                AddResponses(job, Nothing, job.Responses, False)

                '' Add job conditions
                log.Debug("Conditions")
                AddConditions(job, Nothing, job.Conditions, False)

                '' Add job triggers
                log.Debug("Triggers")
                For Each trigger1 As ITrigger In job.Triggers
                    With reportData.Tables("jobTriggers").Rows
                        .Add(job.OID, trigger1.GetDescription, trigger1.Enabled)
                    End With
                Next

                Return True

            Catch ex As Exception
                ' Shows which job failed, using the same message text as AddDependencies, and then
                ' falls through to return False.
                ErrorHandling.ShowError("An error occurred while processing job """ & _
                    job.GetDescription & """: " & ex.Message)
                log.Error("Error while adding job " & job.GetDescription(), ex)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Adds one programExecutionTask row keyed by the task OID. When a command-line script is
        ''' set, its description replaces the literal parameters.
        ''' </summary>
        Private Sub AddProgramExecutionTask(ByVal theStep As IJobStep, ByVal task As IProgramExecutionTask)
            Dim parameters As String = ""
            If task.CommandLineScript Is Nothing Then
                parameters = task.CommandLineParameters
            Else
                parameters = "Parameters determined by script: " & _
                    task.CommandLineScript.GetDescription
            End If

            With reportData.Tables("programExecutionTask").Rows
                ' Enum-typed values are converted with CInt so the row stores integers; the order
                ' again follows the schema's column order.
                .Add(task.OID, task.GetDescription, _
                    parameters, task.ExecutionTarget, task.StartupDirectory, _
                    CInt(task.ExitCodeCriterion), task.MaxRunTime, CInt(task.Priority), _
                    task.SkipIfAlreadyRunning, CInt(task.SuccessCriterion), _
                    task.SuccessMaxCode, task.SuccessMinCode, task.WaitLimit, _
                    task.WaitOptions, CInt(task.WindowMode))
            End With
        End Sub

        ''' <summary>
        ''' Runs for every scheduler job and applies the same view check as AddJob. It calls the
        ''' shared helpers with doDependencies True, so only the jobDependencies and jobChains
        ''' tables receive rows.
        ''' </summary>
        Private Function AddDependencies(ByVal job As IJob) As Boolean
            Try
                log.Debug("Adding dependencies for " & job.GetDescription)

                '' Skip ineligible jobs
                If job.CanPerform(SecurityActionsEnum.View) = False Then
                    log.Debug("No permission to view this job; skipping")
                    Return True
                End If


                '' Add step-level dependencies
                log.Debug("Steps")
                For Each step1 As JobStep In job.Steps
                    AddResponses(job, step1, step1.Responses, True)
                    AddConditions(job, step1, step1.Conditions, True)
                Next

                '' Add job-level responses
                log.Debug("Job-level")
                AddResponses(job, Nothing, job.Responses, True)
                AddConditions(job, Nothing, job.Conditions, True)

                Return True

            Catch ex As Exception
                log.Error("Failed while adding dependencies for " & job.GetDescription, ex)
                ErrorHandling.ShowError("An error occurred while processing job """ & _
                    job.GetDescription & """: " & ex.Message)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' With doDependencies False, every condition becomes a "conditions" row keyed by the step
        ''' or job OID. With True, only IJobCondition entries produce "jobDependencies" rows, and
        ''' other condition types are ignored.
        ''' </summary>
        Private Sub AddConditions(ByVal job As IJob, ByVal parentStep As IJobStep, ByVal conditions As IConditions, ByVal doDependencies As Boolean)
            Dim cond As ICondition
            Dim jobcond As IJobCondition
            Dim objectOID As String
            Dim targetStepOID As String = ""
            Dim targetJobOID As String = ""

            Try
                log.Debug("Conditions")

                If parentStep Is Nothing Then
                    objectOID = job.OID
                Else
                    objectOID = parentStep.OID
                End If

                For Each cond In conditions

                    If Not doDependencies Then
                        With reportData.Tables("conditions").Rows
                            .Add(objectOID, cond.GetDescription)
                        End With

                    ElseIf TypeOf cond Is IJobCondition Then
                        '' Add dependency
                        jobcond = DirectCast(cond, IJobCondition)

                        If Not parentStep Is Nothing Then
                            targetStepOID = parentStep.OID
                        End If
                        targetJobOID = ""
                        ' A condition that names a target computer leaves the target job OID
                        ' empty, so only conditions without a target computer carry a target job.
                        If jobcond.targetComputer.Length = 0 Then
                            targetJobOID = jobcond.TargetJobOID
                        End If

                        With reportData.Tables("jobDependencies").Rows
                            .Add(job.OID, targetStepOID, targetJobOID, jobcond.GetDescription, job.GetDescription)
                        End With
                    End If
                Next

            Catch ex As Exception
                log.Error("Failed while adding conditions", ex)
                ' Rethrows after logging, so the Try in AddJob or AddDependencies shows the error
                ' and returns False.
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Walks each response and its actions. The descriptive pass writes responses, events and
        ''' actions keyed by the response OID, and the dependency pass writes a jobChains row for
        ''' each ChainToJob action.
        ''' </summary>
        Private Sub AddResponses(ByVal job As IJob, _
                                 ByVal parentStep As IJobStep, _
                                 ByVal responses As IResponses, _
                                 ByVal doDependencies As Boolean)
            Dim targetJobOID As String = ""
            Dim thisObjectOID As String

            Try
                log.Debug("Responses")

                If parentStep Is Nothing Then
                    thisObjectOID = job.OID
                Else
                    thisObjectOID = parentStep.OID
                End If

                For Each response1 As IResponse In responses
                    If Not doDependencies Then
                        With reportData.Tables("responses").Rows
                            .Add(thisObjectOID, response1.OID, response1.Enabled, 0, response1.GetDescription)
                        End With
                        ' Events are listed only in the descriptive pass; the dependency pass
                        ' reads only actions.
                        For Each event1 As IJobEventFilter In response1.Events
                            With reportData.Tables("events").Rows
                                .Add(response1.OID, event1.GetDescription, 0)
                            End With
                        Next
                    End If
                    For Each action1 As IAction In response1.actions

                        If Not doDependencies Then
                            '' Add basic data
                            With reportData.Tables("actions").Rows
                                .Add(response1.OID, action1.GetDescription, 0)
                            End With
                        Else
                            ''Add dependencies
                            If TypeOf action1 Is JobControlAction Then
                                Dim jobAction As JobControlAction = _
                                    DirectCast(action1, JobControlAction)

                                ' Other job-control action types add no chain row.
                                If jobAction.ControlType = JobControlActionsEnum.ChainToJob Then
                                    targetJobOID = ""
                                    ' As with conditions, a chain to another computer stores an
                                    ' empty target job OID.
                                    If jobAction.targetComputer.Length = 0 Then
                                        targetJobOID = jobAction.TargetJobOID
                                    End If
                                    With reportData.Tables("jobChains").Rows
                                        .Add(job.OID, targetJobOID, jobAction.GetDescription, job.GetDescription)
                                    End With
                                End If
                            End If
                        End If
                    Next
                Next

            Catch ex As Exception
                log.Error("Failed while adding responses", ex)
                ' Rethrown for the caller to report, as in AddConditions.
                Throw
            End Try
        End Sub

    End Class
End Class
