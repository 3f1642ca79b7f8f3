Imports Northwoods.Go
Imports RenroTia.adTempus.Client

''' <summary>
''' The flow from step to step, from a step or marker to what a response does, and from a job to the
''' job that one of its job control actions acts on. Labelled with the event and the action; success
''' is drawn green and failure red.
''' </summary>
Public Class goActionLink
    Inherits LinkBase

    Public Sub New(ByVal fromPort As IGoPort, ByVal toPort As IGoPort, ByVal eventDescription As String, ByVal actionDescription As String, ByVal ev As JobEventEnum, ByVal j As IJob, ByVal js As IJobStep, ByVal response As IResponse, ByVal style As GoStrokeStyle)
        MyBase.New(j, js, style)
        Connect(fromPort, toPort, response, eventDescription, actionDescription)
        Select Case ev
            Case JobEventEnum.jeStepSucceeded, JobEventEnum.jeJobSucceeded
                Pen = Pens.Green
            Case JobEventEnum.jeStepFailed, JobEventEnum.jeJobFailed
                Pen = Pens.Red
        End Select
    End Sub
End Class
