' Stand-in for the scheduler service's engine: it runs a job instance. There is no service, so the instance
' runs in the process that called ExecuteJob, on a foreground thread: that process lives on until the run
' has ended (adtexec without /wait returns only then). The run writes its state, and each step's, into the
' instance's record in the shared store, where every program sees it, and adds log events there. A program-execution
' step starts its program with the job's variables (and ADJobInstance, the instance's OID) in its environment; a
' custom task step runs through its add-in (JobRunner.Addins.vb); another kind of step ends failed, with a log
' event that says so. A step whose window mode is Capture Console (5) has its program's output kept as a
' captured file of the instance. Terminate, from any program, marks the
' record; the run then ends the step's program and the instance.
Imports System.Diagnostics
Imports System.Text
Imports System.Threading

Friend NotInheritable Class JobRunner
    Private ReadOnly scheduler As Scheduler
    Private ReadOnly job As Job
    Private ReadOnly steps As New List(Of JobStep)
    Private ReadOnly variables As New Dictionary(Of String, String)
    Private ReadOnly instanceOID As String = ClassTable.NewOID(GetType(ExecutionHistoryItem))
    Private instanceID As Integer
    Private executionFailed As Boolean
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
            For Each jobStep As JobStep In steps
                If TerminateRequested() Then Exit For
                Update("LastStepNumber", jobStep.StepNumber)
                BeginStep(jobStep)
                Dim succeeded As Boolean = RunStep(jobStep)
                UpdateStep("Status", If(succeeded, JobStatusEnum.ADT_STATUS_SUCCESS, If(TerminateRequested(), JobStatusEnum.ADT_STATUS_ABORTED_BY_USER, JobStatusEnum.ADT_STATUS_ERROR)),
                    "ExecutionFinish", Date.Now, "Checkpoint", scheduler.Store.Find(instanceOID).@LastCheckpoint)
                Log(If(succeeded, MessageTypeEnum.Information, MessageTypeEnum.Error), jobStep.StepNumber,
                    "Step " & jobStep.StepNumber & If(succeeded, " succeeded.", " failed."))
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
    End Sub

    Private Function RunStep(jobStep As JobStep) As Boolean
        If TypeOf jobStep.Task Is CustomTask Then Return RunCustomTask(jobStep, CType(jobStep.Task, CustomTask))
        Dim task As ProgramExecutionTask = TryCast(jobStep.Task, ProgramExecutionTask)
        If task Is Nothing Then
            Log(MessageTypeEnum.Error, jobStep.StepNumber, "Step " & jobStep.StepNumber & ": the stand-in scheduler does not perform " &
                If(jobStep.Task Is Nothing, "steps without a task", jobStep.Task.ClassName & " steps") & ".")
            Return False
        End If
        Dim capture As Boolean = task.WindowMode = 5
        Dim info As New ProcessStartInfo(task.ExecutionTarget, task.CommandLineParameters) With {
            .UseShellExecute = False, .WorkingDirectory = task.StartupDirectory, .RedirectStandardOutput = capture, .RedirectStandardError = capture}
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
End Class
