Imports Northwoods.Go
Imports RenroTia.adTempus.Client

''' <summary>
''' The link from a trigger to the Start marker of the job that it starts.
''' </summary>
Public Class goTriggerLink
    Inherits LinkBase

    Public Sub New(ByVal fromPort As IGoPort, ByVal toPort As IGoPort, ByVal j As IJob, ByVal style As GoStrokeStyle)
        MyBase.New(j, Nothing, style)
        Connect(fromPort, toPort, Nothing)
    End Sub
End Class
