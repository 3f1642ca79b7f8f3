Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

''' <summary>
''' Shows the run that the query value "instance" names: its state, its steps and its captured files.
''' </summary>
Partial Public Class viewinstance
    Inherits System.Web.UI.Page

    Protected Property Instance As ExecutionHistoryItem

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Instance = TryCast(util.GetQueryObject("instance"), ExecutionHistoryItem)
        If Instance Is Nothing OrElse Not Instance.CanPerform(SecurityPermission.PerformUserJobStatusQuery) Then
            CType(Master, DialogMaster).ShowError("The run was not found, or you may not view it.", True)
            Exit Sub
        End If
        If Not IsPostBack Then
            stepList.ShowList(Instance.GetSteps())
            fileList.ShowList(Instance.GetCapturedFiles())
        End If
    End Sub
End Class
