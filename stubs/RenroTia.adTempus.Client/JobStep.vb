' Stand-in for the scheduler service's client library: a job's steps, the tasks they perform, and job
' variables.

Public Interface IJobStep
    Inherits IADTObject
    Property Name As String
    Property Description As String
    Property Enabled As Boolean
    ReadOnly Property StepNumber As Integer
    Property Task As ITask
    ReadOnly Property Conditions As IConditions
    ReadOnly Property Responses As IResponses
    Property ConditionFailureAction As Integer
    Property ConditionRule As Integer
    Property ConditionScript As Script
End Interface

Public Class JobStep
    Inherits ADTObject
    Implements IJobStep

    Public Property Name As String Implements IJobStep.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property Description As String Implements IJobStep.Description
        Get
            Return GetValue("Description", "")
        End Get
        Set(value As String)
            SetValue("Description", value)
        End Set
    End Property

    Public Property Enabled As Boolean Implements IJobStep.Enabled
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    Public ReadOnly Property StepNumber As Integer Implements IJobStep.StepNumber
        Get
            Return m_Element.ElementsBeforeSelf("Object").Count() + 1
        End Get
    End Property

    Public Property Task As ITask Implements IJobStep.Task
        Get
            Return CType(GetLinked("Task"), ITask)
        End Get
        Set(value As ITask)
            SetLinked("Task", value)
        End Set
    End Property

    Public ReadOnly Property Conditions As IConditions Implements IJobStep.Conditions
        Get
            Return GetChildren(Of Conditions)("Conditions")
        End Get
    End Property

    Public ReadOnly Property Responses As IResponses Implements IJobStep.Responses
        Get
            Return GetChildren(Of Responses)("Responses")
        End Get
    End Property

    Public Property ConditionFailureAction As Integer Implements IJobStep.ConditionFailureAction
        Get
            Return GetValue("ConditionFailureAction", 0)
        End Get
        Set(value As Integer)
            SetValue("ConditionFailureAction", value)
        End Set
    End Property

    Public Property ConditionRule As Integer Implements IJobStep.ConditionRule
        Get
            Return GetValue("ConditionRule", 0)
        End Get
        Set(value As Integer)
            SetValue("ConditionRule", value)
        End Set
    End Property

    Public Property ConditionScript As Script Implements IJobStep.ConditionScript
        Get
            Return CType(GetLinked("ConditionScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("ConditionScript", value)
        End Set
    End Property
End Class

Public Interface ITask
    Inherits IADTObject
End Interface

Public Interface IProgramExecutionTask
    Inherits ITask
    Property ExecutionTarget As String
    Property CommandLineScript As Script
    Property SuccessRuleScript As Script
    Property CommandLineParameters As String
    Property StartupDirectory As String
    Property SkipIfAlreadyRunning As Boolean
    Property WindowMode As Integer
    Property Priority As ProcessPriorityEnum
    Property MaxRunTime As Integer
    Property WaitOptions As Integer
    Property WaitLimit As Integer
    Property SuccessCriterion As SuccessCriterionEnum
    Property ExitCodeCriterion As ExitCodeTestTypeEnum
    Property SuccessMinCode As Integer
    Property SuccessMaxCode As Integer
End Interface

Public Class ProgramExecutionTask
    Inherits ADTObject
    Implements IProgramExecutionTask

    Public Property ExecutionTarget As String Implements IProgramExecutionTask.ExecutionTarget
        Get
            Return GetValue("ExecutionTarget", "")
        End Get
        Set(value As String)
            SetValue("ExecutionTarget", value)
        End Set
    End Property

    Public Property CommandLineScript As Script Implements IProgramExecutionTask.CommandLineScript
        Get
            Return CType(GetLinked("CommandLineScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("CommandLineScript", value)
        End Set
    End Property

    Public Property SuccessRuleScript As Script Implements IProgramExecutionTask.SuccessRuleScript
        Get
            Return CType(GetLinked("SuccessRuleScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("SuccessRuleScript", value)
        End Set
    End Property

    Public Property CommandLineParameters As String Implements IProgramExecutionTask.CommandLineParameters
        Get
            Return GetValue("CommandLineParameters", "")
        End Get
        Set(value As String)
            SetValue("CommandLineParameters", value)
        End Set
    End Property

    Public Property StartupDirectory As String Implements IProgramExecutionTask.StartupDirectory
        Get
            Return GetValue("StartupDirectory", "")
        End Get
        Set(value As String)
            SetValue("StartupDirectory", value)
        End Set
    End Property

    Public Property SkipIfAlreadyRunning As Boolean Implements IProgramExecutionTask.SkipIfAlreadyRunning
        Get
            Return GetValue("SkipIfAlreadyRunning", False)
        End Get
        Set(value As Boolean)
            SetValue("SkipIfAlreadyRunning", value)
        End Set
    End Property

    Public Property WindowMode As Integer Implements IProgramExecutionTask.WindowMode
        Get
            Return GetValue("WindowMode", 0)
        End Get
        Set(value As Integer)
            SetValue("WindowMode", value)
        End Set
    End Property

    Public Property Priority As ProcessPriorityEnum Implements IProgramExecutionTask.Priority
        Get
            Return GetValue("Priority", ProcessPriorityEnum.NormalPriorityClass)
        End Get
        Set(value As ProcessPriorityEnum)
            SetValue("Priority", value)
        End Set
    End Property

    Public Property MaxRunTime As Integer Implements IProgramExecutionTask.MaxRunTime
        Get
            Return GetValue("MaxRunTime", 0)
        End Get
        Set(value As Integer)
            SetValue("MaxRunTime", value)
        End Set
    End Property

    Public Property WaitOptions As Integer Implements IProgramExecutionTask.WaitOptions
        Get
            Return GetValue("WaitOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitOptions", value)
        End Set
    End Property

    Public Property WaitLimit As Integer Implements IProgramExecutionTask.WaitLimit
        Get
            Return GetValue("WaitLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitLimit", value)
        End Set
    End Property

    Public Property SuccessCriterion As SuccessCriterionEnum Implements IProgramExecutionTask.SuccessCriterion
        Get
            Return GetValue("SuccessCriterion", CType(0, SuccessCriterionEnum))
        End Get
        Set(value As SuccessCriterionEnum)
            SetValue("SuccessCriterion", value)
        End Set
    End Property

    Public Property ExitCodeCriterion As ExitCodeTestTypeEnum Implements IProgramExecutionTask.ExitCodeCriterion
        Get
            Return GetValue("ExitCodeCriterion", ExitCodeTestTypeEnum.Equal)
        End Get
        Set(value As ExitCodeTestTypeEnum)
            SetValue("ExitCodeCriterion", value)
        End Set
    End Property

    Public Property SuccessMinCode As Integer Implements IProgramExecutionTask.SuccessMinCode
        Get
            Return GetValue("SuccessMinCode", 0)
        End Get
        Set(value As Integer)
            SetValue("SuccessMinCode", value)
        End Set
    End Property

    Public Property SuccessMaxCode As Integer Implements IProgramExecutionTask.SuccessMaxCode
        Get
            Return GetValue("SuccessMaxCode", 0)
        End Get
        Set(value As Integer)
            SetValue("SuccessMaxCode", value)
        End Set
    End Property
End Class

Public Interface IScriptExecutionTask
    Inherits ITask
    Property Script As Script
    Property ScriptFile As String
    Property ScriptFileLanguage As String
    Property MaxRunTime As Integer
    Property SuccessCriterion As SuccessCriterionEnum
    Property ExitCodeCriterion As Integer
    Property SuccessMinCode As Integer
    Property SuccessMaxCode As Integer
End Interface

Public Class ScriptExecutionTask
    Inherits ADTObject
    Implements IScriptExecutionTask

    Public Property Script As Script Implements IScriptExecutionTask.Script
        Get
            Return CType(GetLinked("Script"), Script)
        End Get
        Set(value As Script)
            SetLinked("Script", value)
        End Set
    End Property

    Public Property ScriptFile As String Implements IScriptExecutionTask.ScriptFile
        Get
            Return GetValue("ScriptFile", "")
        End Get
        Set(value As String)
            SetValue("ScriptFile", value)
        End Set
    End Property

    Public Property ScriptFileLanguage As String Implements IScriptExecutionTask.ScriptFileLanguage
        Get
            Return GetValue("ScriptFileLanguage", "VBScript")
        End Get
        Set(value As String)
            SetValue("ScriptFileLanguage", value)
        End Set
    End Property

    Public Property MaxRunTime As Integer Implements IScriptExecutionTask.MaxRunTime
        Get
            Return GetValue("MaxRunTime", 0)
        End Get
        Set(value As Integer)
            SetValue("MaxRunTime", value)
        End Set
    End Property

    Public Property SuccessCriterion As SuccessCriterionEnum Implements IScriptExecutionTask.SuccessCriterion
        Get
            Return GetValue("SuccessCriterion", CType(0, SuccessCriterionEnum))
        End Get
        Set(value As SuccessCriterionEnum)
            SetValue("SuccessCriterion", value)
        End Set
    End Property

    Public Property ExitCodeCriterion As Integer Implements IScriptExecutionTask.ExitCodeCriterion
        Get
            Return GetValue("ExitCodeCriterion", ExitCodeTestTypeEnum.Equal)
        End Get
        Set(value As Integer)
            SetValue("ExitCodeCriterion", value)
        End Set
    End Property

    Public Property SuccessMinCode As Integer Implements IScriptExecutionTask.SuccessMinCode
        Get
            Return GetValue("SuccessMinCode", 0)
        End Get
        Set(value As Integer)
            SetValue("SuccessMinCode", value)
        End Set
    End Property

    Public Property SuccessMaxCode As Integer Implements IScriptExecutionTask.SuccessMaxCode
        Get
            Return GetValue("SuccessMaxCode", 0)
        End Get
        Set(value As Integer)
            SetValue("SuccessMaxCode", value)
        End Set
    End Property
End Class

Public Interface INotificationTask
    Inherits ITask
    ReadOnly Property Attachments As ADTObjects
    ReadOnly Property Recipients As ADTObjects
    Property NotificationSubject As String
    Property NotificationMessage As String
    Property SendConsoleOutput As Boolean
    Property Severity As Integer
    Property options As Integer
End Interface

Public Class NotificationTask
    Inherits ADTObject
    Implements INotificationTask

    Public ReadOnly Property Attachments As ADTObjects Implements INotificationTask.Attachments
        Get
            Return GetChildren(Of ADTObjects)("Attachments")
        End Get
    End Property

    Public ReadOnly Property Recipients As ADTObjects Implements INotificationTask.Recipients
        Get
            Return GetReferences(Of ADTObjects)("Recipients")
        End Get
    End Property

    Public Property NotificationSubject As String Implements INotificationTask.NotificationSubject
        Get
            Return GetValue("NotificationSubject", "")
        End Get
        Set(value As String)
            SetValue("NotificationSubject", value)
        End Set
    End Property

    Public Property NotificationMessage As String Implements INotificationTask.NotificationMessage
        Get
            Return GetValue("NotificationMessage", "")
        End Get
        Set(value As String)
            SetValue("NotificationMessage", value)
        End Set
    End Property

    Public Property SendConsoleOutput As Boolean Implements INotificationTask.SendConsoleOutput
        Get
            Return GetValue("SendConsoleOutput", False)
        End Get
        Set(value As Boolean)
            SetValue("SendConsoleOutput", value)
        End Set
    End Property

    Public Property Severity As Integer Implements INotificationTask.Severity
        Get
            Return GetValue("Severity", 0)
        End Get
        Set(value As Integer)
            SetValue("Severity", value)
        End Set
    End Property

    Public Property options As Integer Implements INotificationTask.options
        Get
            Return GetValue("options", 0)
        End Get
        Set(value As Integer)
            SetValue("options", value)
        End Set
    End Property
End Class

Public Interface IServiceControlTask
    Inherits ITask
    Property ControlType As Integer
    Property StartupParameters As String
    Property options As Integer
    Property ServiceName As String
End Interface

Public Class ServiceControlTask
    Inherits ADTObject
    Implements IServiceControlTask

    Public Property ControlType As Integer Implements IServiceControlTask.ControlType
        Get
            Return GetValue("ControlType", 0)
        End Get
        Set(value As Integer)
            SetValue("ControlType", value)
        End Set
    End Property

    Public Property StartupParameters As String Implements IServiceControlTask.StartupParameters
        Get
            Return GetValue("StartupParameters", "")
        End Get
        Set(value As String)
            SetValue("StartupParameters", value)
        End Set
    End Property

    Public Property options As Integer Implements IServiceControlTask.options
        Get
            Return GetValue("options", 0)
        End Get
        Set(value As Integer)
            SetValue("options", value)
        End Set
    End Property

    Public Property ServiceName As String Implements IServiceControlTask.ServiceName
        Get
            Return GetValue("ServiceName", "")
        End Get
        Set(value As String)
            SetValue("ServiceName", value)
        End Set
    End Property
End Class

Public Interface IRestartComputerTask
    Inherits ITask
    Property Delay As Integer
    Property ShutdownOptions As Integer
    Property WarningMessage As String
End Interface

Public Class RestartComputerTask
    Inherits ADTObject
    Implements IRestartComputerTask

    Public Property Delay As Integer Implements IRestartComputerTask.Delay
        Get
            Return GetValue("Delay", 0)
        End Get
        Set(value As Integer)
            SetValue("Delay", value)
        End Set
    End Property

    Public Property ShutdownOptions As Integer Implements IRestartComputerTask.ShutdownOptions
        Get
            Return GetValue("ShutdownOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("ShutdownOptions", value)
        End Set
    End Property

    Public Property WarningMessage As String Implements IRestartComputerTask.WarningMessage
        Get
            Return GetValue("WarningMessage", "")
        End Get
        Set(value As String)
            SetValue("WarningMessage", value)
        End Set
    End Property
End Class

Public Interface ITerminateProcessTask
    Inherits ITask
    Property ProcessName As String
End Interface

Public Class TerminateProcessTask
    Inherits ADTObject
    Implements ITerminateProcessTask

    Public Property ProcessName As String Implements ITerminateProcessTask.ProcessName
        Get
            Return GetValue("ProcessName", "")
        End Get
        Set(value As String)
            SetValue("ProcessName", value)
        End Set
    End Property
End Class

Public Interface ICustomTask
    Inherits ITask
    Property CustomTaskTypeID As String
    Property TaskDescription As String
    Property TaskDefinition As String
    ReadOnly Property ReferencedObjects As ADTObjects
End Interface

Public Class CustomTask
    Inherits ADTObject
    Implements ICustomTask

    Public Property CustomTaskTypeID As String Implements ICustomTask.CustomTaskTypeID
        Get
            Return GetValue("CustomTaskTypeID", "")
        End Get
        Set(value As String)
            SetValue("CustomTaskTypeID", value)
        End Set
    End Property

    Public Property TaskDescription As String Implements ICustomTask.TaskDescription
        Get
            Return GetValue("TaskDescription", "")
        End Get
        Set(value As String)
            SetValue("TaskDescription", value)
        End Set
    End Property

    Public Property TaskDefinition As String Implements ICustomTask.TaskDefinition
        Get
            Return GetValue("TaskDefinition", "")
        End Get
        Set(value As String)
            SetValue("TaskDefinition", value)
        End Set
    End Property

    Public ReadOnly Property ReferencedObjects As ADTObjects Implements ICustomTask.ReferencedObjects
        Get
            Return GetReferences(Of ADTObjects)("ReferencedObjects")
        End Get
    End Property
End Class

Public Interface IJobVariable
    Inherits IADTObject
    Property Name As String
    Property Value As String
    Property AddToEnvironment As Boolean
End Interface

Public Class JobVariable
    Inherits ADTObject
    Implements IJobVariable

    Public Property Name As String Implements IJobVariable.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property Value As String Implements IJobVariable.Value
        Get
            Return GetValue("Value", "")
        End Get
        Set(value As String)
            SetValue("Value", value)
        End Set
    End Property

    Public Property AddToEnvironment As Boolean Implements IJobVariable.AddToEnvironment
        Get
            Return GetValue("AddToEnvironment", False)
        End Get
        Set(value As Boolean)
            SetValue("AddToEnvironment", value)
        End Set
    End Property
End Class
