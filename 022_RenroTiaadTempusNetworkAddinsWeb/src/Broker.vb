' Plugs a web-request task into the host's custom-task framework. The broker names and describes
' the task, lists the job events it can respond to, and acts as a factory. CreateInstance builds
' an Instance from stored settings. CreateExecutor pairs that Instance with an Executor, which
' runs on the server, and CreateUserInterface pairs it with a UserInterface, which edits it on the
' client. The shared ID ties all of them together: Instance.AddinID returns the same value as this
' broker's AddinID.
Option Strict On
Option Explicit On 

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.AddinSupport

Public Class Broker
    Inherits RenroTia.adTempus.AddinSupport.CustomTaskBroker

    Public Sub New()
        MyBase.New()

        ' The leading ">" is stored in the keyword exactly as the host receives it.
        m_HelpKeyword = ">NetworkAddins/WebRequest"

        ' Registers each job event this task can respond to. An empty string gives no
        ' task-specific description, while the Success and DriveCountMatch entries carry wording
        ' specific to this task.
        MyBase.StandardResponseEvents.Add(JobEventEnum.BeginScan, "")
        MyBase.StandardResponseEvents.Add(JobEventEnum.AbortJob, "")
        MyBase.StandardResponseEvents.Add(JobEventEnum.EndScan, "")
        MyBase.StandardResponseEvents.Add(JobEventEnum.BeginCheck, "")
        MyBase.StandardResponseEvents.Add(JobEventEnum.BeginMirror, "")
        MyBase.StandardResponseEvents.Add(JobEventEnum.BeginUpdate, "")
        MyBase.StandardResponseEvents.Add(JobEventEnum.BeginCapture, "")
        MyBase.StandardResponseEvents.Add(JobEventEnum.Success, "The Web request was executed (regardless of the outcome)")
        MyBase.StandardResponseEvents.Add(JobEventEnum.DriveCountMatch, "The Web request returns the specified HTTP status code")
        MyBase.StandardResponseEvents.Add(JobEventEnum.FinalStatus, "")
    End Sub

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Request a Web page"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Sends an HTTP request to a Web URL. Optionally downloads and saves the page " _
                & "or file returned by the Web server."
        End Get
    End Property

    ''' <summary>
    ''' Shared, so Instance can report the same identifier without holding a broker. AddinID below
    ''' returns this value.
    ''' </summary>
    Public Shared ReadOnly Property ID As String
        Get
            Return "RenroTia.adTempus.NetworkAddins.WebPageRequest"
        End Get
    End Property

    Public Overrides ReadOnly Property AddinID As String
        Get
            Return ID()
        End Get
    End Property

    ''' <summary>
    ''' dataSource is the stored settings XML, or an empty string for a new task. Instance's
    ''' constructor handles both.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal dataSource As String) As AddinInstance
        Return New Instance(dataSource)
    End Function

    ''' <summary>
    ''' The CType cast needs the instance to be this add-in's Instance type. Any other
    ''' CustomTaskInstance throws an InvalidCastException here.
    ''' </summary>
    Public Overrides Function CreateExecutor(ByVal context As AddinSupport.Server.AddinServerContext, _
                                             ByVal instance As CustomTaskInstance) As AddinSupport.Server.CustomTaskExecutor

        Return New Executor(context, CType(instance, Instance))
    End Function

    ''' <summary>
    ''' Uses the same cast as CreateExecutor, so the editor works directly on this add-in's Instance
    ''' and its Configuration.
    ''' </summary>
    Public Overrides Function CreateUserInterface(ByVal context As AddinSupport.Client.AddinClientContext, _
                                                  ByVal instance As CustomTaskInstance) _
                                                  As AddinSupport.Client.CustomTaskUserInterface

        Return New UserInterface(context, CType(instance, Instance))
    End Function

    Public Overrides ReadOnly Property TaskGroup() As String
        Get
            Return "Internet-Related Tasks"
        End Get
    End Property
End Class
