''' <summary>
''' The settings of one server connection: the server (empty for this computer), the login used
''' for it and whether the console connects at startup. The console connects after OK; with
''' allowServerChange False the dialog shows an existing connection, whose server stays fixed.
''' </summary>
Public Class dlgServerConnection
    Inherits System.Windows.Forms.Form

    Private connection As ServerConnection
    ''' <summary>
    ''' The caller sets this before showing the dialog. When it is False, Load makes the server name
    ''' read-only and disables the checkbox, and OK leaves connection.ServerName as it was.
    ''' </summary>
    Public allowServerChange As Boolean = True

    Public Sub New(ByVal conn As ServerConnection)
        MyBase.New()
        InitializeComponent()
        connection = conn
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgServerConnection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            serverName.Text = connection.ServerName
            serverName.ReadOnly = Not allowServerChange
            ' An empty ServerName stands for this computer, so the checkbox is derived from it,
            ' and its CheckedChanged handler then disables the name box.
            localComputer.Checked = (connection.ServerName.Length = 0)
            localComputer.Enabled = allowServerChange
            userID.Text = connection.userID
            password.Text = connection.password
            connectOnStartup.Checked = connection.connectOnStartup
            If connection.IsConnected Then
                status.Text = "Connected to " & connection.HostName
            Else
                status.Text = "Not connected"
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub localComputer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles localComputer.CheckedChanged
        ' The box is disabled rather than cleared, so unchecking brings the typed name back; OK
        ' ignores the box while the checkbox is ticked.
        serverName.Enabled = Not localComputer.Checked
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' The server is rewritten only when changes are allowed. For example, "  srv01 " is
            ' stored as "srv01", while blank text with the checkbox cleared keeps the dialog open
            ' with an error and changes nothing.
            If allowServerChange Then
                If localComputer.Checked Then
                    connection.ServerName = ""
                ElseIf serverName.Text.Trim.Length = 0 Then
                    ErrorHandling.ShowError("Enter the name of the server to connect to.", Me)
                    Exit Sub
                Else
                    connection.ServerName = serverName.Text.Trim
                End If
            End If
            connection.userID = userID.Text.Trim
            ' The password is stored exactly as typed; only the user ID is trimmed.
            connection.password = password.Text
            connection.connectOnStartup = connectOnStartup.Checked
            ' The connection passed to New is changed in place only on this path; Cancel leaves it
            ' untouched.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents serverName As TextBox
    Friend WithEvents localComputer As CheckBox
    Friend WithEvents userID As TextBox
    Friend WithEvents password As TextBox
    Friend WithEvents connectOnStartup As CheckBox
    Friend WithEvents status As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        serverName = New TextBox
        localComputer = New CheckBox
        userID = New TextBox
        password = New TextBox
        connectOnStartup = New CheckBox
        status = New Label
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgServerConnection"
        localComputer.Text = "This computer"
        password.PasswordChar = "*"c
        connectOnStartup.Text = "Connect when the console starts"
        status.AutoSize = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Server Connection", New Size(420, 230), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "", localComputer)
        DialogLayout.AddField(t, "Server:", serverName)
        DialogLayout.AddField(t, "User ID (domain\user, empty for your own login):", userID)
        DialogLayout.AddField(t, "Password:", password)
        DialogLayout.AddField(t, "", connectOnStartup)
        DialogLayout.AddField(t, "Status:", status)
    End Sub

End Class
