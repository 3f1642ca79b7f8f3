''' <summary>The responses of a job step (what happens on its events), on the step dialog's Responses tab.</summary>
Public Class tabResponses
    Inherits JobObjectListTab

    Public Sub SaveTo(ByVal responses As IADTObjects)
        ApplyTo(responses)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        CreateItem(ClassIDEnum.Response)
    End Sub
End Class
