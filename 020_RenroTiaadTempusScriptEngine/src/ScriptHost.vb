Imports System.Runtime.InteropServices
Imports RenroTia.ErrorHandling.Message
Imports System.Environment
Imports RenroTia.adTempus.Server
Imports RenroTia.adTempus.Client

''' <summary>
''' Common interface for the hosting environment for 
''' the script engine.
''' </summary>
''' <remarks></remarks>
<Guid("BD21F276-F867-4D0E-AA6C-983B0EEB4797")> _
<ComVisible(True)> _
Public Interface IScriptHost
    ''' <summary>
    ''' The result
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Result() As Object

    ''' <summary>
    ''' Checkpoint value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property Checkpoint() As String

    ''' <summary>
    ''' The job instance ID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property JobInstanceID() As String

    ''' <summary>
    ''' The Job ID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property JobID() As String

    ''' <summary>
    ''' The executing Step ID
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property StepID() As String

    ''' <summary>
    '''Executing Step number
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property StepNumber() As Integer

    ''' <summary>
    ''' Logs a message back to the host
    ''' </summary>
    ''' <param name="messageType">The type of message</param>
    ''' <param name="messageCode">The code associated with the message</param>
    ''' <param name="message">The error message</param>
    ''' <remarks></remarks>
    Sub LogMessage(ByVal messageType As RenroTia.adTempus.Client.MessageTypeEnum, _
                    ByVal messageCode As Integer, _
                    ByVal message As String)

    ''' <summary>
    ''' The job's Environment Dictionary
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Environment() As IJobVariableCollection

    ''' <summary>
    ''' The job's variable dictionary
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property JobVariables() As IJobVariableCollection

    ''' <summary>
    ''' The job's parameters
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property Parameters() As IJobVariableCollection

    ''' <summary>
    ''' Sleeps the thread for the given time period.
    ''' </summary>
    ''' <param name="timeoutMS"></param>
    ''' <remarks></remarks>
    Sub Sleep(ByVal timeoutMS As Integer)
End Interface

''' <summary>
''' COM-compatible class between the script and the 
''' running task.  Serves as a host for the script in that
''' it can access script variables, job status objects, and
''' associate files with the running job.
''' </summary>
''' <remarks></remarks>
<Guid("D6A012A4-9383-46E8-876D-7C38004EEDFA")> _
<ComVisible(True)> _
Public Class ScriptHost
    Implements IScriptHost

    ''' <summary>
    ''' When host is Nothing, every job-backed member below falls back to a fixed default (empty
    ''' string, 0, or the locally held result) and never reaches a job.
    ''' </summary>
    Private host As IJobSupport
    Private variables As JobVariableCollection
    ''' <summary>
    ''' Starts as an empty string, so Result reads as "" rather than Nothing when no host is
    ''' attached and nothing has been assigned.
    ''' </summary>
    Private theResult As Object = ""

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Leaves the instance detached from any job, and no variable collection is created
        ' here.
        Me.host = Nothing
    End Sub

    ''' <summary>
    ''' Constructor that sets who we are talking to
    ''' </summary>
    ''' <param name="theHost">The host</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal theHost As IJobSupport)
        Me.host = Nothing
        Me.host = theHost
        ' A host-less instance still gets its own collection, built with Nothing, so the three
        ' collection properties have an object to return.
        If Me.host Is Nothing Then
            Me.variables = New JobVariableCollection(Nothing)
        Else
            Me.variables = New JobVariableCollection(Me.host.ApplicationIntegration())
        End If
    End Sub

    Public Property Checkpoint() As String Implements IScriptHost.Checkpoint
        Get
            If Me.host Is Nothing Then Return ""
            Return host.ApplicationIntegration().checkpoint
        End Get
        Set(ByVal value As String)
            If Me.host Is Nothing Then Return
            host.ApplicationIntegration().checkpoint = value
        End Set
    End Property

    ''' <summary>
    ''' Environment, JobVariables and Parameters all return this same collection, so a value set
    ''' through one is visible through the other two.
    ''' </summary>
    Public ReadOnly Property [Environment]() As IJobVariableCollection Implements IScriptHost.Environment
        Get
            Return Me.variables
        End Get
    End Property

    Public ReadOnly Property JobID() As String Implements IScriptHost.JobID
        Get
            If Me.host Is Nothing Then Return ""
            Return host.ApplicationIntegration().JobID
        End Get
    End Property

    Public ReadOnly Property JobInstanceID() As String Implements IScriptHost.JobInstanceID
        Get
            If Me.host Is Nothing Then Return ""
            Return host.ApplicationIntegration().JobInstanceID
        End Get
    End Property

    Public ReadOnly Property JobVariables() As IJobVariableCollection Implements IScriptHost.JobVariables
        Get
            Return Me.variables
        End Get
    End Property

    Public Sub LogMessage(ByVal messageType As RenroTia.adTempus.Client.MessageTypeEnum, ByVal messageCode As Integer, ByVal message As String) Implements IScriptHost.LogMessage
        If Me.host Is Nothing Then Return
        ' Every message from script code goes to the job with the fixed source text "Script";
        ' without a host the message is dropped silently.
        Me.host.ApplicationIntegration().LogMessage(messageType, messageCode, message, "Script", 0)
    End Sub

    Public ReadOnly Property Parameters() As IJobVariableCollection Implements IScriptHost.Parameters
        Get
            Return Me.variables
        End Get
    End Property

    Public Property Result() As Object Implements IScriptHost.Result
        Get
            ' With a host attached, the value lives in the host's ExecutionResult, so what a
            ' script assigns here is what the engine reads back after execution.
            If Me.host Is Nothing Then Return Me.theResult
            Return host.ExecutionResult()
        End Get
        Set(ByVal value As Object)
            ' Values that util.CanCast rejects, including Nothing, are ignored silently and
            ' the previous result stays in place.
            If Not util.CanCast(value) Then Return
            If Me.host Is Nothing Then
                Me.theResult = value
            Else
                host.ExecutionResult = value
            End If
        End Set
    End Property

    Public ReadOnly Property StepID() As String Implements IScriptHost.StepID
        Get
            If Me.host Is Nothing Then Return ""
            Return host.ApplicationIntegration().StepID
        End Get
    End Property

    Public ReadOnly Property StepNumber() As Integer Implements IScriptHost.StepNumber
        Get
            If Me.host Is Nothing Then Return 0
            Return host.ApplicationIntegration().StepNumber
        End Get
    End Property

    ''' <summary>
    ''' Blocks the thread running the script. Thread.Sleep treats -1 as wait forever and throws
    ''' ArgumentOutOfRangeException for other negative values.
    ''' </summary>
    Public Sub Sleep(ByVal timeoutMS As Integer) Implements IScriptHost.Sleep
        System.Threading.Thread.Sleep(timeoutMS)
    End Sub
End Class
