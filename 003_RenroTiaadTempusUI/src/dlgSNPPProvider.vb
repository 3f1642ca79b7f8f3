' Edits one messaging service provider in a dialog that offers two service types (1 shown as SMPP,
' 2 as SNPP), an optional firewall and a security tab. The constructor stores the context and
' provider and decides read-only from the WriteData permission. Loading copies provider values
' into the controls. OK writes the controls back onto the provider, saves the security tab,
' validates, and only then saves the provider. Closing without an OK result reverts a dirty
' provider, which undoes values written by a failed OK attempt.
Imports RenroTia.adTempus.Client.Utilities
Imports RenroTia.ConfigurationManager
Imports RenroTia.ErrorHandling

Partial Public Class dlgSNPPProvider

    Private provider As RenroTia.adTempus.Client.IMessagingServiceProvider
    Private Connection As RenroTia.adTempus.UIShared.ClientContext
    ''' <summary>
    ''' Set by the constructor and by SecurityTab1_OwnerChanged; dlg_Load reads it to disable OK.
    ''' </summary>
    Public isReadOnly As Boolean
    Private inInit As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub New(ByVal sched As RenroTia.adTempus.UIShared.ClientContext, ByVal p As RenroTia.adTempus.Client.IMessagingServiceProvider)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Connection = sched
        provider = p

        ' Checked once here; OK is only disabled later, in dlg_Load.
        If Not provider.CanPerform(RenroTia.adTempus.Client.SecurityActionsEnum.WriteData) Then
            isReadOnly = True
        End If

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        help.SetHelpForControlAndChildren(TabGeneral, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabFirewall, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabSecurity, HelpProvider1, Me)

    End Sub

    ''' <summary>
    ''' This fills only the general tab. Firewall fields and the service password are loaded in
    ''' dlg_Load; the import handler refreshes the service password itself.
    ''' </summary>
    Private Sub SetValues()

        providerName.Text = provider.Name

        ' A ServiceType of 1 selects SMPP, which enables the service password and system type
        ' (loaded from Prefix) and disables the firewall tab; any other value is shown as SNPP.
        If provider.ServiceType = 1 Then

            UseSMPP.Checked = True
            TabFirewall.Enabled = False
            servicePassword.Enabled = True
            systemType.Enabled = True
            systemType.Text = provider.Prefix

        Else

            useSNPP.Checked = True
            TabFirewall.Enabled = True
            servicePassword.Enabled = False
            systemType.Enabled = False

        End If


        userID.Text = provider.UserID
        serverAddress.Text = provider.ServerAddress
        serverPort.Text = provider.ServerPort.ToString

        ' A length of zero or less is shown as an empty box rather than as 0.
        If provider.MaxMessageLength > 0 Then
            maxMessageLength.Text = provider.MaxMessageLength.ToString
        Else
            maxMessageLength.Text = ""
        End If

        autoSplit.Checked = provider.SplitLongMessages

    End Sub

    Private Sub dlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)

        Try
            UI_Utilities.ShowHourglass(Me, True)

            ' Gives the firewall type list a selection even when the provider has no firewall.
            firewallType.SelectedIndex = 0

            SetValues()

            If Not provider.FirewallType = 0 Then

                useFirewall.Checked = True
                ' A stored FirewallType is one higher than the list index because 0 means none, so
                ' type 1 maps to index 0; btnOK_Click adds the 1 back.
                firewallType.SelectedIndex = provider.FirewallType - 1
                firewallAddress.Text = provider.FirewallHost
                firewallPort.Text = provider.FirewallPort.ToString
                firewallUserID.Text = provider.FirewallUserID
                firewallPassword.Text = provider.FirewallPassword

            End If

            If isReadOnly Then btnOK.Enabled = False

            SecurityTab1.Initialize(provider, Connection, True)

            servicePassword.Text = provider.Password

        Catch ex As Exception
            ' Clears the busy cursor before the error box appears; Finally clears it again.
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            provider.Name = providerName.Text
            ' Always written as SNPP; the radio choice is stored in ServiceType instead.
            provider.MessagingServiceType = Client.MessagingServiceTypeEnum.SNPP
            provider.UserID = userID.Text
            provider.Password = servicePassword.Text
            provider.ServerAddress = serverAddress.Text
            ' CInt throws on non-numeric text, which the Catch below reports; the fields already
            ' assigned stay on the provider until the dialog closes and reverts them.
            provider.ServerPort = CInt(serverPort.Text)
            provider.MaxMessageLength = maxMessageLength.Value
            provider.SplitLongMessages = autoSplit.Checked

            If UseSMPP.Checked Then
                provider.ServiceType = 1
                provider.Prefix = systemType.Text
            Else
                ' A loaded ServiceType other than 1 is therefore saved as 2.
                provider.ServiceType = 2
            End If

            If Not useFirewall.Checked Then

                ' The firewall host, port and credentials are left unchanged on the provider.
                provider.FirewallType = Client.FirewallTypeEnum.None

            Else

                ' For example, list index 0 is stored as FirewallType 1.
                provider.FirewallType = firewallType.SelectedIndex + 1
                provider.FirewallHost = firewallAddress.Text
                provider.FirewallPort = firewallPort.Value
                provider.FirewallUserID = firewallUserID.Text
                provider.FirewallPassword = firewallPassword.Text

            End If

            ' Runs before validation, so the security tab is saved even when validation fails
            ' below.
            SecurityTab1.Save()

            Dim ret As DialogResult

            ret = Validation.ValidateObject(provider)

            ' The dialog stays open with the edited values still on the provider; they are
            ' reverted if the user then cancels.
            If Not ret = DialogResult.OK Then Exit Sub

            provider.Save()

            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As System.Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

    Private Sub SecurityTab1_OwnerChanged() Handles SecurityTab1.OwnerChanged
        Try
            ' Permissions are checked again because they can differ after the owner changes.
            If provider.CanPerform(Client.SecurityActionsEnum.WriteData) Then

                isReadOnly = False
                btnOK.Enabled = True

            Else

                isReadOnly = True
                btnOK.Enabled = False

            End If

            If provider.CanPerform(Client.SecurityActionsEnum.ChangePermissions) Then
                SecurityTab1.AllowChanges = True
            Else
                SecurityTab1.AllowChanges = False
            End If

        Catch ex As System.Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlg_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' With And, both operands are evaluated, so IsDirty is read even after OK. Errors
            ' during revert are ignored so that closing is never blocked.
            If Me.DialogResult <> DialogResult.OK And provider.IsDirty Then provider.Revert()
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, TabControl1.SelectedTab, Me)
    End Sub

    Private Sub useFirewall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useFirewall.CheckedChanged
        firewallType.Enabled = useFirewall.Checked
        firewallUserID.Enabled = useFirewall.Checked
        firewallPassword.Enabled = useFirewall.Checked
        firewallAddress.Enabled = useFirewall.Checked
        firewallPort.Enabled = useFirewall.Checked
    End Sub

    Private Sub btnImportSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImportSettings.Click
        Try
            ' A False result leaves every control unchanged.
            If Not SMSProviderImport.ImportProvider(Me, provider, Client.MessagingServiceTypeEnum.SNPP) Then Exit Sub

            ' Only the general tab and service password are refreshed after an import; the
            ' firewall controls keep their values.
            SetValues()

            servicePassword.Text = provider.Password

        Catch ex As System.Exception
            ErrorHandling.ShowError(ex, Me)
        End Try


    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so the control states match whichever button is
    ''' checked after either one changes.
    ''' </summary>
    Private Sub useSNPP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseSMPP.CheckedChanged, useSNPP.CheckedChanged
        TabFirewall.Enabled = useSNPP.Checked
        servicePassword.Enabled = UseSMPP.Checked
        systemType.Enabled = UseSMPP.Checked
    End Sub

End Class
