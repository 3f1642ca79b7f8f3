Imports RenroTia.adTempus.Client

''' <summary>
''' A condition that the job or a step waits for. A condition on a job of this scheduler is drawn as
''' a link from that job instead.
''' </summary>
Public Class goConditionNode
    Inherits NodeBase

    Public Sub New(ByVal c As ICondition, ByVal images As ImageList, ByVal j As IJob, ByVal js As IJobStep)
        MyBase.New(j, js)
        ShowObject(c, images, c, c.GetDescription)
    End Sub
End Class
