' Shows a dialog that clears the execution history of one job and closes with OK once the clear
' succeeds. The constructor stores the job and wires up the help file; the OK handler passes a
' flag to the job's ClearHistory based on a checkbox. If the call throws, the error is shown and
' the dialog stays open.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.UI

Public Class dlgClearJobHistory

    Private theJob As IJob
    Private connection As ClientContext

    Public Sub New(ByVal aJob As IJob, ByVal ClientContext As ClientContext)
        InitializeComponent()
        theJob = aJob
        connection = ClientContext

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' ClearHistory gets 1 when cbResetStats is checked and 0 otherwise.
            If cbResetStats.Checked Then
                theJob.ClearHistory(1)
            Else
                theJob.ClearHistory(0)
            End If
            ' This only runs after ClearHistory returns, so a failure skips it and the result is
            ' never OK.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(Me.HelpProvider1, Me, Me)
    End Sub
End Class
