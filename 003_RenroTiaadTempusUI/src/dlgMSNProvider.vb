' Edits a messaging service provider's properties in a form and persists them through the provider
' object. The constructor takes the client context and provider, marks the form read-only when the
' provider denies SetProperties, and wires up help. The Load handler then copies provider values
' into the fields and initializes the security tab. OK writes the fields back, saves the security
' tab, validates and saves the provider. Any close without an OK result reverts unsaved provider
' changes.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

''' -----------------------------------------------------------------------------
''' <summary>
''' Dialog for MSN Provider properties.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class dlgMSNProvider
    Inherits System.Windows.Forms.Form

    Private provider As IMessagingServiceProvider
    Private Connection As ClientContext
    ''' <summary>
    ''' Set when the provider denies SetProperties; Load uses it to disable OK, and owner changes on
    ''' the security tab can flip it either way.
    ''' </summary>
    Public isReadOnly As Boolean

    Private inInit As Boolean = True

    ''' <summary>
    ''' Leaves provider unset, while Load reads provider, so this form needs the two-argument
    ''' constructor before it is shown.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal sc As ClientContext, ByVal p As IMessagingServiceProvider)
        InitializeComponent()
        Connection = sc
        provider = p

        If Not provider.CanPerform(SecurityActionsEnum.SetProperties) Then
            isReadOnly = True
        End If

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName

        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        help.SetHelpForControlAndChildren(TabGeneral, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabSecurity, HelpProvider1, Me)

    End Sub

    Private Sub dlg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        UI_Utilities.SetControlStyles(Me)
        Try
            UI_Utilities.ShowHourglass(Me, True)

            ' An empty stored name is replaced by a default name in the field only; it reaches the
            ' provider when OK is pressed.
            If provider.Name.Length = 0 Then
                providerName.Text = "Microsoft Windows Messenger"
            Else
                providerName.Text = provider.Name
            End If
            userID.Text = provider.UserID
            userPassword.Text = provider.Password

            ' Address and port are chosen together: with no stored address both get defaults,
            ' otherwise both come from the provider.
            If provider.ServerAddress.Length = 0 Then
                serverAddress.Text = "messenger.hotmail.com"
                serverPort.Text = "1863"
            Else
                serverAddress.Text = provider.ServerAddress
                serverPort.Value = provider.ServerPort
            End If

            If isReadOnly Then
                btnOK.Enabled = False
            End If

            SecurityTab1.Initialize(provider, Connection, True)

        Catch ex As Exception

            UI_Utilities.ShowHourglass(Me, False)
            ShowError(ex, Me)
        Finally
            ' Runs on both the normal and error paths, so the hourglass is always cleared.
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' The fields are copied onto the provider before validation so the validator sees the
            ' edited values; if validation fails, the form stays open with those edits still
            ' pending.
            provider.Name = providerName.Text

            provider.UserID = userID.Text
            provider.Password = userPassword.Text
            provider.ServerAddress = serverAddress.Text
            provider.ServerPort = serverPort.Value
            SecurityTab1.Save()

            If Validation.ValidateObject(provider) <> DialogResult.OK Then Exit Sub
            ' Setting the OK result before closing keeps the Closing handler from reverting the
            ' saved changes.
            provider.Save()
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ShowError(ex, Me)

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Permissions may depend on the owner, so both OK and security editing are re-evaluated after
    ''' an owner change.
    ''' </summary>
    Private Sub SecurityTab1_OwnerChanged() Handles SecurityTab1.OwnerChanged
        Try
            If provider.CanPerform(SecurityActionsEnum.SetProperties) Then
                isReadOnly = False
                btnOK.Enabled = True
            Else
                isReadOnly = True
                btnOK.Enabled = False
            End If
            If provider.CanPerform(SecurityActionsEnum.ChangeSecurity) Then
                SecurityTab1.AllowChanges = True
            Else
                SecurityTab1.AllowChanges = False
            End If
        Catch ex As Exception
            ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlg_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Cancel, the close box, or closing after a failed validation all revert pending
            ' edits; errors from the revert are swallowed so the close still completes.
            If Not Me.DialogResult = DialogResult.OK And (provider.IsDirty) Then
                provider.Revert()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' The help topic follows whichever tab is currently selected.
        ShowHelp(HelpProvider1, TabControl1.SelectedTab, Me)
    End Sub

End Class
