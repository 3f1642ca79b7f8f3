' Stand-in for the scheduler service's engine: it runs a job instance. There is no service, so the instance
' runs in the process that called ExecuteJob, on a foreground thread: that process lives on until the run
' has ended (adtexec without /wait returns only then). The run writes its state into the instance's record
' in the shared store, where every program sees it, and adds log events there. A program-execution step
' starts its program with the job's variables (and ADJobInstance, the instance's OID) in its environment; a
' notification step, and the notification actions of the job's and steps' responses, mail their message through
' the server's notification options; another kind of step ends failed, with a log event that says so.
' Terminate, from any program, marks the record; the run then ends the step's program and the instance.
Imports System.Diagnostics
Imports System.Threading

Friend NotInheritable Class JobRunner
    Private ReadOnly scheduler As Scheduler
    Private ReadOnly job As Job
    Private ReadOnly steps As New List(Of JobStep)
    Private ReadOnly variables As New Dictionary(Of String, String)
    Private ReadOnly instanceOID As String = ClassTable.NewOID(GetType(ExecutionHistoryItem))
    Private instanceID As Integer
    Private executionFailed As Boolean

    Private Sub New(scheduler As Scheduler, job As Job)
        Me.scheduler = scheduler
        Me.job = job
    End Sub

    Friend Shared Sub Start(scheduler As Scheduler, jobOID As String, options As JobExecutionOptions)
        Dim job As Job = CType(scheduler.Load(jobOID), Job)
        If job Is Nothing Then Throw Scheduler.Failure(ADTError.ADT_E_OBJ_NOT_FOUND, "Job " & jobOID & " has not been saved.")
        Dim flags As ADTJobExecutionOptionsType = CType(options.options, ADTJobExecutionOptionsType)
        If job.Held AndAlso Not flags.HasFlag(ADTJobExecutionOptionsType.ForceStartHeld) Then
            Throw New COMException("Job """ & job.Name & """ is held.")
        End If
        Dim queue As JobQueue = job.JobQueue
        If queue IsNot Nothing AndAlso Not queue.Enabled AndAlso Not flags.HasFlag(ADTJobExecutionOptionsType.IgnoreHeldResourceQueue) Then
            Throw New COMException("Queue """ & queue.Name & """ of job """ & job.Name & """ is held.")
        End If

        Dim runner As New JobRunner(scheduler, job)
        For Each jobStep As JobStep In job.Steps
            If If(options.StepsToExecute.Count > 0, options.StepsToExecute.Contains(jobStep.OID), jobStep.Enabled) Then runner.steps.Add(jobStep)
        Next
        ' Variables of the groups from the root down, then the overrides of the request.
        Dim groups As New List(Of JobGroup)
        Dim group As JobGroup = job.Group
        Do While group IsNot Nothing
            groups.Insert(0, group)
            group = group.ParentGroup
        Loop
        For Each group In groups
            runner.AddVariables(group.JobVariables)
        Next
        runner.AddVariables(options.JobVariables)

        options.ExecutionRequestID = Guid.NewGuid().ToString("B").ToUpperInvariant()
        runner.Begin(options)
        Dim thread As New Thread(AddressOf runner.Run) With {.IsBackground = False, .Name = "Job instance " & runner.instanceID}
        thread.Start()
    End Sub

    Private Sub AddVariables(list As ADTObjects)
        For Each variable As JobVariable In list
            If variable.AddToEnvironment Then variables(variable.Name) = variable.Value
        Next
    End Sub

    Private Sub Begin(options As JobExecutionOptions)
        scheduler.Store.Update(
            Sub(root)
                instanceID = SchedulerStore.TakeNumber(root, "NextInstanceID")
                Dim record As New XElement("Object", New XAttribute("Class", "ExecutionHistoryItem"), New XAttribute("OID", instanceOID))
                root.Add(record)
                SetFields(record, "Job", job.OID, "RequestID", options.ExecutionRequestID, "instanceID", instanceID,
                    "Status", JobStatusEnum.ADT_STATUS_STARTING, "ExecutionStart", Date.Now, "LastCheckpoint", options.checkpoint)
            End Sub)
        Log(MessageTypeEnum.Information, 0, "Job """ & job.Name & """ started (instance " & instanceID & ").")
    End Sub

    Private Sub Run()
        Dim status As JobStatusEnum = JobStatusEnum.ADT_STATUS_SUCCESS
        Try
            Update("Status", JobStatusEnum.ADT_STATUS_RUNNING)
            For Each jobStep As JobStep In steps
                If TerminateRequested() Then Exit For
                Update("LastStepNumber", jobStep.StepNumber)
                Dim succeeded As Boolean = RunStep(jobStep)
                Log(If(succeeded, MessageTypeEnum.Information, MessageTypeEnum.Error), jobStep.StepNumber,
                    "Step " & jobStep.StepNumber & If(succeeded, " succeeded.", " failed."))
                Respond(jobStep.Responses, jobStep.StepNumber, JobEventEnum.JobStepEnded, If(succeeded, JobEventEnum.TaskSucceeded, JobEventEnum.JobStepFailed))
                If Not succeeded Then
                    status = If(executionFailed, JobStatusEnum.ADT_STATUS_EXECUTION_FAIL, JobStatusEnum.ADT_STATUS_ERROR)
                    If job.StepExecutionRule = StepExecutionSequenceEnum.seqStopOnFailure Then Exit For
                End If
            Next
            If TerminateRequested() Then status = JobStatusEnum.ADT_STATUS_ABORTED_BY_USER
        Catch ex As Exception
            status = JobStatusEnum.ADT_STATUS_ERROR
            Log(MessageTypeEnum.Error, 0, "The run failed: " & ex.Message)
        End Try
        Update("Status", status, "ExecutionFinish", Date.Now)
        Log(If(status = JobStatusEnum.ADT_STATUS_SUCCESS, MessageTypeEnum.Information, MessageTypeEnum.Error), 0,
            "Job """ & job.Name & """ ended with status " & status.ToString() & ".")
        Respond(job.Responses, 0, JobEventEnum.JobEnded, If(status = JobStatusEnum.ADT_STATUS_SUCCESS, JobEventEnum.JobSucceeded,
            If(status = JobStatusEnum.ADT_STATUS_ABORTED_BY_USER, JobEventEnum.Aborted, JobEventEnum.JobFailed)))
    End Sub

    ''' <summary>Performs the notification actions of the enabled responses that answer one of the events.</summary>
    Private Sub Respond(responses As IResponses, stepNumber As Integer, ParamArray events As JobEventEnum())
        For Each response As Response In responses
            If Not response.Enabled OrElse Not response.Events.Items.Any(Function(f) events.Contains(CType(f, JobEventFilter).Event)) Then Continue For
            For Each action As IAction In response.actions
                If TypeOf action Is NotificationAction Then
                    Notify(CType(action, NotificationAction).Recipients, "Job """ & job.Name & """: " & events.Last().ToString(),
                        "Job """ & job.Name & """ (instance " & instanceID & ")" & If(stepNumber > 0, ", step " & stepNumber, "") & ": " & events.Last().ToString() & ".", stepNumber)
                Else
                    Log(MessageTypeEnum.Warning, stepNumber, "The stand-in scheduler does not perform " & action.ClassName & " responses.")
                End If
            Next
        Next
    End Sub

    ''' <summary>Mails the message to the enabled e-mail addresses of the recipients (a group's through its members)
    ''' by the server's notification options; addresses of a messaging service provider are not served here.</summary>
    Private Function Notify(recipients As ADTObjects, subject As String, body As String, stepNumber As Integer) As Boolean
        Dim addresses As New List(Of String)
        Dim pending As New Queue(Of IADTObject)(recipients.Items)
        Dim seen As New HashSet(Of String)
        Do While pending.Count > 0
            Dim recipient As IADTObject = pending.Dequeue()
            If Not seen.Add(recipient.OID) Then Continue Do
            If TypeOf recipient Is NotificationGroup Then
                For Each member As NotificationGroupMember In CType(recipient, NotificationGroup).Members
                    If member.Recipient IsNot Nothing Then pending.Enqueue(member.Recipient)
                Next
            ElseIf TypeOf recipient Is NotificationIndividual Then
                addresses.AddRange(CType(recipient, NotificationIndividual).Addresses.Items.Cast(Of NotificationAddress)().
                    Where(Function(a) a.Enabled AndAlso a.Provider Is Nothing AndAlso a.Address <> "").Select(Function(a) a.Address))
            End If
        Loop
        Try
            If addresses.Count = 0 Then Throw New InvalidOperationException("none of the recipients has an e-mail address.")
            scheduler.GetNotificationOptions().Send(String.Join(",", addresses.Distinct()), subject, body)
            Log(MessageTypeEnum.Information, stepNumber, "Notification """ & subject & """ sent to " & String.Join(", ", addresses.Distinct()) & ".")
            Return True
        Catch ex As Exception
            Log(MessageTypeEnum.Error, stepNumber, "Notification """ & subject & """ could not be sent: " & ex.Message)
            Return False
        End Try
    End Function

    Private Function RunStep(jobStep As JobStep) As Boolean
        Dim notification As NotificationTask = TryCast(jobStep.Task, NotificationTask)
        If notification IsNot Nothing Then Return Notify(notification.Recipients, notification.NotificationSubject, notification.NotificationMessage, jobStep.StepNumber)
        Dim task As ProgramExecutionTask = TryCast(jobStep.Task, ProgramExecutionTask)
        If task Is Nothing Then
            Log(MessageTypeEnum.Error, jobStep.StepNumber, "Step " & jobStep.StepNumber & ": the stand-in scheduler does not perform " &
                If(jobStep.Task Is Nothing, "steps without a task", jobStep.Task.ClassName & " steps") & ".")
            Return False
        End If
        Dim info As New ProcessStartInfo(task.ExecutionTarget, task.CommandLineParameters) With {
            .UseShellExecute = False, .WorkingDirectory = task.StartupDirectory}
        For Each variable As KeyValuePair(Of String, String) In variables
            info.EnvironmentVariables(variable.Key) = variable.Value
        Next
        info.EnvironmentVariables("ADJobInstance") = instanceOID
        Dim program As Process
        Try
            program = Process.Start(info)
        Catch ex As Exception
            executionFailed = True
            Log(MessageTypeEnum.Error, jobStep.StepNumber, "Step " & jobStep.StepNumber & ": could not start """ & task.ExecutionTarget & """: " & ex.Message)
            Return False
        End Try
        Using program
            Do Until program.WaitForExit(250)
                If TerminateRequested() Then program.Kill()
            Loop
            program.WaitForExit()
            Log(MessageTypeEnum.Information, jobStep.StepNumber, "Step " & jobStep.StepNumber & ": """ & task.ExecutionTarget & """ exited with code " & program.ExitCode & ".")
            Return Not TerminateRequested() AndAlso Judge(task, program.ExitCode, jobStep.StepNumber)
        End Using
    End Function

    ''' <summary>Whether the task's success criterion passes the exit code.</summary>
    Private Function Judge(task As ProgramExecutionTask, code As Integer, stepNumber As Integer) As Boolean
        Dim min As Integer = task.SuccessMinCode, max As Integer = task.SuccessMaxCode
        Select Case task.SuccessCriterion
            Case SuccessCriterionEnum.SucceedStep, SuccessCriterionEnum.ReportStepSuccess
                Return True
            Case SuccessCriterionEnum.FailStep, SuccessCriterionEnum.ReportStepFail
                Return False
            Case SuccessCriterionEnum.ExitCode, SuccessCriterionEnum.TestExitCode
                Select Case task.ExitCodeCriterion
                    Case ExitCodeTestTypeEnum.LessThan : Return code < min
                    Case ExitCodeTestTypeEnum.LessThanOrEqual : Return code <= min
                    Case ExitCodeTestTypeEnum.Equal : Return code = min
                    Case ExitCodeTestTypeEnum.NotEqual : Return code <> min
                    Case ExitCodeTestTypeEnum.GreaterThanOrEqual : Return code >= min
                    Case ExitCodeTestTypeEnum.GreaterThan : Return code > min
                    Case ExitCodeTestTypeEnum.Between : Return code >= min AndAlso code <= max
                    Case ExitCodeTestTypeEnum.Odd : Return code Mod 2 <> 0
                    Case ExitCodeTestTypeEnum.Even : Return code Mod 2 = 0
                    Case ExitCodeTestTypeEnum.HResultSucceeded : Return code >= 0
                    Case Else : Return code < 0
                End Select
        End Select
        Log(MessageTypeEnum.Error, stepNumber, "Step " & stepNumber & ": the stand-in scheduler does not evaluate success rule scripts.")
        Return False
    End Function

    Private Function TerminateRequested() As Boolean
        Return scheduler.Store.Find(instanceOID).Attribute("TerminateRequested") IsNot Nothing
    End Function

    ''' <summary>Sets fields (name, value, name, value...) of the instance's record.</summary>
    Private Sub Update(ParamArray fields As Object())
        scheduler.Store.Update(Sub(root) SetFields(scheduler.Store.Find(instanceOID), fields))
    End Sub

    Private Shared Sub SetFields(record As XElement, ParamArray fields As Object())
        For i As Integer = 0 To fields.Length - 1 Step 2
            record.SetAttributeValue(CStr(fields(i)), ADTObject.FormatValue(fields(i + 1)))
        Next
    End Sub

    Private Sub Log(type As MessageTypeEnum, stepNumber As Integer, message As String)
        scheduler.Store.Update(
            Sub(root)
                Dim record As New XElement("Object", New XAttribute("Class", "LogEvent"), New XAttribute("OID", ClassTable.NewOID(GetType(LogEvent))))
                root.Add(record)
                SetFields(record, "RecordID", SchedulerStore.TakeNumber(root, "NextRecordID"), "MessageType", type,
                    "MessageTimestamp", Date.Now, "JobOID", job.OID, "ExecutionHistoryOID", instanceOID, "instanceID", instanceID,
                    "StepNumber", stepNumber, "IsAlert", type = MessageTypeEnum.Error, "Message", message)
            End Sub)
    End Sub
End Class
