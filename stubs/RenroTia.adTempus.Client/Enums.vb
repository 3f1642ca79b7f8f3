' Stand-in for the scheduler service's client library: its enumerations. A value that the callers spell
' several ways has each of their spellings, as aliases of one value.

''' <summary>The classes of scheduler objects (see ClassTable for the class each value creates).</summary>
Public Enum ClassIDEnum
    Job = 1
    JobClass = Job
    JobClassID = Job
    ADT_CLID_JOB = Job
    adJobClass = Job
    atmClassJob = Job
    cidJob = Job
    JobGroup = 2
    ADT_ClassId_JobGroup = JobGroup
    adJobGroupClass = JobGroup
    adtClassJobGroup = JobGroup
    cidJobGroup = JobGroup
    JobQueue = 3
    ADTClassQueue = JobQueue
    adJobQueueClass = JobQueue
    JobStep = 4
    CLASS_JobStep = JobStep
    JobVariable = 5
    ADT_CLID_JOBVARIABLE = JobVariable
    ProgramExecutionTask = 6
    CLASS_ProgramExecutionTask = ProgramExecutionTask
    CredentialProfile = 7
    CredentialProfileClass = CredentialProfile
    CLSID_CredentialProfile = CredentialProfile
    FileCaptureSpec = 8
    CLSID_FileCaptureSpec = FileCaptureSpec
    FILE_CAPTURE_SPEC = FileCaptureSpec
    Schedule = 9
    adSchedule = Schedule
    eSchedule = Schedule
    iSchedule = Schedule
    DateSchedule = 10
    adDateSchedule = DateSchedule
    eDateSchedule = DateSchedule
    iDateSchedule = DateSchedule
    SpecifyTimeCriterion = 11
    adSpecifyTimeCriterion = SpecifyTimeCriterion
    SpecifyDaysCriterion = 12
    adSpecifyDaysCriterion = SpecifyDaysCriterion
    DaySpecification = 13
    adDaySpecification = DaySpecification
    DayIntervalCriterion = 14
    adDayIntervalCriterion = DayIntervalCriterion
    ScheduleTrigger = 15
    adTrigSchedule = ScheduleTrigger
    StartupTrigger = 16
    adTrigOnStartup = StartupTrigger
    Script = 17
    iScript = Script
    ScriptLibrary = 18
    iScriptLibrary = ScriptLibrary
    OID_SCRIPTLIB = ScriptLibrary
    MessagingServiceProvider = 19
    iMessagingServiceProvider = MessagingServiceProvider
    NotificationIndividual = 20
    NotificationIndividual_CID = NotificationIndividual
    wfNotificationIndividual = NotificationIndividual
    iNotificationRecipient = NotificationIndividual
    NotificationGroup = 21
    NotificationGroup_CID = NotificationGroup
    wfNotificationGroup = NotificationGroup
    iNotificationGroup = NotificationGroup
    NotificationAddress = 22
    wfNotificationAddress = NotificationAddress
    NotificationGroupMember = 23
    GroupMember = NotificationGroupMember
    RemoteAgent = 24
    iServerAgent = RemoteAgent
    EventLogMonitor = 25
    ComputerMonitor = 26
    FileTrigger = 27
    ProcessTrigger = 28
    WMITrigger = 29
    FileCondition = 30
    JobCondition = 31
    ProcessCondition = 32
    ScriptCondition = 33
    Response = 34
    JobEventFilter = 35
    JobControlAction = 36
    NotificationAction = 37
    ScriptAction = 38
    FileCaptureAction = 39
    NotificationTask = 40
    ScriptExecutionTask = 41
    ServiceControlTask = 42
    RestartTask = 43
    ProcessTerminateTask = 44
    CustomTask = 45
    NetworkConnection = 46
    SecurityTemplate = 47
    ExecutionHistoryItem = 48
    LogEvent = 49
End Enum

''' <summary>What CanPerform asks about.</summary>
Public Enum SecurityActionsEnum
    ADT_SEC_Execute = 1
End Enum

''' <summary>The HRESULTs (COMException.ErrorCode) of the scheduler's errors.</summary>
Public Enum ADTError
    ADT_E_OBJ_NOT_FOUND = &H80040301
    ADT_E_NO_PERMISSION = &H80040302
End Enum

''' <summary>JobExecutionOptions.options flags.</summary>
<Flags>
Public Enum ADTJobExecutionOptionsType
    None = 0
    ForceNewInstance = 1
    ForceRunOnMaster = 2
    ForceStartHeld = 4
    IgnoreHeldResourceQueue = 8
    IgnoreJobLevelConditions = 16
    IgnoreStepLevelConditions = 32
    SkipIfMasterNotAvailable = 64
    EditingOff = 128
    SilentMode = 256
End Enum

''' <summary>maxRecords of GetObjectsWhere.</summary>
Public Enum PaginationType
    ADT_PAGINATION_RETURN_ALL_OBJECTS = 0
End Enum

''' <summary>The status of a job or an instance. A failure has bit 30 set.</summary>
Public Enum JobStatusEnum
    ADT_STATUS_UNKNOWN = 0
    ADT_STATUS_PENDING = 1
    ADT_STATUS_QUEUED = 2
    ADT_STATUS_STARTING = 3
    ADT_STATUS_RUNNING = 4
    ADT_STATUS_WAITING_FOR_CONDITION = 5
    ADT_STATUS_WAITING_FOR_PREVIOUS_INSTANCE = 6
    ADT_STATUS_WAITING_FOR_RESOURCE = 7
    ADT_STATUS_WAITING_FOR_RESTART = 8
    ADT_STATUS_WAITING_FOR_TRIGGER = 9
    ADT_STATUS_ABORTING = 10
    ADT_STATUS_SUCCESS = 16
    ADT_STATUS_SKIPPED = 17
    ADT_STATUS_CONDITION_NOT_MET = 18
    ADT_STATUS_ERROR = &H40000001
    ADT_STATUS_ABORTED_BY_USER = &H40000002
    ADT_STATUS_ABANDONED = &H40000003
    ADT_STATUS_CONDITION_FAIL = &H40000004
    ADT_STATUS_EXECUTION_FAIL = &H40000005
    ADT_STATUS_JOB_KILLED_TIMEOUT = &H40000006
    ADT_STATUS_JOB_SKIPPED_STATUS_FAILREQ = &H40000007
    ADT_STATUS_KILLING = &H40000008
    ADT_STATUS_RESOURCE_FAIL = &H40000009
End Enum

''' <summary>The type of a log event.</summary>
Public Enum MessageTypeEnum
    Information = 1
    Warning = 2
    [Error] = 8
End Enum

''' <summary>Job.StepExecutionRule: what a failed step does to the steps after it.</summary>
Public Enum StepExecutionSequenceEnum
    seqStopOnFailure = 0
    seqContinueOnFailure = 1
End Enum

''' <summary>How a task's result is judged.</summary>
Public Enum SuccessCriterionEnum
    ExitCode = 0
    TestExitCode = 1
    Rule = 2
    FailStep = 3
    SucceedStep = 4
    ReportStepFail = 5
    ReportStepSuccess = 6
End Enum

''' <summary>The exit-code test, in the order of the console's comparison list.</summary>
Public Enum ExitCodeTestTypeEnum
    LessThan = 0
    LessThanOrEqual = 1
    Equal = 2
    NotEqual = 3
    GreaterThanOrEqual = 4
    GreaterThan = 5
    Between = 6
    Odd = 7
    Even = 8
    HResultSucceeded = 9
    HResultFailed = 10
End Enum
