Imports RenroTia.adTempus.Client

''' <summary>
''' An action that a response of the job or of a step performs, with a link from each event that
''' runs it.
''' </summary>
Public Class goActionNode
    Inherits NodeBase

    Public Sub New(ByVal a As IAction, ByVal images As ImageList, ByVal j As IJob, ByVal js As IJobStep)
        MyBase.New(j, js)
        ShowObject(a, images, a, a.GetDescription)
    End Sub
End Class
