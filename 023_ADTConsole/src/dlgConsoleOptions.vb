' Lets the user edit the console's auto-refresh interval and reset its hidden messages, all
' through TheConsole.Settings. On load, the interval is read from the "RefreshInterval" option,
' and the reset link is disabled when nothing is hidden. OK writes the interval back, while Cancel
' leaves the stored value as it was. The reset link acts as soon as it is clicked and does not
' depend on OK.
Imports RenroTia.adTempus.UI

Public Class dlgConsoleOptions

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Icon = TheConsole.Icon

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The interval is saved only here, so closing with Cancel discards any edit.
        TheConsole.Settings.SetOption("RefreshInterval", autoRefreshInterval.Value)
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgConsoleOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 15 is used when no "RefreshInterval" value has been stored yet.
        autoRefreshInterval.Value = TheConsole.Settings.GetLongOption("RefreshInterval", 15)

        If (TheConsole.Settings.HiddenMessages.Count = 0) Then
            lnkResetHiddenMessages.Enabled = False
        End If

        help.SetHelpForControlAndChildren(Me, HelpProvider1)
    End Sub

    Private Sub lnkResetHiddenMessages_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkResetHiddenMessages.LinkClicked

        ' This takes effect at once and stays in effect even if the dialog is later cancelled.
        TheConsole.Settings.ResetHiddenMessages()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(Me.HelpProvider1, Me, Me)
    End Sub
End Class
