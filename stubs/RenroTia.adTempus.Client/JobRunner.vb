' Stand-in for the scheduler service's engine: it runs a job instance. There is no service, so the instance
' runs in the process that called ExecuteJob, on a foreground thread: that process lives on until the run
' has ended (adtexec without /wait returns only then). The run writes its state, and each step's, into the
' instance's record in the shared store, where every program sees it, and adds log events there. A program-execution
' step starts its program with the job's variables (and ADJobInstance, the instance's OID) in its environment; a
' custom task step runs through its add-in (JobRunner.Addins.vb); a script step, a script condition and a script
' response action run their script through the script engine (RenroTia.adTempus.ScriptEngine, beside the
' program), loaded by name as the service loads it; a notification step, and the notification actions of the
' job's and steps' responses, mail their message through the server's notification options; another kind of
' step ends failed, with a log event that says so. A step whose window mode is Capture Console (5) has its
' program's output kept as a captured file of the instance. Terminate, from any program, marks the
' record; the run then ends the step's program and the instance.
Imports System.Diagnostics
Imports System.Reflection
Imports System.Text
Imports System.Threading

Friend NotInheritable Class JobRunner
    Private ReadOnly scheduler As Scheduler
    Private ReadOnly job As Job
    Private ReadOnly steps As New List(Of JobStep)
    Private ReadOnly instanceOID As String = ClassTable.NewOID(GetType(ExecutionHistoryItem))
    Private instanceID As Integer
    Private executionFailed As Boolean
    ' The run's options (IgnoreJobLevelConditions, IgnoreStepLevelConditions).
    Private flags As ADTJobExecutionOptionsType
    ' The record of the step being run, inside the instance's.
    Private stepOID As String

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

        Dim runner As New JobRunner(scheduler, job) With {.flags = flags}
        For Each jobStep As JobStep In job.Steps
            If If(options.StepsToExecute.Count > 0, options.StepsToExecute.Contains(jobStep.OID), jobStep.Enabled) Then runner.steps.Add(jobStep)
        Next
        ' Variables of the groups from the root down, then the job's own, then the overrides of the request.
        Dim groups As New List(Of JobGroup)
        Dim group As JobGroup = job.Group
        Do While group IsNot Nothing
            groups.Insert(0, group)
            group = group.ParentGroup
        Loop
        For Each group In groups
            runner.AddVariables(group.JobVariables)
        Next
        runner.AddVariables(job.JobVariables)
        runner.AddVariables(options.JobVariables)

        options.ExecutionRequestID = Guid.NewGuid().ToString("B").ToUpperInvariant()
        runner.Begin(options)
        Dim thread As New Thread(AddressOf runner.Run) With {.IsBackground = False, .Name = "Job instance " & runner.instanceID}
        thread.Start()
    End Sub

    Private Sub AddVariables(list As ADTObjects)
        For Each variable As JobVariable In list
            jobVariables.Add(variable.Name, variable.Value, variable.AddToEnvironment)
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
            Respond(job.Responses, Nothing, JobEventEnum.JobStarted)
            If Not flags.HasFlag(ADTJobExecutionOptionsType.IgnoreJobLevelConditions) AndAlso Not ConditionsMet(job.Conditions, Nothing) Then
                status = JobStatusEnum.ADT_STATUS_CONDITION_NOT_MET
                Respond(job.Responses, Nothing, JobEventEnum.ConditionsFailed)
                steps.Clear()
            End If
            For Each jobStep As JobStep In steps
                If TerminateRequested() Then Exit For
                Update("LastStepNumber", jobStep.StepNumber)
                BeginStep(jobStep)
                If Not flags.HasFlag(ADTJobExecutionOptionsType.IgnoreStepLevelConditions) AndAlso Not ConditionsMet(jobStep.Conditions, jobStep) Then
                    UpdateStep("Status", JobStatusEnum.ADT_STATUS_CONDITION_NOT_MET, "ExecutionFinish", Date.Now)
                    Log(MessageTypeEnum.Warning, jobStep.StepNumber, "Step " & jobStep.StepNumber & " skipped: its conditions are not met.")
                    Respond(jobStep.Responses, jobStep, JobEventEnum.ConditionsFailed)
                    Continue For
                End If
                Respond(jobStep.Responses, jobStep, JobEventEnum.JobStepStarted, JobEventEnum.TaskStarted)
                Dim succeeded As Boolean = RunStep(jobStep)
                UpdateStep("Status", If(succeeded, JobStatusEnum.ADT_STATUS_SUCCESS, If(TerminateRequested(), JobStatusEnum.ADT_STATUS_ABORTED_BY_USER, JobStatusEnum.ADT_STATUS_ERROR)),
                    "ExecutionFinish", Date.Now, "Checkpoint", scheduler.Store.Find(instanceOID).@LastCheckpoint)
                Log(If(succeeded, MessageTypeEnum.Information, MessageTypeEnum.Error), jobStep.StepNumber,
                    "Step " & jobStep.StepNumber & If(succeeded, " succeeded.", " failed."))
                Respond(jobStep.Responses, jobStep, If(succeeded, JobEventEnum.TaskSucceeded, JobEventEnum.TaskFailed),
                    JobEventEnum.TaskFinished, If(succeeded, JobEventEnum.JobStepEnded, JobEventEnum.JobStepFailed))
                If Not succeeded Then
                    status = If(executionFailed, JobStatusEnum.ADT_STATUS_EXECUTION_FAIL, JobStatusEnum.ADT_STATUS_ERROR)
                    If job.StepExecutionRule = StepExecutionSequenceEnum.seqStopOnFailure Then Exit For
                End If
            Next
            If TerminateRequested() Then status = JobStatusEnum.ADT_STATUS_ABORTED_BY_USER
            Respond(job.Responses, Nothing, If(status = JobStatusEnum.ADT_STATUS_ABORTED_BY_USER, JobEventEnum.Aborted,
                If(status = JobStatusEnum.ADT_STATUS_SUCCESS, JobEventEnum.JobSucceeded, JobEventEnum.JobFailed)), JobEventEnum.JobEnded)
        Catch ex As Exception
            status = JobStatusEnum.ADT_STATUS_ERROR
            Log(MessageTypeEnum.Error, 0, "The run failed: " & ex.Message)
        End Try
        Update("Status", status, "ExecutionFinish", Date.Now)
        Log(If(status = JobStatusEnum.ADT_STATUS_SUCCESS, MessageTypeEnum.Information, MessageTypeEnum.Error), 0,
            "Job """ & job.Name & """ ended with status " & DeclaredName(status) & ".")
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
        If TypeOf jobStep.Task Is CustomTask Then Return RunCustomTask(jobStep, CType(jobStep.Task, CustomTask))
        If TypeOf jobStep.Task Is ScriptExecutionTask Then Return RunScriptStep(jobStep, CType(jobStep.Task, ScriptExecutionTask))
        Dim notification As NotificationTask = TryCast(jobStep.Task, NotificationTask)
        If notification IsNot Nothing Then Return Notify(notification.Recipients, notification.NotificationSubject, notification.NotificationMessage, jobStep.StepNumber)
        Dim task As ProgramExecutionTask = TryCast(jobStep.Task, ProgramExecutionTask)
        If task Is Nothing Then
            Log(MessageTypeEnum.Error, jobStep.StepNumber, "Step " & jobStep.StepNumber & ": the stand-in scheduler does not perform " &
                If(jobStep.Task Is Nothing, "steps without a task", jobStep.Task.ClassName & " steps") & ".")
            Return False
        End If
        Dim capture As Boolean = task.WindowMode = 5
        Dim info As New ProcessStartInfo(task.ExecutionTarget, task.CommandLineParameters) With {
            .UseShellExecute = False, .WorkingDirectory = task.StartupDirectory, .RedirectStandardOutput = capture, .RedirectStandardError = capture}
        For i As Integer = 1 To jobVariables.Count
            If jobVariables.IsInEnvironment(jobVariables.Key(i)) Then info.EnvironmentVariables(jobVariables.Key(i)) = jobVariables(i)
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
            Dim output As Tasks.Task(Of String) = If(capture, program.StandardOutput.ReadToEndAsync(), Nothing)
            Dim errors As Tasks.Task(Of String) = If(capture, program.StandardError.ReadToEndAsync(), Nothing)
            Do Until program.WaitForExit(250)
                If TerminateRequested() Then program.Kill()
            Loop
            program.WaitForExit()
            ' The program's children may outlive it, holding its output open: a terminated step's output is not waited for.
            If capture AndAlso Not TerminateRequested() Then KeepCapturedOutput(jobStep, task, output.Result & errors.Result)
            UpdateStep("Result", program.ExitCode)
            Log(MessageTypeEnum.Information, jobStep.StepNumber, "Step " & jobStep.StepNumber & ": """ & task.ExecutionTarget & """ exited with code " & program.ExitCode & ".")
            Return Not TerminateRequested() AndAlso Judge(task, program.ExitCode, jobStep.StepNumber)
        End Using
    End Function

    ''' <summary>Adds the step's record to the instance's: its history (status, times, result) in this run.</summary>
    Private Sub BeginStep(jobStep As JobStep)
        stepOID = ClassTable.NewOID(GetType(ExecutionHistoryStep))
        scheduler.Store.Update(
            Sub(root)
                Dim instance As XElement = scheduler.Store.Find(instanceOID)
                If instance.Element("Steps") Is Nothing Then instance.Add(New XElement("Steps"))
                Dim record As New XElement("Object", New XAttribute("Class", "ExecutionHistoryStep"), New XAttribute("OID", stepOID))
                instance.Element("Steps").Add(record)
                SetFields(record, "StepNumber", jobStep.StepNumber, "StepDescription", jobStep.Description,
                    "Status", JobStatusEnum.ADT_STATUS_RUNNING, "ExecutionStart", Date.Now)
            End Sub)
    End Sub

    ''' <summary>Sets fields (name, value, name, value...) of the record of the step being run.</summary>
    Private Sub UpdateStep(ParamArray fields As Object())
        scheduler.Store.Update(Sub(root) SetFields(scheduler.Store.Find(instanceOID).Element("Steps").Elements("Object").First(Function(r) r.@OID = stepOID), fields))
    End Sub

    ''' <summary>Adds the step's console output to the instance as a captured file.</summary>
    Private Sub KeepCapturedOutput(jobStep As JobStep, task As ProgramExecutionTask, text As String)
        KeepCapturedFile(jobStep.StepNumber, Encoding.UTF8.GetBytes(text), "Step " & jobStep.StepNumber & " console output.txt", task.ExecutionTarget, Date.UtcNow, "Console")
    End Sub

    ''' <summary>Adds a file that a step captured, with its content, to the instance.</summary>
    Private Sub KeepCapturedFile(stepNumber As Integer, contents As Byte(), fileName As String, originalPath As String, fileDate As Date, captureType As String)
        scheduler.Store.Update(
            Sub(root)
                Dim instance As XElement = scheduler.Store.Find(instanceOID)
                If instance.Element("CapturedFiles") Is Nothing Then instance.Add(New XElement("CapturedFiles"))
                Dim record As New XElement("Object", New XAttribute("Class", "CapturedFile"), New XAttribute("OID", ClassTable.NewOID(GetType(CapturedFile))))
                instance.Element("CapturedFiles").Add(record)
                SetFields(record, "OriginalFileName", fileName, "OriginalPath", originalPath,
                    "FileDate", fileDate, "FileSizeLow", contents.Length, "CaptureType", captureType, "StepNumber", stepNumber,
                    "Contents", Convert.ToBase64String(contents))
            End Sub)
    End Sub

    ''' <summary>Runs the step's script; its result, read as the task's success criterion says, decides the step.</summary>
    Private Function RunScriptStep(jobStep As JobStep, task As ScriptExecutionTask) As Boolean
        Dim result As Object = Nothing
        Dim engine As Object = NewScriptEngine(task.Script, task.ScriptFile, task.ScriptFileLanguage, jobStep)
        If engine Is Nothing OrElse Not ExecuteScript(engine, jobStep, result) Then
            executionFailed = True
            Return False
        End If
        Log(MessageTypeEnum.Information, jobStep.StepNumber, "Step " & jobStep.StepNumber & ": the script's result is """ & CStr(result) & """.")
        Select Case task.SuccessCriterion
            Case SuccessCriterionEnum.ReportStepSuccess : Return True
            Case SuccessCriterionEnum.ReportStepFail : Return False
        End Select
        If Not IsNumeric(result) Then Return False
        UpdateStep("Result", CInt(result))
        Return Judge(task, CInt(result), jobStep.StepNumber)
    End Function

    ''' <summary>The script engine for a stored script, or for a script file in the given language, with its code
    ''' loaded and the step (Nothing for the job's own scripts) as its host; Nothing, logged, when the code can't be
    ''' loaded.</summary>
    Private Function NewScriptEngine(script As Script, scriptFile As String, language As String, jobStep As JobStep) As Object
        Dim engine As Object = CreateScriptEngine(If(script Is Nothing, language, script.ScriptLanguage), New ScriptTask(New StepIntegration(Me, jobStep)))
        If If(script Is Nothing, engine.LoadFromFile(scriptFile), engine.LoadFromScript(script)) Then Return engine
        Log(MessageTypeEnum.Error, If(jobStep Is Nothing, 0, jobStep.StepNumber), "The script " & If(script Is Nothing, scriptFile, script.Name) & " could not be loaded.")
        Return Nothing
    End Function

    ''' <summary>A script engine for the language, from the script engine library beside the program, loaded by name
    ''' as the service loads it; host is the job step that the script runs in, or Nothing.</summary>
    Friend Shared Function CreateScriptEngine(language As String, host As IJobSupport) As Object
        Dim engineClass As Type = Assembly.Load("RenroTia.adTempus.ScriptEngine").GetType("RenroTia.adTempus.ScriptEngine.ScriptEngine", True)
        Return engineClass.InvokeMember("CreateScriptEngine", BindingFlags.InvokeMethod Or BindingFlags.Public Or BindingFlags.Static, Nothing, Nothing, {language, host})
    End Function

    ''' <summary>Runs the engine's script and logs its messages: whether it ran without errors, and its result.</summary>
    Private Function ExecuteScript(engine As Object, jobStep As JobStep, ByRef result As Object) As Boolean
        Dim messages As [Shared].MessageCollection = engine.Execute()
        For Each message As [Shared].Message In messages
            Log(If(message.MessageType > [Shared].MessageType.Warning, MessageTypeEnum.Error, MessageTypeEnum.Warning), If(jobStep Is Nothing, 0, jobStep.StepNumber), message.Text)
        Next
        result = engine.ScriptResult
        Return messages.HighestSeverity() <= [Shared].MessageType.Warning
    End Function

    ''' <summary>Whether every condition is met; one that is not is checked again every second up to its wait limit
    ''' (seconds; -1 without end), or until the user releases the waiting run (Force Execution), which then goes
    ''' on. A script condition is met when its script's result is true; the stand-in evaluates no other kind of
    ''' condition, and such a condition is not met.</summary>
    Private Function ConditionsMet(conditions As IConditions, jobStep As JobStep) As Boolean
        Dim stepNumber As Integer = If(jobStep Is Nothing, 0, jobStep.StepNumber)
        For Each condition As Condition In conditions
            Dim scriptCondition As ScriptCondition = TryCast(condition, ScriptCondition)
            If scriptCondition Is Nothing Then
                Log(MessageTypeEnum.Error, stepNumber, "The stand-in scheduler does not evaluate " & condition.ClassName & "s: the condition is not met.")
                Return False
            End If
            Dim engine As Object = NewScriptEngine(scriptCondition.Script, "", "", jobStep)
            Dim waitUntil As Date = Date.Now.AddSeconds(scriptCondition.WaitLimit)
            Dim result As Object = Nothing
            Do Until scheduler.Store.Find(instanceOID).Attribute("Released") IsNot Nothing OrElse
                    (engine IsNot Nothing AndAlso ExecuteScript(engine, jobStep, result) AndAlso IsTrue(result))
                If engine Is Nothing OrElse scriptCondition.WaitLimit = 0 OrElse (scriptCondition.WaitLimit > 0 AndAlso Date.Now >= waitUntil) OrElse TerminateRequested() Then
                    Log(MessageTypeEnum.Warning, stepNumber, "Condition """ & scriptCondition.Name & """ is not met.")
                    Return False
                End If
                Update("Status", JobStatusEnum.ADT_STATUS_WAITING_FOR_CONDITION)
                Thread.Sleep(1000)
            Loop
            Update("Status", JobStatusEnum.ADT_STATUS_RUNNING)
        Next
        Return True
    End Function

    ''' <summary>The first name that the enum declares for the value: ToString may give any of its aliases.</summary>
    Private Shared Function DeclaredName(value As [Enum]) As String
        Return value.GetType().GetFields(BindingFlags.Public Or BindingFlags.Static).First(Function(field) field.GetValue(Nothing).Equals(value)).Name
    End Function

    Private Shared Function IsTrue(value As Object) As Boolean
        Try
            Return CBool(value)
        Catch ex As InvalidCastException
            Return False
        End Try
    End Function

    ''' <summary>Takes the actions of the enabled responses that answer one of the events: a notification action mails its
    ''' recipients, a script action runs its script; the stand-in performs no other kind of action, and says so in the log.</summary>
    Private Sub Respond(responses As IResponses, jobStep As JobStep, ParamArray events As JobEventEnum())
        For Each response As Response In responses
            ' The events that the response answers, of those passed.
            Dim answered As JobEventEnum() = events.Where(Function(jobEvent) response.Events.Items.Any(Function(filter) CType(filter, JobEventFilter).Event = jobEvent)).ToArray()
            If Not response.Enabled OrElse answered.Length = 0 Then Continue For
            For Each action As ResponseAction In response.actions
                Dim stepNumber As Integer = If(jobStep Is Nothing, 0, jobStep.StepNumber)
                If TypeOf action Is NotificationAction Then
                    Notify(CType(action, NotificationAction).Recipients, "Job """ & job.Name & """: " & DeclaredName(answered(0)),
                        "Job """ & job.Name & """ (instance " & instanceID & ")" & If(stepNumber > 0, ", step " & stepNumber, "") & ": " & DeclaredName(answered(0)) & ".", stepNumber)
                    Continue For
                End If
                Dim scriptAction As ScriptAction = TryCast(action, ScriptAction)
                If scriptAction Is Nothing Then
                    Log(MessageTypeEnum.Warning, stepNumber, "The stand-in scheduler does not perform " & action.ClassName & "s.")
                    Continue For
                End If
                Dim engine As Object = NewScriptEngine(scriptAction.Script, "", "", jobStep)
                If engine IsNot Nothing Then ExecuteScript(engine, jobStep, Nothing)
            Next
        Next
    End Sub

    ''' <summary>Whether the task's (a program or script task's) success criterion passes the exit code.</summary>
    Private Function Judge(task As Object, code As Integer, stepNumber As Integer) As Boolean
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

    Private Sub Log(type As MessageTypeEnum, stepNumber As Integer, message As String, Optional messageID As Integer = 0)
        scheduler.Store.Update(
            Sub(root)
                Dim record As New XElement("Object", New XAttribute("Class", "LogEvent"), New XAttribute("OID", ClassTable.NewOID(GetType(LogEvent))))
                root.Add(record)
                SetFields(record, "RecordID", SchedulerStore.TakeNumber(root, "NextRecordID"), "MessageType", type,
                    "MessageTimestamp", Date.Now, "JobOID", job.OID, "ExecutionHistoryOID", instanceOID, "instanceID", instanceID,
                    "StepNumber", stepNumber, "IsAlert", type = MessageTypeEnum.Error, "Message", message, "MessageID", messageID)
            End Sub)
    End Sub

    ''' <summary>The script task of a running step (or of the job itself), as the service hands it to the script
    ''' engine: the step's integration (IDs, checkpoint, variables, log, captured files) and the script's result.</summary>
    Private NotInheritable Class ScriptTask
        Implements IJobSupport

        Private ReadOnly integration As IApplicationIntegration

        Public Sub New(integration As IApplicationIntegration)
            Me.integration = integration
        End Sub

        Public Property ExecutionResult As Object = "" Implements IJobSupport.ExecutionResult

        Public Function ApplicationIntegration() As IApplicationIntegration Implements IJobSupport.ApplicationIntegration
            Return integration
        End Function

        Public Sub LogMessage(messageType As Server.MessageTypeEnum, messageClass As Integer, messageCode As Integer, message As String) Implements IJobSupport.LogMessage
            integration.LogMessage(messageType, messageCode, message, "", messageClass)
        End Sub
    End Class
End Class
