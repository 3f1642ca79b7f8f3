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

''' <summary>What CanPerform asks about; the callers' spellings of one right share its bit.</summary>
<Flags>
Public Enum SecurityActionsEnum
    View = 1
    ADTSEC_VIEW = View
    adtSecurity_View = View
    sea_View = View
    cdViewObject = View
    cdSeeObject = View
    Browse = View
    Read = View
    ReadActions = View
    adSecurityReadProperty = View
    ViewJobDefinition = View
    ViewSummary = View
    ADTSEC_CREDENTIALS_READ = View
    PERM_VIEW_PARENT = View
    Access = View
    List = 2
    adSecurityListObject = List
    adSecurityActionEnumerateObjectsOfTheirOwn = List
    adSecurityReadState = 4
    Modify = 8
    ModifyObject = Modify
    ModifyObjectData = Modify
    ModifyAttributes = Modify
    adtSecurity_Modify = Modify
    adSecurityModify = Modify
    cdUpdateObject = Modify
    Edit = Modify
    SetProperties = Modify
    WriteData = Modify
    Change_In_Group = Modify
    Delete = 16
    adtSecurity_Delete = Delete
    adSecurityDeleteObject = Delete
    cdDeleteObject = Delete
    actDeleteObject = Delete
    ADTSEC_CREDENTIALS_DELETE = Delete
    Create_In = 32
    AddSubGroup = Create_In
    atsaNewJob = Create_In
    adtSecurity_Create = Create_In
    adSecurityCreateChild = Create_In
    actCreateObject = Create_In
    Duplicate = 64
    adtSecurity_Duplicate = Duplicate
    ADT_SEC_Execute = 128
    adtSecurity_Execute = ADT_SEC_Execute
    Perform = ADT_SEC_Execute
    adtSecurity_HoldRelease = 256
    ChangePermissions = 512
    ChangeSecurity = ChangePermissions
    ADTSEC_OBJECT_SECURITY_WRITE = ChangePermissions
    actSetSecurityTemplate = ChangePermissions
    adSecurityAdministerSecurity = ChangePermissions
    adSecurityGrantAccess = ChangePermissions
    adSecurityChangeOwner = 1024
    ViewHistoryAction = 2048
    SACanQuery = ViewHistoryAction
    acknowledgeStatus = 4096
    overrideStatus = 8192
    acknowledgeMessage = 16384
    modifySystemConfiguration = 32768
    adSecurityFullControl = &HFFFF
End Enum

''' <summary>The rights a security tab shows, as masks of SecurityActionsEnum.</summary>
<Flags>
Public Enum SecurityActionsBitmaskEnum
    View = SecurityActionsEnum.View
    List = SecurityActionsEnum.List
    Modify = SecurityActionsEnum.Modify
    Delete = SecurityActionsEnum.Delete
    Create = SecurityActionsEnum.Create_In
    AddMember = SecurityActionsEnum.Create_In
    AdministerSecurity = SecurityActionsEnum.ChangePermissions
    ChangeOwner = SecurityActionsEnum.adSecurityChangeOwner
    FullControl = SecurityActionsEnum.adSecurityFullControl
End Enum

''' <summary>The HRESULTs (COMException.ErrorCode) of the scheduler's errors.</summary>
Public Enum ADTError
    ADT_E_OBJ_NOT_FOUND = &H80040301
    ADT_E_NO_PERMISSION = &H80040302
    ''' <summary>An account name that the server cannot resolve.</summary>
    ADT_E_INVALID_NAME = &HC004A808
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

''' <summary>The status of a job or an instance. A failure has bit 30 set. The callers' spellings of one status
''' share its value; a status that only one caller names has a value of its own.</summary>
Public Enum JobStatusEnum
    ADT_STATUS_UNKNOWN = 0
    Unknown = ADT_STATUS_UNKNOWN
    ADT_STATUS_PENDING = 1
    Eligible = ADT_STATUS_PENDING
    ADT_STATUS_QUEUED = 2
    Internal_QueueRequested = ADT_STATUS_QUEUED
    ADT_STATUS_STARTING = 3
    Started = ADT_STATUS_STARTING
    Internal_StartRequsted = ADT_STATUS_STARTING
    ADT_STATUS_RUNNING = 4
    Running = ADT_STATUS_RUNNING
    ADT_STATUS_WAITING_FOR_CONDITION = 5
    Dependencies = ADT_STATUS_WAITING_FOR_CONDITION
    Internal_VerifyingDependencies = ADT_STATUS_WAITING_FOR_CONDITION
    ADT_STATUS_WAITING_FOR_PREVIOUS_INSTANCE = 6
    ADT_STATUS_WAITING_FOR_RESOURCE = 7
    ADT_STATUS_WAITING_FOR_RESTART = 8
    Retry_Scheduled = ADT_STATUS_WAITING_FOR_RESTART
    ADT_STATUS_WAITING_FOR_TRIGGER = 9
    Scheduled = ADT_STATUS_WAITING_FOR_TRIGGER
    ADT_STATUS_ABORTING = 10
    AwaitingCancellation = ADT_STATUS_ABORTING
    ADT_STATUS_SUCCESS = 16
    Completed_OK = ADT_STATUS_SUCCESS
    ADT_STATUS_SKIPPED = 17
    Skipped = ADT_STATUS_SKIPPED
    ADT_STATUS_CONDITION_NOT_MET = 18
    OKWithWarnings = 19
    Warning = OKWithWarnings
    Completed_With_Warning = OKWithWarnings
    ' The failed-jobs panel lists Ok with the statuses that completed with warnings.
    Ok = OKWithWarnings
    ManuallySucceededWithWarnings = 20
    NoSchedules = 21
    Unscheduled = NoSchedules
    Internal_NotScheduled = NoSchedules
    Internal_NotQueued = 22
    Completed_NeverRun = 23
    DependentJobNotRun = 24
    TimedOutCompleted = 25
    Completed_TimeExpired = 26
    Completed_LifetimeTimeout = 27
    Completed_InactivityTimeout = 28
    CancelExecutionDependency = 32
    ResumeExecutionDependency = 33
    WakeUpExecutionDependency = 34
    PauseExecutionDependency = 35
    StopExecutionDependency = 36
    HoldExecutionDependency = 37
    RetryExecutionDependency = 38
    NTServiceRequestedToPause = 40
    NTServiceRequestedToContinue = 41
    NTServicePausePending = 42
    NTServiceContinuePending = 43
    ADT_STATUS_ERROR = &H40000001
    [Error] = ADT_STATUS_ERROR
    Failed = ADT_STATUS_ERROR
    ADT_STATUS_ABORTED_BY_USER = &H40000002
    ADT_STATUS_ABANDONED = &H40000003
    Vanished = ADT_STATUS_ABANDONED
    ADT_STATUS_CONDITION_FAIL = &H40000004
    ADT_STATUS_EXECUTION_FAIL = &H40000005
    Executed = ADT_STATUS_EXECUTION_FAIL
    ADT_STATUS_JOB_KILLED_TIMEOUT = &H40000006
    TimedOut = ADT_STATUS_JOB_KILLED_TIMEOUT
    ADT_STATUS_JOB_SKIPPED_STATUS_FAILREQ = &H40000007
    ADT_STATUS_KILLING = &H40000008
    ADT_STATUS_RESOURCE_FAIL = &H40000009
    FailedWithWarnings = &H4000000A
    ManuallyFailed = &H4000000B
    FailedDependency = &H4000000C
    FailedDependencyWithWarnings = &H4000000D
    Completed_RetriesExhausted = &H4000000E
    FailExecutionDependency = &H4000000F
    SecurityInvalidLogon = &H40000010
    SecurityObjectNotFound = &H40000011
    SecurityInsufficientPermissions = &H40000012
    SecurityUnknown = &H40000013
    DoesNotExist = &H40000014
    IsDeleted = &H40000015
End Enum

''' <summary>The type of a log event, in order of severity; alerts that are more than information are 2, 8 and 16.</summary>
Public Enum MessageTypeEnum
    adtFYI = 0
    Success = adtFYI
    Information = 1
    Informational = Information
    Info = Information
    msgInfo = Information
    msgDebug = adtFYI
    adtInfo = Information
    Warning = 2
    msgWarning = Warning
    adtWarning = Warning
    [Error] = 8
    Error_Level = [Error]
    ServerError = [Error]
    Fault = [Error]
    ChildFailed = [Error]
    msgError = [Error]
    adtError = [Error]
    Failure = [Error]
    ErrorSystem = 16
    msgFatal = ErrorSystem
    adtFatal = ErrorSystem
End Enum

''' <summary>How grave an ADError is.</summary>
Public Enum ADErrorSeverity
    adSeveritySuccess = 0
    msgSuccess = adSeveritySuccess
    ADERROR_MESSAGE = adSeveritySuccess
    adSeverityInformation = 1
    ADERROR_INFORMATION = adSeverityInformation
    Info = adSeverityInformation
    Informational = adSeverityInformation
    msgInfo = adSeverityInformation
    adSeverityWarning = 2
    ADERROR_WARNING = adSeverityWarning
    Warning = adSeverityWarning
    msgWarning = adSeverityWarning
    adSeverityMinor = adSeverityWarning
    NonFatalError = adSeverityWarning
    msgOverrideable = adSeverityWarning
    adSeverityError = 8
    [Error] = adSeverityError
    err = adSeverityError
    Error_Level = adSeverityError
    msgError = adSeverityError
    msgException = adSeverityError
    adSeverityCritical = 16
    adSeverityFatal = adSeverityCritical
    Critical = adSeverityCritical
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

''' <summary>The scheduler's role, a flag set (Scheduler.EngineMode).</summary>
<Flags>
Public Enum EngineModeEnum
    em_Master = 1
    adtEngineModeMaster = em_Master
    em_Slave = 2
    em_Agent_Restricted = 4
End Enum

''' <summary>The same roles under the names that 003's utils gives them.</summary>
<Flags>
Public Enum SchedulerEngineModeEnum
    Master = EngineModeEnum.em_Master
    Agent = EngineModeEnum.em_Slave
    RestrictedAgent = EngineModeEnum.em_Agent_Restricted
End Enum

Public Enum ConnectionStatusEnum
    csConnected = 0
    csConnectionFailed = 1
End Enum

Public Enum ComputerMonitorTypeEnum
    CMT_CHECK_PING = 0
    CMT_CHECK_REPLY = 1
End Enum

Public Enum DaySpecificationTypeEnum
    adSchedSpecifyDayOfWeek = 0
    adSchedSpecifyDayOfWeekInMonth = 1
    adSchedSpecifyIndividualDays = 2
End Enum

<Flags>
Public Enum DialOptionsEnum
    TAPIDialPagerID = 1
    TAPIUseWaitString = 2
End Enum

Public Enum FileConditionTypeEnum
    FileExists = 0
    FileNotExists = 1
End Enum

''' <summary>What a schedule trigger does on a holiday; its values start at 1, as the trigger dialog maps them.</summary>
Public Enum HolidayTreatmentEnum
    eNoExecution = 1
    eRunOnNearestBusinessDay = 2
    eRunOnPreviousBusinessDay = 3
    eRunOnNextBusinessDay = 4
    eRunOnNearestNonHolidayDate = 5
    eRunOnPreviousNonHolidayDate = 6
    eRunOnNextNonHolidayDate = 7
End Enum

Public Enum JobConditionInstanceEnum
    JobConditionInstanceSinceExecution = 0
    JobConditionInstanceMostRecent = 1
    JobConditionInstanceMostRecentSinceExecution = 2
End Enum

<Flags>
Public Enum JobConditionOptionEnum
    JobCondition_StaysTriggered = 1
End Enum

''' <summary>What a job condition waits for; the diagram's jct names are the same conditions.</summary>
Public Enum JobConditionTypeEnum
    JobConditionJobMustBeRunning = 1
    jctStarted = JobConditionJobMustBeRunning
    JobConditionJobMustNotBeRunning = 2
    jctReadyToRun = JobConditionJobMustNotBeRunning
    JobConditionJobMustHaveRun = 3
    jctSucceeded = JobConditionJobMustHaveRun
    JobConditionJobMustHaveFailed = 4
    jctFailed = JobConditionJobMustHaveFailed
    JobConditionJobMustHaveCompleted = 5
    jctComplete = JobConditionJobMustHaveCompleted
End Enum

Public Enum JobControlActionsEnum
    jcStartJob = 0
    RunJob = jcStartJob
    HoldJob = 1
    UnholdJob = 2
    FreezeJob = 3
    UnfreezeJob = 4
    ChainToJob = 5
    jcRestartCurrentJob = 6
    jcRepeatCurrentStep = 7
    jcSkipToStep = 8
    jcFailJob = 9
    jcFailStep = 10
    jcSucceedJob = 11
    jcSucceedStep = 12
    jcTerminateStep = 13
    jcTerminateJob = 14
    jcEnableJob = 15
    jcDisableJob = 16
    jcUpdateJobCondition = 17
End Enum

Public Enum MessagingServiceTypeEnum
    SMS = 0
    Jabber = 1
    MSN = 2
    SNPP = 3
End Enum

''' <summary>SMS transmission types; the provider files that are imported give the number.</summary>
Public Enum SMSTransmissionTypeEnum
    Text = 0
End Enum

Public Enum ObjectImportActionEnum
    ACTION_IMPORT = 0
    ACTION_SKIP = 1
End Enum

Public Enum ObjectImportStateEnum
    NEW_OBJECT = 0
    ALREADY_EXISTS = 1
    DUPLICATE_KEY = 2
End Enum

Public Enum OccurrenceTypeEnum
    adSchedFirstOccurrence = 0
    adSchedSecondOccurrence = 1
    adSchedThirdOccurrence = 2
    adSchedFourthOccurrence = 3
    adSchedFifthOccurrence = 4
    adSchedLastOccurrence = 5
End Enum

''' <summary>A program's priority class, as the system numbers them.</summary>
Public Enum ProcessPriorityEnum
    IdlePriorityClass = &H40
    BelowNormalPriorityClass = &H4000
    NormalPriorityClass = &H20
    AboveNormalPriorityClass = &H8000
    HighPriorityClass = &H80
    RealtimePriorityClass = &H100
End Enum

Public Enum ScheduleDimensionEnum
    [Date] = 0
    Time = 1
End Enum

Public Enum TerminateOptionsEnum
    adtTerminateOptions_AllAction = 1
End Enum

Public Enum TimeZoneRuleEnum
    eUseLocalTimeZone = 0
    eUseMasterTimeZone = 1
    eUseSpecificTimeZone = 2
End Enum

''' <summary>Monday to Sunday, and Monday to Friday together.</summary>
Public Enum WeekdayEnum
    adSchedMonday = 1
    adSchedTuesday = 2
    adSchedWednesday = 3
    adSchedThursday = 4
    adSchedFriday = 5
    adSchedSaturday = 6
    adSchedSunday = 7
    adSchedWeekDays = 8
End Enum

Public Enum SecEntityType
    User = 1
End Enum

<Flags>
Public Enum OptionBits_ImportResults
    ImportOptions_None = 0
End Enum

<Flags>
Public Enum ImportSaveOptions
    SAVE_NOTHING = 0
    SAVE_JOB_HISTORY = 1
    SAVE_SECURITY = 2
End Enum

''' <summary>A filter's yes, no, or either.</summary>
Public Enum TriStateBoolean
    TSBFalse = 0
    TSBTrue = 1
    TSBEither = -1
End Enum

''' <summary>A firewall type; the console numbers the others from 1.</summary>
Public Enum FirewallTypeEnum
    None = 0
End Enum

''' <summary>The events a response answers; each event's name is the key of its description. The diagram's je names
''' and the wizard's Job_Fails are the same events as the names they stand for.</summary>
Public Enum JobEventEnum
    JobStarted = 1
    JobSucceeded = 2
    JobFailed = 3
    JobEnded = 4
    Aborted = 5
    ConditionsFailed = 6
    JobRestartExceeded = 7
    JobStepStarted = 8
    JobStepEnded = 9
    JobStepFailed = 10
    JobStepSkipped = 11
    JobStepRestarted = 12
    Skipped = 13
    OnKill = 14
    ServiceFailed = 15
    Custom = 16
    TaskStarted = 17
    TaskSucceeded = 18
    TaskFailed = 19
    TaskFinished = 20
    TaskKilled = 21
    TaskExecutionFailed = 22
    TaskCompletedWithExitCode = 23
    TaskCompletedWithResult = 24
    TaskThresholdExceeded = 25
    DefinedResult = 26
    jeJobTimedOut = 27
    jeJobNotRunnable = 28
    jeSubJobFailed = 29
    jeStepNotReady = 30
    jeStepNotRunnable = 31
    jeStepTimedOut = 32
    jeDoNothing = 33
    Pass = 34
    Failure = 35
    [Error] = 36
    Running = 37
    Ready = 38
    SchedulePeriod_End = 39
    Unscheduled = 40
    Ended = 41
    Release = 42
    BeginScan = 43
    AbortJob = 44
    EndScan = 45
    BeginCheck = 46
    BeginMirror = 47
    BeginUpdate = 48
    BeginCapture = 49
    Success = 50
    DriveCountMatch = 51
    FinalStatus = 52
    jeStarted = JobStarted
    jeJobSucceeded = JobSucceeded
    jeJobFailed = JobFailed
    Job_Fails = JobFailed
    jeStepSucceeded = TaskSucceeded
    jeStepFailed = JobStepFailed
End Enum

''' <summary>What a program step waits for after starting the program (flags).</summary>
<Flags>
Public Enum WaitForStartupOption
    none = 0
    delay = 1
    InputIdle = 2
End Enum

''' <summary>How a restart step shuts the computer down (flags; without RestartComputer it only shuts down).</summary>
<Flags>
Public Enum RestartTaskOptionsFlags
    RestartComputer = 1
    ForceAppsClosed = 2
End Enum

''' <summary>The client's option sets that callers name through their holder.</summary>
Public NotInheritable Class ADTEnumerations
    ''' <summary>When a process trigger fires (flags).</summary>
    <Flags>
    Public Enum TriggerOptions
        ptoTriggerProcessStarted = 1
        ptoTriggerProcessEnded = 2
        ptoTriggerProcessMemExceeds = 4
    End Enum
End Class
