' Stand-in for the scheduler service's client library: the other classes that CreateObject makes, with the
' dependent objects that they hold. Their other members come with the callers that use them.

''' <summary>What starts a job.</summary>
Public Interface ITrigger
    Inherits IADTObject
End Interface

''' <summary>What must hold before a job or step runs.</summary>
Public Interface ICondition
    Inherits IADTObject
End Interface

''' <summary>What a response does.</summary>
Public Interface IAction
    Inherits IADTObject
End Interface

Public Class Trigger
    Inherits ADTObject
    Implements ITrigger
End Class

Public Class Condition
    Inherits ADTObject
    Implements ICondition
End Class

Public Class ResponseAction
    Inherits ADTObject
    Implements IAction
End Class

Public Class ScheduleTrigger
    Inherits Trigger

    Public ReadOnly Property Schedules As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Schedules")
        End Get
    End Property
End Class

''' <summary>What a job or step does when events happen.</summary>
Public Class Response
    Inherits ADTObject

    Public ReadOnly Property Events As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Events")
        End Get
    End Property

    Public ReadOnly Property actions As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Actions")
        End Get
    End Property
End Class

Public Class StartupTrigger : Inherits Trigger : End Class
Public Class EventLogMonitor : Inherits Trigger : End Class
Public Class ComputerMonitor : Inherits Trigger : End Class
Public Class FileTrigger : Inherits Trigger : End Class
Public Class ProcessTrigger : Inherits Trigger : End Class
Public Class WMITrigger : Inherits Trigger : End Class

Public Class FileCondition : Inherits Condition : End Class
Public Class JobCondition : Inherits Condition : End Class
Public Class ProcessCondition : Inherits Condition : End Class
Public Class ScriptCondition : Inherits Condition : End Class

Public Class JobControlAction : Inherits ResponseAction : End Class
Public Class NotificationAction : Inherits ResponseAction : End Class
Public Class ScriptAction : Inherits ResponseAction : End Class
Public Class FileCaptureAction : Inherits ResponseAction : End Class

Public Class ScriptExecutionTask : Inherits ADTObject : Implements ITask : End Class
Public Class NotificationTask : Inherits ADTObject : Implements ITask : End Class
Public Class ServiceControlTask : Inherits ADTObject : Implements ITask : End Class
Public Class RestartComputerTask : Inherits ADTObject : Implements ITask : End Class
Public Class TerminateProcessTask : Inherits ADTObject : Implements ITask : End Class
Public Class CustomTask : Inherits ADTObject : Implements ITask : End Class

Public Class CredentialProfile : Inherits ADTObject : Implements IADTIndependentObject : End Class
Public Class DateSchedule : Inherits ADTObject : Implements IADTIndependentObject : End Class
Public Class ScriptLibrary : Inherits ADTObject : Implements IADTIndependentObject : End Class
Public Class MessagingServiceProvider : Inherits ADTObject : Implements IADTIndependentObject : End Class
Public Class NotificationIndividual : Inherits ADTObject : Implements IADTIndependentObject : End Class
Public Class NotificationGroup : Inherits ADTObject : Implements IADTIndependentObject : End Class
Public Class RemoteAgent : Inherits ADTObject : Implements IADTIndependentObject : End Class

Public Class Schedule : Inherits ADTObject : End Class
Public Class SpecifyTimeCriterion : Inherits ADTObject : End Class
Public Class SpecifyDaysCriterion : Inherits ADTObject : End Class
Public Class DaySpecification : Inherits ADTObject : End Class
Public Class DayIntervalCriterion : Inherits ADTObject : End Class
Public Class Script : Inherits ADTObject : End Class
Public Class FileCaptureSpec : Inherits ADTObject : End Class
Public Class NotificationAddress : Inherits ADTObject : End Class
Public Class NotificationGroupMember : Inherits ADTObject : End Class
Public Class JobEventFilter : Inherits ADTObject : End Class
Public Class NetworkConnection : Inherits ADTObject : End Class
''' <summary>An event of the scheduler's log (written by JobRunner).</summary>
Public Class LogEvent : Inherits ADTObject : End Class
