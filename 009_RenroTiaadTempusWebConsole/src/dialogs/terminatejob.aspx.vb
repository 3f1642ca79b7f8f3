' Ends one running job instance after the user confirms. Page_Load rejects a missing run or one
' without the permission, and reports a run that has already stopped.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

''' <summary>
''' Terminates the run that the query value "instance" names, once the user confirms it.
''' </summary>
Partial Public Class terminatejob
    Inherits System.Web.UI.Page

    Protected Property Instance As ExecutionHistoryItem

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Instance = TryCast(util.GetQueryObject("instance"), ExecutionHistoryItem)
        If Instance Is Nothing OrElse Not Instance.CanPerform(SecurityPermission.PerformUserJobStatusQuery) Then
            CType(Master, DialogMaster).ShowError("The run was not found, or you may not terminate it.", True)
        ElseIf Not Instance.IsRunning Then
            CType(Master, DialogMaster).ShowMessage("The run is not running.", True)
        End If
    End Sub

    Private Sub btnTerminate_Click(sender As Object, e As EventArgs) Handles btnTerminate.Click
        Try
            ' The run is named by its OID on the session's connection.
            SessionManagement.GetSession.JobServices.TerminateInstance(Instance.OID)
        Catch ex As Exception
            CType(Master, DialogMaster).ShowError("The run could not be terminated: " & HttpUtility.HtmlEncode(ex.Message), False)
            Exit Sub
        End Try
        ' The message says termination was requested, because the call returns without confirming
        ' that the run has ended.
        CType(Master, DialogMaster).ShowMessage("Termination of the run was requested.", True)
    End Sub
End Class
