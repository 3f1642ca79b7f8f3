' Stand-in for the scheduler service's client library: which class each ClassIDEnum value creates, and the
' class part of OIDs ("{class-guid}:{object-guid}").
Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Maps each ClassIDEnum value to the class it creates, and back again by a linear search of that
''' table; a type that is not in the table gives ClassIDEnum 0. A class name is resolved by
''' reflection in this namespace, and an unknown name throws. NewOID joins a class part to a fresh
''' braced, upper-case GUID; four types have a fixed class part, and any other type gets one from
''' the MD5 hash of its full name, so it is the same on every run.
''' </summary>
Friend NotInheritable Class ClassTable
    Private Shared ReadOnly Types As New Dictionary(Of ClassIDEnum, Type) From {
        {ClassIDEnum.Job, GetType(Job)}, {ClassIDEnum.JobGroup, GetType(JobGroup)}, {ClassIDEnum.JobQueue, GetType(JobQueue)},
        {ClassIDEnum.JobStep, GetType(JobStep)}, {ClassIDEnum.JobVariable, GetType(JobVariable)},
        {ClassIDEnum.ProgramExecutionTask, GetType(ProgramExecutionTask)}, {ClassIDEnum.CredentialProfile, GetType(CredentialProfile)},
        {ClassIDEnum.FileCaptureSpec, GetType(FileCaptureSpec)}, {ClassIDEnum.Schedule, GetType(Schedule)},
        {ClassIDEnum.DateSchedule, GetType(DateSchedule)}, {ClassIDEnum.SpecifyTimeCriterion, GetType(SpecifyTimeCriterion)},
        {ClassIDEnum.SpecifyDaysCriterion, GetType(SpecifyDaysCriterion)}, {ClassIDEnum.DaySpecification, GetType(DaySpecification)},
        {ClassIDEnum.DayIntervalCriterion, GetType(DayIntervalCriterion)}, {ClassIDEnum.ScheduleTrigger, GetType(ScheduleTrigger)},
        {ClassIDEnum.StartupTrigger, GetType(StartupTrigger)}, {ClassIDEnum.Script, GetType(Script)},
        {ClassIDEnum.ScriptLibrary, GetType(ScriptLibrary)}, {ClassIDEnum.MessagingServiceProvider, GetType(MessagingServiceProvider)},
        {ClassIDEnum.NotificationIndividual, GetType(NotificationIndividual)}, {ClassIDEnum.NotificationGroup, GetType(NotificationGroup)},
        {ClassIDEnum.NotificationAddress, GetType(NotificationAddress)}, {ClassIDEnum.NotificationGroupMember, GetType(NotificationGroupMember)},
        {ClassIDEnum.RemoteAgent, GetType(RemoteAgent)}, {ClassIDEnum.EventLogMonitor, GetType(EventLogMonitor)},
        {ClassIDEnum.ComputerMonitor, GetType(ComputerMonitor)}, {ClassIDEnum.FileTrigger, GetType(FileTrigger)},
        {ClassIDEnum.ProcessTrigger, GetType(ProcessTrigger)}, {ClassIDEnum.WMITrigger, GetType(WMITrigger)},
        {ClassIDEnum.FileCondition, GetType(FileCondition)}, {ClassIDEnum.JobCondition, GetType(JobCondition)},
        {ClassIDEnum.ProcessCondition, GetType(ProcessCondition)}, {ClassIDEnum.ScriptCondition, GetType(ScriptCondition)},
        {ClassIDEnum.Response, GetType(Response)}, {ClassIDEnum.JobEventFilter, GetType(JobEventFilter)},
        {ClassIDEnum.JobControlAction, GetType(JobControlAction)}, {ClassIDEnum.NotificationAction, GetType(NotificationAction)},
        {ClassIDEnum.ScriptAction, GetType(ScriptAction)}, {ClassIDEnum.FileCaptureAction, GetType(FileCaptureAction)},
        {ClassIDEnum.NotificationTask, GetType(NotificationTask)}, {ClassIDEnum.ScriptExecutionTask, GetType(ScriptExecutionTask)},
        {ClassIDEnum.ServiceControlTask, GetType(ServiceControlTask)}, {ClassIDEnum.RestartTask, GetType(RestartComputerTask)},
        {ClassIDEnum.ProcessTerminateTask, GetType(TerminateProcessTask)}, {ClassIDEnum.CustomTask, GetType(CustomTask)},
        {ClassIDEnum.NetworkConnection, GetType(NetworkConnection)}, {ClassIDEnum.SecurityTemplate, GetType(SecurityTemplate)},
        {ClassIDEnum.ExecutionHistoryItem, GetType(ExecutionHistoryItem)}, {ClassIDEnum.LogEvent, GetType(LogEvent)}}

    ' The class parts that the callers name; the other classes take one made from their name.
    Private Shared ReadOnly KnownClassGuids As New Dictionary(Of Type, String) From {
        {GetType(Job), "{1EC07219-59BE-4F02-A3BF-C7FDDA2AC982}"}, {GetType(JobGroup), "{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}"},
        {GetType(JobQueue), "{87B298FE-71CE-4540-805C-A1F56582BBDD}"}, {GetType(SecurityTemplate), "{75A43987-AB5A-4740-8867-2BFB8E7BDD60}"}}

    Friend Shared Function TypeOfClass(classID As ClassIDEnum) As Type
        Return Types(classID)
    End Function

    Friend Shared Function TypeOfClass(className As String) As Type
        Return GetType(ClassTable).Assembly.GetType(GetType(ClassTable).Namespace & "." & className, True)
    End Function

    Friend Shared Function ClassID(type As Type) As ClassIDEnum
        Return Types.FirstOrDefault(Function(entry) entry.Value Is type).Key
    End Function

    Friend Shared Function NewOID(type As Type) As String
        Dim classGuid As String = Nothing
        If Not KnownClassGuids.TryGetValue(type, classGuid) Then
            Using md5 As MD5 = MD5.Create()
                classGuid = New Guid(md5.ComputeHash(Encoding.UTF8.GetBytes(type.FullName))).ToString("B").ToUpperInvariant()
            End Using
        End If
        Return classGuid & ":" & Guid.NewGuid().ToString("B").ToUpperInvariant()
    End Function
End Class
