''' <summary>
''' The conditions a job step waits for (a file, another job, a process, a script), on the step
''' dialog's Conditions tab. Init lists the step's conditions; Save writes the list back.
''' </summary>
Public Class tabConditions
    Inherits JobObjectListTab

    Private conditionTypes As New ContextMenuStrip

    Public Sub New()
        conditionTypes.Items.Add("File condition", Nothing, Sub() CreateItem(ClassIDEnum.FileCondition))
        conditionTypes.Items.Add("Job condition", Nothing, Sub() CreateItem(ClassIDEnum.JobCondition))
        conditionTypes.Items.Add("Process condition", Nothing, Sub() CreateItem(ClassIDEnum.ProcessCondition))
        conditionTypes.Items.Add("Script condition", Nothing, Sub() CreateItem(ClassIDEnum.ScriptCondition))
    End Sub

    Public Shadows Sub Init(ByVal aContext As UIShared.ClientContext, ByVal aJob As IJob, ByVal aStep As IJobStep, ByVal parent As Form)
        MyBase.Init(aContext, aJob, aStep, parent)
        AddItems(aStep.Conditions)
    End Sub

    Public Sub Save()
        ApplyTo(JobStep.Conditions)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        conditionTypes.Show(btnAdd, 0, btnAdd.Height)
    End Sub
End Class
