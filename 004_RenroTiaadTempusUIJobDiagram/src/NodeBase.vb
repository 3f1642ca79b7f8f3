' Builds a read-only iconic diagram node standing for a job, step and object. The constructor
' stores the job and step. A subclass then calls ShowObject to set the object, icon and caption.
' One port serves as both the in and the out port, so links to and from the node join at the same
' point. The tool tip and full description give the untruncated text.
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary

Imports Northwoods.Go
Imports Northwoods.Go.Layout

Imports RenroTia.adTempus.Client

Friend Enum ImageIndexesEnum
    unknown
    captureFiles
    computerMonitor
    drWatsonMonitor
    eventLogMonitor
    fileMonitor
    job
    killProgram
    notification
    processMonitor
    restart
    runProgram
    schedule
    script
    services
    startupTrigger
    wmi
End Enum

Public Class NodeBase
    Inherits GoIconicNode
    Implements IADTNode


    Protected theJob As IJob
    Protected theStep As IJobStep
    Protected theObject As IADTObject
    Private description As String


    ''' <summary>
    ''' Nodes can't be edited, deleted or copied, but unlike LinkBase they are left movable.
    ''' </summary>
    Public Sub New(ByVal _job As IJob, ByVal _step As IJobStep)
        Editable = False
        Deletable = False
        Copyable = False

        theJob = _job
        theStep = _step


    End Sub

    ''' <summary>
    ''' Shows the object with the icon of kind's class and the start of its description; the tool tip
    ''' gives all of it.
    ''' </summary>
    Protected Sub ShowObject(ByVal obj As IADTObject, ByVal images As ImageList, ByVal kind As IADTObject, ByVal text As String)
        theObject = obj
        description = text
        ' Captions over 32 characters are cut to 30 plus an ellipsis, so a 40-character text shows
        ' 33 characters, while a 32-character one is kept whole. The full text stays in
        ' description.
        If text.Length > 32 Then text = text.Substring(0, 30) & "..."
        Initialize(images, goUtil.ImageIndexFor(kind), text)
    End Sub

    Public ReadOnly Property GetInPort() As IGoPort Implements IADTNode.GetInPort
        Get
            Return Port
        End Get
    End Property

    Public ReadOnly Property GetOutPort() As IGoPort Implements IADTNode.GetOutPort
        Get
            Return Port
        End Get
    End Property

    Public ReadOnly Property GetFullDescription() As String Implements IADTNode.GetFullDescription
        Get
            Return description
        End Get
    End Property

    Public Function GetJob() As IJob Implements IADTNode.GetJob
        Return theJob
    End Function

    Public Function GetStep() As IJobStep Implements IADTNode.GetStep
        Return theStep
    End Function

    Public Function GetObject() As IADTObject Implements IADTNode.GetObject
        Return theObject
    End Function

    Public Overrides Function GetToolTip(ByVal view As GoView) As String
        Return description
    End Function
End Class
