' Stand-in for the scheduler service's client library: a job's steps, the tasks they perform, and job
' variables.

Public Class JobStep
    Inherits ADTObject

    Public Property Name As String
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property Description As String
        Get
            Return GetValue("Description", "")
        End Get
        Set(value As String)
            SetValue("Description", value)
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    ''' <summary>The step's place in its job, from 1.</summary>
    Public ReadOnly Property StepNumber As Integer
        Get
            Return m_Element.ElementsBeforeSelf("Object").Count() + 1
        End Get
    End Property

    Public Property Task As ITask
        Get
            Return CType(GetChild("Task"), ITask)
        End Get
        Set(value As ITask)
            SetChild("Task", value)
        End Set
    End Property

    Public ReadOnly Property Conditions As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Conditions")
        End Get
    End Property

    Public ReadOnly Property Responses As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Responses")
        End Get
    End Property
End Class

''' <summary>What a step performs.</summary>
Public Interface ITask
    Inherits IADTObject
End Interface

''' <summary>Runs a program; its exit code is judged by the success criterion.</summary>
Public Class ProgramExecutionTask
    Inherits ADTObject
    Implements ITask

    Public Property ExecutionTarget As String
        Get
            Return GetValue("ExecutionTarget", "")
        End Get
        Set(value As String)
            SetValue("ExecutionTarget", value)
        End Set
    End Property

    Public Property CommandLineParameters As String
        Get
            Return GetValue("CommandLineParameters", "")
        End Get
        Set(value As String)
            SetValue("CommandLineParameters", value)
        End Set
    End Property

    Public Property StartupDirectory As String
        Get
            Return GetValue("StartupDirectory", "")
        End Get
        Set(value As String)
            SetValue("StartupDirectory", value)
        End Set
    End Property

    Public Property SuccessCriterion As SuccessCriterionEnum
        Get
            Return GetValue("SuccessCriterion", SuccessCriterionEnum.ExitCode)
        End Get
        Set(value As SuccessCriterionEnum)
            SetValue("SuccessCriterion", value)
        End Set
    End Property

    Public Property ExitCodeCriterion As ExitCodeTestTypeEnum
        Get
            Return GetValue("ExitCodeCriterion", ExitCodeTestTypeEnum.Equal)
        End Get
        Set(value As ExitCodeTestTypeEnum)
            SetValue("ExitCodeCriterion", value)
        End Set
    End Property

    Public Property SuccessMinCode As Integer
        Get
            Return GetValue("SuccessMinCode", 0)
        End Get
        Set(value As Integer)
            SetValue("SuccessMinCode", value)
        End Set
    End Property

    Public Property SuccessMaxCode As Integer
        Get
            Return GetValue("SuccessMaxCode", 0)
        End Get
        Set(value As Integer)
            SetValue("SuccessMaxCode", value)
        End Set
    End Property
End Class

Public Class JobVariable
    Inherits ADTObject

    Public Property Name As String
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property Value As String
        Get
            Return GetValue("Value", "")
        End Get
        Set(value As String)
            SetValue("Value", value)
        End Set
    End Property

    ''' <summary>Whether a step's program gets the variable in its environment.</summary>
    Public Property AddToEnvironment As Boolean
        Get
            Return GetValue("AddToEnvironment", False)
        End Get
        Set(value As Boolean)
            SetValue("AddToEnvironment", value)
        End Set
    End Property
End Class
