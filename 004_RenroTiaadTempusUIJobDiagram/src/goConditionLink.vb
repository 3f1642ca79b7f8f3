Imports System.Drawing.Drawing2D
Imports Northwoods.Go
Imports RenroTia.adTempus.Client

''' <summary>
''' A dashed link from a condition, or from the marker of the job that a job condition waits for, to
''' the job or step that waits.
''' </summary>
Public Class goConditionLink
    Inherits LinkBase

    Public Sub New(ByVal fromPort As IGoPort, ByVal toPort As IGoPort, ByVal description As String, ByVal j As IJob, ByVal js As IJobStep, ByVal condition As ICondition, ByVal style As GoStrokeStyle)
        MyBase.New(j, js, style)
        Connect(fromPort, toPort, condition, description)
        Pen = New Pen(Color.Blue)
        Pen.DashStyle = DashStyle.Dash
    End Sub
End Class
