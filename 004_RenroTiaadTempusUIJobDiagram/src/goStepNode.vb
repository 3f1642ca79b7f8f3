Imports RenroTia.adTempus.Client

''' <summary>
''' A step of the job, shown by its number and description with the icon of its task.
''' </summary>
Public Class goStepNode
    Inherits NodeBase

    Public Sub New(ByVal js As IJobStep, ByVal images As ImageList, ByVal j As IJob)
        MyBase.New(j, js)
        ShowObject(js, images, js.Task, "Step " & js.StepNumber & ": " & js.GetDescription)
    End Sub
End Class
