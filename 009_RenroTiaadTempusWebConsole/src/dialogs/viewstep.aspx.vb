Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

''' <summary>
''' Shows the step of a run that the query value "step" names, with the files captured in it.
''' </summary>
Partial Public Class viewstep
    Inherits System.Web.UI.Page

    Protected Property HistoryStep As ExecutionHistoryStep

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        HistoryStep = TryCast(util.GetQueryObject("step"), ExecutionHistoryStep)
        If HistoryStep Is Nothing Then
            CType(Master, DialogMaster).ShowError("The step was not found.", True)
            Exit Sub
        End If
        If Not IsPostBack Then
            fileList.ShowList(HistoryStep.GetCapturedFiles())
        End If
    End Sub
End Class
