' Stand-in for the scheduler's add-in SDK (RenroTia.adTempus.AddinSupport, not in the repo): the broker that a
' custom task add-in derives from and that the console's AddinManager loads, and the task instance it edits.
' An add-in is installed by registering its broker under HKLM Software\RenroTia\adTempus\3.0\Addins (see the
' README); the console edits its steps and the scheduler stand-in runs them through it.
Imports RenroTia.adTempus.Client

''' <summary>What the console knows of an add-in: its name and help.</summary>
Public MustInherit Class AddinBroker
    Protected m_HelpKeyword As String = ""

    Public MustOverride ReadOnly Property AddinID() As String
    Public MustOverride ReadOnly Property Name() As String
    Public MustOverride ReadOnly Property Description() As String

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

    ''' <summary>True when the connected scheduler is licensed for the add-in's feature, "Addin:" and its ID (as
    ''' the console's utils.AddinAvailableOnServer asks).</summary>
    Public Overridable Function FeatureAvailable(ByVal scheduler As Scheduler) As Boolean
        Return scheduler.FeatureAvailable("Addin:" & AddinID)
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

    ''' <summary>The heading under which the console offers the task.</summary>
    Public MustOverride ReadOnly Property TaskGroup() As String

    Public MustOverride Function CreateInstance(ByVal dataStore As String) As AddinInstance
    ''' <summary>What the scheduler runs the task with, for one step of one job run.</summary>
    Public MustOverride Function CreateExecutor(ByVal host As Server.AddinServerContext, ByVal instance As CustomTaskInstance) As Server.CustomTaskExecutor
    Public MustOverride Function CreateUserInterface(ByVal host As Client.AddinClientContext, ByVal instance As CustomTaskInstance) As Client.CustomTaskUserInterface
End Class

''' <summary>An add-in's settings, which the step stores as the text that Serialize gives.</summary>
Public Interface AddinInstance
    ReadOnly Property AddinID() As String
    ReadOnly Property Description() As String
    ''' <summary>Whether the task needs a user's desktop to run.</summary>
    ReadOnly Property Interactive() As Boolean
    Function Serialize() As String
    ''' <summary>Adds each problem with the settings to messages.</summary>
    Sub ValidateData(ByVal messages As ADErrors)
End Interface

''' <summary>A custom task's settings.</summary>
Public Interface CustomTaskInstance
    Inherits AddinInstance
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
