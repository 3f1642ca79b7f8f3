' Opens the matching modal editor dialog for an object of a scheduled job and reports how the user
' closed it; it handles the job itself, its steps and tasks, actions, conditions, responses,
' triggers, monitors, capture specs and network connections. Callers either build an instance
' around a job, an optional step and an owner form, or use the shared CreateObject and EditObject
' helpers, which build a short-lived instance. EditObject checks the user's rights on the job,
' finds the owning step when none was given, and dispatches on the object's class ID. Steps go
' through EditStep by task type, and addin tasks go through EditCustomTask and the addin manager.
' The known step decides whether response and job-control editors offer job-level or step-level
' choices, and with autoSaveJob set an accepted edit validates and saves the whole job. Option
' Compare Text makes string comparisons with = and <> in this file case-insensitive.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.AddinSupport

Public Class JobObjectEditor

    ''' <summary>
    ''' Client connection whose Scheduler creates new objects and whose AddinManager resolves
    ''' addin-provided tasks.
    ''' </summary>
    Private Context As UIShared.ClientContext
    ''' <summary>
    ''' Job that owns every edited object; its permissions decide read-only mode, and it is the
    ''' object validated and saved when autoSaveJob is on.
    ''' </summary>
    Private job As IJob
    ''' <summary>
    ''' Step the edited object belongs to, or Nothing for job-level objects; EditObject may fill it
    ''' through SearchForStep, and once set it stays for later calls on this instance.
    ''' </summary>
    Private jobStep As IJobStep
    ''' <summary>
    ''' Owner form passed to every ShowDialog call, so each dialog opens modally over it.
    ''' </summary>
    Private parent As Form
    ''' <summary>
    ''' When True, an accepted edit of any object other than the job itself validates and saves the
    ''' job; the shared helpers never pass it, so on their path this class does not save.
    ''' </summary>
    Private autoSaveJob As Boolean = False
    ''' <summary>
    ''' Passed on to the dialogs; EditObject also switches it on for the rest of this instance's
    ''' life when the user lacks edit rights on the job.
    ''' </summary>
    Private isReadOnly As Boolean = False

    ''' <summary>
    ''' Only stores the editing context; nothing is shown or checked until CreateObject, EditObject
    ''' or CreateStep is called.
    ''' </summary>
    Public Sub New(ByVal theContext As UIShared.ClientContext, ByVal _job As IJob, ByVal _jobStep As IJobStep, ByVal parentForm As Form, Optional ByVal _isReadOnly As Boolean = False, Optional ByVal _autoSaveJob As Boolean = False)
        Context = theContext
        job = _job
        jobStep = _jobStep
        autoSaveJob = _autoSaveJob
        isReadOnly = _isReadOnly
        parent = parentForm
    End Sub

    ''' <summary>
    ''' Creates an object of class cid through a temporary editor and lets the user fill it in;
    ''' returns the new object on OK, otherwise Nothing.
    ''' </summary>
    Public Shared Function CreateObject(ByVal context As UIShared.ClientContext, ByVal job As IJob, ByVal jobStep As IJobStep, ByVal isReadOnly As Boolean, ByVal cid As ClassIDEnum, ByVal parent As Form) As IADTObject
        Dim objEditor As New JobObjectEditor(context, job, jobStep, parent, isReadOnly)
        Return objEditor.CreateObject(cid)
    End Function

    ''' <summary>
    ''' Asks the scheduler for a blank object of class cid and opens its editor. Any result other
    ''' than OK, such as Cancel or the None left by an unsupported class, returns Nothing, as does
    ''' an exception, which is shown to the user first.
    ''' </summary>
    Public Function CreateObject(ByVal cid As ClassIDEnum) As IADTObject
        Try
            Dim newObj As IADTObject = Context.Scheduler.CreateObject(cid)
            If EditObject(newObj) = DialogResult.OK Then
                Return newObj
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' One-call form of EditObject for callers that keep no editor instance; autoSaveJob stays
    ''' False here.
    ''' </summary>
    Public Shared Function EditObject(ByVal context As UIShared.ClientContext, ByVal job As IJob, ByVal jobStep As IJobStep, ByVal isReadOnly As Boolean, ByVal obj As IADTObject, ByVal parent As Form) As DialogResult
        Dim objEditor As New JobObjectEditor(context, job, jobStep, parent, isReadOnly)
        Return objEditor.EditObject(obj)
    End Function

    ''' <summary>
    ''' Walks up the parent chain from obj looking for the enclosing job step and stores it in
    ''' jobStep. For example, a response whose parent is a step sets jobStep to that step, while a
    ''' response whose parent is the job reaches the job, which has no parent step, and leaves
    ''' jobStep Nothing.
    ''' </summary>
    Private Sub SearchForStep(ByVal obj As IADTObject)
        ' A step given to the constructor or found earlier is kept; the search never replaces it.
        If Not jobStep Is Nothing Then
            Return
        End If
        If obj.CID = ClassIDEnum.JobStep Then
            jobStep = obj
        Else
            ' Top of the chain reached without a step, so jobStep stays Nothing and the object is
            ' treated as job-level.
            If obj.ParentObject Is Nothing Then
                Return
            End If
            ' The search stops at an independent object without looking at its parents.
            If TypeOf obj Is IADTIndependentObject Then
                Return
            End If
            SearchForStep(obj.ParentObject)
        End If
    End Sub

    ''' <summary>
    ''' Returns the DialogResult of whichever editor was shown. It returns OK after a successful
    ''' auto-save, and Cancel on missing rights or an exception.
    ''' </summary>
    Public Function EditObject(ByVal obj As IADTObject) As DialogResult

        Try
            ' Missing edit rights downgrade to read-only viewing; if view rights are missing too,
            ' the method ends here with an error and Cancel before any dialog opens.
            If Not job.CanPerform(SecurityActionsEnum.Edit) Then
                isReadOnly = True
                If Not job.CanPerform(SecurityActionsEnum.View) Then
                    ErrorHandling.ShowError(GetStringResource("You do not have permission to view this item"), Nothing)
                    Return DialogResult.Cancel
                End If
            End If

            Dim result As DialogResult
            ' A task is not edited on its own but through its step's editor. Its parent object is
            ' passed as the step, and a task with no parent gets Cancel from EditStep.
            If TypeOf obj Is ITask Then
                result = EditStep(obj.ParentObject)
            Else
                ' Must run before the dispatch, because jobStep decides the response type for job
                ' control actions and the event list in EditResponse.
                If jobStep Is Nothing Then
                    SearchForStep(obj)
                End If
                Select Case obj.CID
                    Case ClassIDEnum.Job
                        result = EditJob(obj)
                    Case ClassIDEnum.JobStep
                        result = EditStep(obj)
                    Case ClassIDEnum.JobControlAction
                        ' One dialog class serves both levels; the response type tells it whether
                        ' the action belongs to a step or to the whole job.
                        Dim newACtion As dlgJobControlAction
                        If Not jobStep Is Nothing Then
                            newACtion = New dlgJobControlAction(Context, job, obj, dlgJobControlAction.ResponseTypeEnum.JobStep)
                        Else
                            newACtion = New dlgJobControlAction(Context, job, obj, dlgJobControlAction.ResponseTypeEnum.Job)
                        End If
                        If isReadOnly Then
                            newACtion.isReadOnly = True
                        End If
                        result = newACtion.ShowDialog(parent)
                    Case ClassIDEnum.FileCaptureAction
                        Dim newAction As New dlgFileCaptureAction(Context, job, obj)
                        If isReadOnly Then
                            newAction.isReadOnly = True
                        End If
                        result = newAction.ShowDialog(parent)
                    Case ClassIDEnum.NotificationAction
                        Dim newAction As New dlgNotificationAction(Context, job, obj)
                        If isReadOnly Then
                            newAction.isReadOnly = True
                        End If
                        result = newAction.ShowDialog(parent)
                    Case ClassIDEnum.ScriptAction
                        Dim newAction As New dlgScriptAction(Context, job, obj)
                        If isReadOnly Then
                            newAction.isReadOnly = True
                        End If
                        result = newAction.ShowDialog(parent)
                    Case ClassIDEnum.FileCondition
                        Dim cond As New dlgFileCondition(Context, job, obj)
                        result = cond.ShowDialog(parent)
                    Case ClassIDEnum.JobCondition
                        Dim cond As New dlgJobCondition(Context, job, obj)
                        result = cond.ShowDialog(parent)
                    Case ClassIDEnum.ProcessCondition
                        Dim cond As New dlgProcessCondition(Context, job, obj)
                        result = cond.ShowDialog(parent)
                    Case ClassIDEnum.ScriptCondition
                        Dim cond As New dlgScriptCondition(Context, job, obj)
                        result = cond.ShowDialog(parent)
                    Case ClassIDEnum.Response
                        result = EditResponse(obj)
                    ' Trigger and monitor dialogs take only the context and the object, not the
                    ' job, and get the read-only flag assigned directly.
                    Case ClassIDEnum.ScheduleTrigger
                        Dim newEdit As New dlgEditScheduleTrigger(Context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.StartupTrigger
                        ' The lowercase context resolves to the Context field, because Visual
                        ' Basic names are not case-sensitive.
                        Dim newEdit As New dlgStartupTrigger(context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.WMITrigger
                        Dim newEdit As New dlgWMITrigger(context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.FileTrigger
                        Dim newEdit As New dlgFileTrigger(context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.ProcessTrigger
                        Dim newEdit As New dlgProcessTrigger(context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.EventLogMonitor
                        Dim newEdit As New dlgEventLogMonitor(Context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.ComputerMonitor
                        Dim newEdit As New dlgComputerMonitor(Context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.FileCaptureSpec
                        Dim newEdit As New dlgFileCaptureSpec(context, obj)
                        newEdit.isReadOnly = isReadOnly
                        result = newEdit.ShowDialog(parent)
                    Case ClassIDEnum.NetworkConnection
                        Dim newConnection As New dlgNetworkResource(context, obj)
                        newConnection.isReadOnly = isReadOnly
                        result = newConnection.ShowDialog(parent)
                    ' For an unsupported class the user sees an error naming it, and result keeps
                    ' its default value None, so no save follows and callers see a non-OK result.
                    Case Else
                        ErrorHandling.ShowError(obj.ClassName & " """ & obj.GetDescription() & """ cannot be edited from here.", Nothing)
                End Select
            End If
            ' Saving is skipped when the edited object is the job itself and runs only with
            ' autoSaveJob on. For example, an accepted trigger edit with autoSaveJob True calls
            ' ValidateObject(job) and, if that returns OK, job.Save.
            If result = DialogResult.OK AndAlso (Not obj.CID = ClassIDEnum.Job And autoSaveJob = True) Then
                result = ValidateObject(job)
                ' A non-OK validation result is returned as it is, and the job is left unsaved.
                If result = DialogResult.OK Then
                    job.Save()
                    Return DialogResult.OK
                End If
            End If
            Return result
        Catch ex As Exception
            ' Errors from dialogs, validation or saving are shown and reported as Cancel, so the
            ' exception does not reach callers.
            ErrorHandling.ShowError(ex, Nothing)
            Return DialogResult.Cancel
        Finally
        End Try


    End Function

    ''' <summary>
    ''' Validates the job being edited through ValidateObject and returns its result.
    ''' </summary>
    Private Function ValidateJob() As DialogResult
        Return ValidateObject(job)
    End Function

    ''' <summary>
    ''' The dialog is built from the job field, not from obj, and gets the current read-only flag.
    ''' </summary>
    Private Function EditJob(ByVal obj As IJob) As DialogResult
        Dim jobEditor As New dlgEditJob(Context, job)
        jobEditor.isReadOnly = isReadOnly
        Return jobEditor.ShowDialog(parent)
    End Function

    ''' <summary>
    ''' Chooses the step editor by the class ID of the step's task and returns the form's
    ''' DialogResult after it closes. A missing step, a step with no task, or an unknown task type
    ''' returns Cancel without showing any dialog.
    ''' </summary>
    Private Function EditStep(ByVal obj As IJobStep) As DialogResult
        If obj Is Nothing Then
            Return DialogResult.Cancel
        End If
        If obj.Task Is Nothing Then
            Return DialogResult.Cancel
        End If
        Select Case obj.Task.CID
            Case ClassIDEnum.ProgramExecutionTask
                Dim pep As New dlgProgramExecutionTask(obj, job, Context)
                If isReadOnly Then
                    pep.isReadOnly = True
                End If
                ' The form's DialogResult property is read after the modal dialog closes; it holds
                ' the same value ShowDialog returns.
                pep.ShowDialog(parent)
                Return pep.DialogResult
            Case ClassIDEnum.RestartTask
                Dim rt As New dlgRestartTask(obj, job, Context)
                If isReadOnly Then
                    rt.isReadOnly = True
                End If
                rt.ShowDialog(parent)
                Return rt.DialogResult
            Case ClassIDEnum.ServiceControlTask
                Dim sct As New dlgServiceControlTask(obj, job, Context)
                If isReadOnly Then
                    sct.isReadOnly = True
                End If
                sct.ShowDialog(parent)
                Return sct.DialogResult
            Case ClassIDEnum.ProcessTerminateTask
                Dim pt As New dlgProcessTerminateTask(obj, job, Context)
                If isReadOnly Then
                    pt.isReadOnly = True
                End If
                pt.ShowDialog(parent)
                Return pt.DialogResult
            Case ClassIDEnum.ScriptExecutionTask
                Dim pt As New dlgScriptExecutionTask(obj, job, Context)
                If isReadOnly Then
                    pt.isReadOnly = True
                End If
                pt.ShowDialog(parent)
                Return pt.DialogResult
            Case ClassIDEnum.NotificationTask
                Dim p As New dlgNotificationTask(obj, job, Context)
                If isReadOnly Then
                    p.isReadOnly = True
                End If
                p.ShowDialog(parent)
                Return p.DialogResult
            ' Addin tasks are edited through EditCustomTask, which checks installation and
            ' licensing before opening anything.
            Case ClassIDEnum.CustomTask
                Return EditCustomTask(obj)
            Case Else
                Return DialogResult.Cancel
        End Select
    End Function

    ''' <summary>
    ''' Builds a new step around a newly created task of class taskCID and lets the user edit it. It
    ''' returns the step on OK and Nothing otherwise; the step is handed back to the caller and not
    ''' attached to the job here.
    ''' </summary>
    Public Function CreateStep(ByVal taskCID As ClassIDEnum) As IJobStep
        Try
            Dim jst As JobStep = Context.Scheduler.CreateObject(ClassIDEnum.JobStep)
            Dim task As ITask = Context.Scheduler.CreateObject(taskCID)
            jst.Task = task
            If EditStep(jst) = DialogResult.OK Then
                Return jst
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Works like the other overload but for an addin task. The custom task takes the broker's
    ''' AddinID as its type and the broker's Name as its description, so EditStep routes it to
    ''' EditCustomTask, which looks up that ID again.
    ''' </summary>
    Public Function CreateStep(ByVal broker As CustomTaskBroker) As IJobStep
        Try
            Dim jst As JobStep = Context.Scheduler.CreateObject(ClassIDEnum.JobStep)
            Dim task As ICustomTask = Context.Scheduler.CreateObject(ClassIDEnum.CustomTask)
            task.CustomTaskTypeID = broker.AddinID
            task.TaskDescription = broker.Name
            jst.Task = task
            If EditStep(jst) = DialogResult.OK Then
                Return jst
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Opens the response editor after filling allowedEvents with the events a response may react
    ''' to in this context. Job-level events are used when no step is known; otherwise the events of
    ''' the step's task type are used.
    ''' </summary>
    Private Function EditResponse(ByVal response As IResponse) As DialogResult
        Try
            Dim respEditor As New dlgResponse(response, job, jobStep, Context)
            respEditor.isReadOnly = isReadOnly
            ' With no step known, the response belongs to the job, so only job-wide events such as
            ' start, end, success, failure, restart and skip are offered.
            If jobStep Is Nothing Then
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStarted, GetStringResource("jeJobStarted")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.Aborted, GetStringResource("jeAborted")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobEnded, GetStringResource("jeJobEnded")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobSucceeded, GetStringResource("jeJobSucceeded")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobFailed, GetStringResource("jeJobFailed")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepRestarted, GetStringResource("jeRestartedJob")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobRestartExceeded, GetStringResource("jeRestartLimitExceeded")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.Skipped, GetStringResource("jeJobSkipped")))
                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ConditionsFailed, GetStringResource("jeConditionsFailed")))
            Else
                ' A step without a task has no task events to offer, so the editor is not opened.
                If jobStep.Task Is Nothing Then
                    Return DialogResult.Cancel
                End If
                Select Case jobStep.Task.CID
                    Case ClassIDEnum.CustomTask
                        Dim broker As CustomTaskBroker = Nothing
                        ' Any exception from the lookup is dropped; broker then stays Nothing, and
                        ' no events are added for this task.
                        Try
                            broker = Context.AddinManager.GetAddin(CType(jobStep.Task, ICustomTask).CustomTaskTypeID)
                        Catch ex As Exception
                        End Try
                        If Not broker Is Nothing Then
                            ' Standard events come from the addin. An empty text means the addin
                            ' gives no wording, so the common description for that event is used
                            ' instead.
                            For Each result As KeyValuePair(Of JobEventEnum, String) In broker.StandardResponseEvents
                                If result.Value.Length = 0 Then
                                    respEditor.allowedEvents.Add(New ResponseEventListItem(result.Key, GetResponseEventDescription(result.Key)))
                                Else
                                    respEditor.allowedEvents.Add(New ResponseEventListItem(result.Key, result.Value))
                                End If
                            Next
                            ' Addin-specific events are all stored under JobEventEnum.Custom and
                            ' told apart by their EventID.
                            For Each cre As CustomResponseEvent In broker.CustomResponseEvents
                                respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.Custom, cre.EventID, cre.EventDescription))
                            Next
                            ' Named results defined by the addin are offered by their string key
                            ' and description rather than by a JobEventEnum value.
                            For Each res As KeyValuePair(Of String, String) In broker.DefinedResults
                                respEditor.allowedEvents.Add(New ResponseEventListItem(res.Key, res.Value))
                            Next
                        End If
                    ' Program tasks get the widest list, including exit-code, kill and threshold
                    ' events.
                    Case ClassIDEnum.ProgramExecutionTask
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepStarted, GetStringResource("jeStepStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepEnded, GetStringResource("jeStepEnded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepFailed, GetStringResource("jeStepFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskStarted, GetStringResource("jeTaskStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ConditionsFailed, GetStringResource("jeConditionsFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepSkipped, GetStringResource("jeStepSkipped")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskExecutionFailed, GetStringResource("jeTaskExecutionFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskFinished, GetStringResource("jeTaskFinished")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskSucceeded, GetStringResource("jeTaskSucceeded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskFailed, GetStringResource("jeTaskFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskCompletedWithExitCode, GetStringResource("jeTaskCompletedWithExitCode")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.OnKill, GetStringResource("jeOnKill")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskKilled, GetStringResource("jeTaskKilled")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepRestarted, GetStringResource("jeRestartedStep")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobRestartExceeded, GetStringResource("jeRestartLimitExceeded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskThresholdExceeded, GetStringResource("jeThreshold")))
                    ' Same as program tasks, except that completion with a result is added and the
                    ' step-skipped and on-kill events are left out.
                    Case ClassIDEnum.ScriptExecutionTask
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepStarted, GetStringResource("jeStepStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepEnded, GetStringResource("jeStepEnded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepFailed, GetStringResource("jeStepFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskStarted, GetStringResource("jeTaskStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ConditionsFailed, GetStringResource("jeConditionsFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskExecutionFailed, GetStringResource("jeTaskExecutionFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskFinished, GetStringResource("jeTaskFinished")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskSucceeded, GetStringResource("jeTaskSucceeded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskFailed, GetStringResource("jeTaskFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskCompletedWithExitCode, GetStringResource("jeTaskCompletedWithExitCode")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskCompletedWithResult, GetStringResource("jeTaskCompletedWithResult")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskKilled, GetStringResource("jeTaskKilled")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepRestarted, GetStringResource("jeRestartedStep")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobRestartExceeded, GetStringResource("jeRestartLimitExceeded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskThresholdExceeded, GetStringResource("jeThreshold")))

                    ' Service, restart and terminate tasks label success and failure with their
                    ' own task-specific resource keys.
                    Case ClassIDEnum.ServiceControlTask
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepStarted, GetStringResource("jeStepStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepEnded, GetStringResource("jeStepEnded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepFailed, GetStringResource("jeStepFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ConditionsFailed, GetStringResource("jeConditionsFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskExecutionFailed, GetStringResource("jeTaskExecutionFailedService")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskSucceeded, GetStringResource("jeTaskSucceededService")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ServiceFailed, GetStringResource("jeServiceFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepRestarted, GetStringResource("jeRestartedStep")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobRestartExceeded, GetStringResource("jeRestartLimitExceeded")))
                    Case ClassIDEnum.RestartTask
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepStarted, GetStringResource("jeStepStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepEnded, GetStringResource("jeStepEnded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepFailed, GetStringResource("jeStepFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ConditionsFailed, GetStringResource("jeConditionsFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskSucceeded, GetStringResource("jeTaskSucceededRestart")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskFailed, GetStringResource("jeTaskFailedRestart")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepRestarted, GetStringResource("jeRestartedStep")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobRestartExceeded, GetStringResource("jeRestartLimitExceeded")))
                    Case ClassIDEnum.ProcessTerminateTask
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepStarted, GetStringResource("jeStepStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepEnded, GetStringResource("jeStepEnded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepFailed, GetStringResource("jeStepFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ConditionsFailed, GetStringResource("jeConditionsFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskExecutionFailed, GetStringResource("jeTaskExecutionFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskSucceeded, GetStringResource("jeTaskSucceededProcessTerminate")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.TaskFailed, GetStringResource("jeTaskFailedProcessTerminate")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepRestarted, GetStringResource("jeRestartedStep")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobRestartExceeded, GetStringResource("jeRestartLimitExceeded")))
                    ' Notification tasks offer step-level events only and no task outcome events.
                    Case ClassIDEnum.NotificationTask
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepStarted, GetStringResource("jeStepStarted")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepEnded, GetStringResource("jeStepEnded")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepSkipped, GetStringResource("jeStepSkipped")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.ConditionsFailed, GetStringResource("jeConditionsFailed")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobStepRestarted, GetStringResource("jeRestartedStep")))
                        respEditor.allowedEvents.Add(New ResponseEventListItem(JobEventEnum.JobRestartExceeded, GetStringResource("jeRestartLimitExceeded")))

                End Select
            End If

            ' Task types not listed above reach this line with no events added here.
            Return respEditor.ShowDialog(parent)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return DialogResult.Cancel
        End Try
    End Function

    ''' <summary>
    ''' Edits a step whose task is provided by an addin. The task's CustomTaskTypeID must be among
    ''' the addin manager's loaded tasks, and the addin's feature must be available on the
    ''' scheduler; otherwise the user gets an error and Cancel.
    ''' </summary>
    Public Function EditCustomTask(ByVal jobStep As IJobStep) As DialogResult
        Try
            ' The parameter shadows the jobStep field, so this method works only on the step
            ' passed in.
            Dim ct As ICustomTask = jobStep.Task
            If Not Context.AddinManager.LoadedTasks.ContainsKey(ct.CustomTaskTypeID) Then
                ErrorHandling.ShowError("Task """ & ct.TaskDescription & """ requires a software component that has not been installed on this computer. The step cannot be edited.", Nothing)
                Return DialogResult.Cancel
            End If
            Dim br As CustomTaskBroker = Context.AddinManager.GetCustomTask(ct.CustomTaskTypeID)
            If Not br.FeatureAvailable(Context.Scheduler) Then
                ErrorHandling.ShowError("Task """ & ct.TaskDescription & """ requires features that have not been licensed for this server. The step cannot be edited.", Nothing)
                Return DialogResult.Cancel
            End If
            ' The addin builds its editing instance from the stored task definition, and
            ' CustomTaskStep hosts that instance inside the step dialog.
            Dim ui As CustomTaskInstance = br.CreateInstance(ct.TaskDefinition)
            Dim newEdit As New CustomTaskStep(jobStep, job, Context, br, ui)
            If isReadOnly Then
                newEdit.isReadOnly = True
            End If
            Return newEdit.ShowDialog(parent)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return DialogResult.Cancel
        End Try
    End Function

End Class
