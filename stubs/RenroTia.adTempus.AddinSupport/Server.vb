' Stand-in for the server side of the scheduler's add-in SDK (RenroTia.adTempus.AddinSupport.Server, not in the
' repo): what the scheduler hands a custom task's executor while its step runs, and the executor's base.
Imports ServerTypes = RenroTia.adTempus.Server
Imports ClientTypes = RenroTia.adTempus.Client

Namespace Server

    ''' <summary>Why the scheduler stops a running task.</summary>
    Public Enum TerminationReasonEnum
        UserRequest = 1
    End Enum

    ''' <summary>The running step as a custom task sees it: the job instance's log, variables and captured files
    ''' (through the scheduler's application integration), and the objects that the task's step refers to.</summary>
    Public Class AddinServerContext
        Public ReadOnly ApplicationIntegration As ServerTypes.IApplicationIntegration
        ''' <summary>The objects (credential profiles...) that the step's task refers to, by OID.</summary>
        Public ReadOnly ReferencedObjects As ClientTypes.ADTObjects

        Public Sub New(ByVal applicationIntegration As ServerTypes.IApplicationIntegration, ByVal referencedObjects As ClientTypes.ADTObjects)
            Me.ApplicationIntegration = applicationIntegration
            Me.ReferencedObjects = referencedObjects
        End Sub

        Public Sub LogMessage(ByVal messageType As ClientTypes.MessageTypeEnum, ByVal messageCode As Integer, ByVal message As String)
            ApplicationIntegration.LogMessage(CType(messageType, ServerTypes.MessageTypeEnum), messageCode, message)
        End Sub

        Public Sub LogMessage(ByVal messageType As ServerTypes.MessageTypeEnum, ByVal messageCode As Integer, ByVal message As String)
            ApplicationIntegration.LogMessage(messageType, messageCode, message)
        End Sub

        ''' <summary>Keeps the data as a file captured by the job instance.</summary>
        Public Sub CaptureFile(ByVal data As Byte(), ByVal fileName As String, ByVal fileDate As Date, ByVal originalPath As String)
            ApplicationIntegration.CaptureFileData(data, fileName, originalPath, fileDate)
        End Sub
    End Class

    ''' <summary>Runs a custom task for the scheduler: RunAddin does the work and sets the outcome.</summary>
    Public MustInherit Class CustomTaskExecutor
        Private ReadOnly m_Host As AddinServerContext

        ''' <summary>Whether the step succeeded.</summary>
        Public Property TaskSucceeded As Boolean
        ''' <summary>The task's result, one of its broker's defined results.</summary>
        Public Property TaskResult As String = ""
        Public Property ResultMessage As String = ""

        Public Sub New(ByVal host As AddinServerContext)
            m_Host = host
        End Sub

        Public ReadOnly Property Host() As AddinServerContext
            Get
                Return m_Host
            End Get
        End Property

        Protected MustOverride Sub RunAddin()

        ''' <summary>Runs the task, as the scheduler does for its step, and tells whether it succeeded.</summary>
        Public Function Execute() As Boolean
            RunAddin()
            Return TaskSucceeded
        End Function

        ''' <summary>The scheduler asks the task to stop; the base holds nothing to stop.</summary>
        Public Overridable Sub TerminateExecution(ByVal reason As TerminationReasonEnum)
        End Sub
    End Class

End Namespace
