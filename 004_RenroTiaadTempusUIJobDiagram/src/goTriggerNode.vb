Imports RenroTia.adTempus.Client

''' <summary>
''' A trigger that starts the job; its link goes to the job's Start marker.
''' </summary>
Public Class goTriggerNode
    Inherits NodeBase

    Public Sub New(ByVal t As ITrigger, ByVal images As ImageList, ByVal j As IJob, ByVal js As IJobStep)
        MyBase.New(j, js)
        ShowObject(t, images, t, t.GetDescription)
    End Sub
End Class
