' Builds a read-only diagram link between two ports that stands for a job, step and object. The
' constructor fixes the job, step and stroke style. A subclass then calls Connect to attach the
' ports and set the description, which serves as the mid label, the tool tip and the full
' description.
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary

Imports Northwoods.Go
Imports Northwoods.Go.Layout

Imports RenroTia.adTempus.Client

Public Class LinkBase
    Inherits GoLabeledLink
    Implements IADTLink


    Protected theJob As IJob
    Protected theStep As IJobStep
    Protected theObject As IADTObject
    Private description As String = ""


    ''' <summary>
    ''' Locks the link against editing, deleting, copying, moving and relinking; only straight-line
    ''' links are routed around nodes.
    ''' </summary>
    Public Sub New(ByVal j As IJob, ByVal js As IJobStep, ByVal _linkstyle As GoStrokeStyle)

        Editable = False
        Deletable = False
        Copyable = False
        Movable = False
        Relinkable = False

        theJob = j
        theStep = js

        Style = _linkstyle

        If Style = GoStrokeStyle.Line Then
            AvoidsNodes = True
        End If

    End Sub

    ''' <summary>
    ''' Joins the link's ports and labels it with the non-empty parts of its description, one a line.
    ''' </summary>
    Protected Sub Connect(ByVal fromPort As IGoPort, ByVal toPort As IGoPort, ByVal obj As IADTObject, ByVal ParamArray parts() As String)
        Me.FromPort = fromPort
        Me.ToPort = toPort
        theObject = obj
        ' Empty parts are dropped before joining, so parts "Failed", "" and "Run B" give a
        ' two-line label with no blank line between them.
        description = String.Join(vbCrLf, Array.FindAll(parts, Function(part) part.Length > 0))
        ' When every part is empty, no label is made.
        If description.Length > 0 Then MidLabel = goUtil.MakeText(description)
    End Sub

    Public Function GetFullDescription() As String Implements IADTLink.GetFullDescription
        Return description
    End Function

    Public Sub ShowLabel(ByVal bShow As Boolean) Implements IADTLink.ShowLabel
        ' Does nothing for a link with no mid label, such as one whose description was empty.
        If Not MidLabel Is Nothing Then MidLabel.Visible = bShow
    End Sub

    Public Function GetJob() As IJob Implements IADTLink.GetJob
        Return theJob
    End Function

    Public Function GetStep() As IJobStep Implements IADTLink.GetStep
        Return theStep
    End Function

    Public Function GetObject() As IADTObject Implements IADTLink.GetObject
        Return theObject
    End Function

    Public Overrides Function GetToolTip(ByVal view As GoView) As String
        Return description
    End Function
End Class
