' Stand-in for the scheduler's add-in SDK (RenroTia.adTempus.AddinSupport, not in the repo): the broker that a
' custom task add-in derives from and that the console's AddinManager loads, and the task instance it edits.
' No add-in is installed on this machine, so the console finds none unless one is registered.
Imports RenroTia.adTempus.Client

''' <summary>What the console knows of an add-in: its name and help.</summary>
Public MustInherit Class AddinBroker
    Protected m_HelpKeyword As String = ""

    Public MustOverride ReadOnly Property AddinID() As String
    Public MustOverride ReadOnly Property Name() As String

    Public Overridable ReadOnly Property HelpFileName() As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property HelpKeyword() As String
        Get
            Return m_HelpKeyword
        End Get
    End Property

    ''' <summary>True when the connected scheduler is licensed for the add-in's feature, named by its ID.</summary>
    Public Overridable Function FeatureAvailable(ByVal scheduler As Scheduler) As Boolean
        Return scheduler.FeatureAvailable(AddinID)
    End Function
End Class

''' <summary>
''' The broker of a custom task: it creates the task's instance from the step's stored definition and the
''' pages that edit it, and names the events and results that the task's responses can answer.
''' </summary>
Public MustInherit Class CustomTaskBroker
    Inherits AddinBroker

    Public ReadOnly StandardResponseEvents As New Dictionary(Of JobEventEnum, String)
    Public ReadOnly CustomResponseEvents As New List(Of CustomResponseEvent)
    Public ReadOnly DefinedResults As New Dictionary(Of String, String)

    Public MustOverride Function CreateInstance(ByVal dataStore As String) As CustomTaskInstance
    Public MustOverride Function CreateUserInterface(ByVal host As Client.AddinClientContext, ByVal instance As CustomTaskInstance) As Client.CustomTaskUserInterface
End Class

''' <summary>A custom task's settings, which the step stores as the text that Serialize gives.</summary>
Public Interface CustomTaskInstance
    ReadOnly Property AddinID() As String
    ReadOnly Property Description() As String
    Function Serialize() As String
End Interface

''' <summary>An event of the add-in's own that a response can answer, told apart by its ID.</summary>
Public Class CustomResponseEvent
    Public ReadOnly EventID As String
    Public ReadOnly EventDescription As String

    Public Sub New(ByVal eventID As String, ByVal eventDescription As String)
        Me.EventID = eventID
        Me.EventDescription = eventDescription
    End Sub
End Class
