''' <summary>
''' A Jabber (XMPP) instant messaging provider: its name, the account it sends from and the
''' server it connects to. OK saves it; any other close reverts it.
''' </summary>
Public Class dlgJabberProvider
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private provider As IMessagingServiceProvider
    ''' <summary>
    ''' Callers set this before the form is shown, because only Load reads it to enable OK; setting
    ''' it after Load has no effect on the button.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal p As IMessagingServiceProvider)
        MyBase.New()
        InitializeComponent()
        Connection = s
        provider = p
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgJabberProvider_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            providerName.Text = provider.Name
            userID.Text = provider.UserID
            password.Text = provider.Password
            serverAddress.Text = provider.ServerAddress
            ' A stored port of zero or less counts as unset and shows 5222, and anything above
            ' 65535 is clamped, since assigning a Value beyond the control's Maximum throws; for
            ' example 70000 shows as 65535.
            serverPort.Value = If(provider.ServerPort > 0, Math.Min(provider.ServerPort, 65535), 5222)
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            provider.Name = providerName.Text.Trim
            provider.UserID = userID.Text.Trim
            ' Unlike the other fields, the password is taken as typed, so spaces at either end are
            ' kept.
            provider.Password = password.Text
            provider.ServerAddress = serverAddress.Text.Trim
            provider.ServerPort = CInt(serverPort.Value)
            ' On a failed validation the dialog stays open with the fields already written to the
            ' provider; a later Cancel undoes them through the Closing handler.
            If Validation.ValidateObject(provider) <> DialogResult.OK Then Exit Sub
            provider.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgJabberProvider_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Only a saved provider that was changed is reverted, so a new provider keeps whatever
            ' was typed on the object the caller passed. Errors from the revert are swallowed so
            ' that they cannot stop the form closing.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso provider.IsDirty AndAlso Not provider.IsNew Then provider.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents providerName As TextBox
    Friend WithEvents userID As TextBox
    Friend WithEvents password As TextBox
    Friend WithEvents serverAddress As TextBox
    Friend WithEvents serverPort As NumericUpDown
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        providerName = New TextBox
        userID = New TextBox
        password = New TextBox
        serverAddress = New TextBox
        serverPort = New NumericUpDown
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgJabberProvider"
        password.PasswordChar = "*"c
        serverPort.Maximum = 65535
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Jabber Provider", New Size(400, 210), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Name:", providerName)
        DialogLayout.AddField(t, "Jabber ID:", userID)
        DialogLayout.AddField(t, "Password:", password)
        DialogLayout.AddField(t, "Server:", serverAddress)
        DialogLayout.AddField(t, "Port:", serverPort)
    End Sub

End Class
