' Windows Forms dialog that shows the scheduler's notification mail settings on a primary and a
' backup tab, writes edits back to the server, and manages the list of messaging service
' providers. The constructor stores the connection and sets up help. Load reads one options
' object, fills the controls from it, then decides whether the dialog is read-only. SaveSettings
' copies the controls back into that same object; OK calls it before Save, and the test buttons
' call it so a test uses unsaved edits. Provider add, edit, duplicate and delete go through
' ObjectEditor and the provider objects themselves, separately from the options object that OK
' saves.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.UIShared

Public Class dlgNotificationOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set in Load and then shared by SaveSettings, OK and both test handlers; it is Nothing until
    ''' Load has run.
    ''' </summary>
    Dim options As NotificationOptions
    Dim Connection As ClientContext
    Public Sub New(ByVal _connection As ClientContext)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Connection = _connection
        HelpProvider1.HelpNamespace = TheConsole.HelpFile

        help.SetHelpForControlAndChildren(Me, Me.HelpProvider1)
        help.SetHelpForControlAndChildren(Me.TabPrimary, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabSecondary, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabProviders, Me.HelpProvider1, Me)

    End Sub

    ''' <summary>
    ''' Set in the Finally block even when Load fails, so SaveSettings is blocked only for calls
    ''' made before Load finishes.
    ''' </summary>
    Dim loaded As Boolean = False
    ''' <summary>
    ''' Set when the connection is an agent or lacks permission to modify system configuration; a
    ''' single cause is enough to lock the tabs and provider changes.
    ''' </summary>
    Private isReadOnly As Boolean = False
    Private Sub dlgNotificationOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ShowHourglass(Me, True)
            options = connection.scheduler.GetNotificationOptions
            SetControlStyles(Me)

            If utils.IsAgent(connection.scheduler) Then
                btnOK.Enabled = False
                agentDisabledMessage.Visible = True
                isReadOnly = True
            End If

            ' A list position doubles as the stored authentication value, because SaveSettings
            ' writes SelectedIndex straight back. For example, a stored 2 selects CRAM-MD5, and a
            ' stored 5 or -1 falls back to None at index 0.
            Me.primaryAuthenticationType.Items.Add(New ListData(0, "None"))
            Me.primaryAuthenticationType.Items.Add(New ListData(1, "AUTH LOGIN"))
            Me.primaryAuthenticationType.Items.Add(New ListData(2, "CRAM-MD5"))
            If (options.AuthenticationType >= 0 And options.AuthenticationType < Me.primaryAuthenticationType.Items.Count) Then
                ' Setting SelectedIndex raises SelectedIndexChanged, which enables or disables the
                ' user ID and password boxes to match.
                Me.primaryAuthenticationType.SelectedIndex = options.AuthenticationType
            Else
                Me.primaryAuthenticationType.SelectedIndex = 0
            End If
            Me.primaryServerName.Text = options.Server
            ' A port of zero or less is shown as an empty box, and SaveSettings turns an empty box
            ' back into 0, so an unset port survives a round trip.
            If options.Port > 0 Then
                Me.primaryPort.Text = options.Port
            Else
                Me.primaryPort.Text = ""
            End If
            Me.primaryReturnAddress.Text = options.ReturnAddress
            Me.primaryUserID.Text = options.UserID
            ' The stored password is never read; a row of asterisks stands in for it whenever a
            ' user ID exists, and SaveSettings treats that exact text as unchanged.
            If options.UserID.Length > 0 Then
                Me.primaryPassword.Text = "********"
            End If

            Me.backupAuthenticationType.Items.Add(New ListData(0, "None"))
            Me.backupAuthenticationType.Items.Add(New ListData(1, "AUTH LOGIN"))
            Me.backupAuthenticationType.Items.Add(New ListData(2, "CRAM-MD5"))
            If (options.BackupAuthenticationType >= 0 And options.BackupAuthenticationType < Me.backupAuthenticationType.Items.Count) Then
                Me.backupAuthenticationType.SelectedIndex = options.BackupAuthenticationType
            Else
                Me.backupAuthenticationType.SelectedIndex = 0
            End If
            Me.backupServerName.Text = options.BackupServer
            If options.BackupPort > 0 Then
                Me.backupPort.Text = options.BackupPort
            Else
                Me.backupPort.Text = ""
            End If
            Me.backupReturnAddress.Text = options.BackupReturnAddress
            Me.backupUserID.Text = options.BackupUserID
            If options.BackupUserID.Length > 0 Then
                Me.backupPassword.Text = "********"
            End If

            LoadServiceProviders()

            ' Test buttons are disabled only here, not for agents, so an agent connection with
            ' this permission can still run tests.
            If Not connection.scheduler.CanPerform(SecurityActionsEnum.modifySystemConfiguration) Then
                btnOK.Enabled = False
                TestBackupServer.Enabled = False
                testPrimaryServer.Enabled = False
                isReadOnly = True
            End If
            ' Edit stays available with the caption "View..." so a read-only user can still open
            ' providers without changing them.
            If isReadOnly Then
                btnEdit.Text = "View..."
                btnAdd.Enabled = False
                TabPrimary.Enabled = False
                TabSecondary.Enabled = False
                TabProviders.Enabled = False
            End If
        Catch ex As Exception
            ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            ShowHourglass(Me, False)
            loaded = True
        End Try
    End Sub

    ''' <summary>
    ''' Only providers the user may view are listed; each is wrapped in an ADTObjectHolder whose
    ''' pObj the other handlers use.
    ''' </summary>
    Private Sub LoadServiceProviders()
        Dim providers As IADTObjects = _
            connection.scheduler.GetObjectsForClass(ClassIDEnum.MessagingServiceProvider)
        For Each provider As IADTObject In providers
            If provider.CanPerform(SecurityActionsEnum.View) Then
                providerList.Items.Add(New ADTObjectHolder(provider))
            End If
        Next
    End Sub

    Private Sub primaryAuthenticationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles primaryAuthenticationType.SelectedIndexChanged
        ' SelectedIndex <= 0 covers both None and no selection (-1), so credentials are editable
        ' only when an authentication method is chosen.
        If primaryAuthenticationType.SelectedIndex <= 0 Then
            primaryUserID.Enabled = False
            primaryPassword.Enabled = False
        Else
            primaryUserID.Enabled = True
            primaryPassword.Enabled = True
        End If
    End Sub

    Private Sub backupAuthenticationType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles backupAuthenticationType.SelectedIndexChanged
        If backupAuthenticationType.SelectedIndex <= 0 Then
            backupUserID.Enabled = False
            backupPassword.Enabled = False
        Else
            backupUserID.Enabled = True
            backupPassword.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the controls into the options object without saving it. If port text cannot be
    ''' converted to the port property, the exception is rethrown to the caller, which shows it.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            If Not loaded Then
                Exit Sub
            End If
            options.Server = primaryServerName.Text
            If primaryPort.Text.Length > 0 Then
                options.Port = primaryPort.Text
            Else
                options.Port = 0
            End If

            options.ReturnAddress = primaryReturnAddress.Text
            ' Relies on the list order set up in Load, where the index equals the authentication
            ' value.
            options.AuthenticationType = primaryAuthenticationType.SelectedIndex
            options.UserID = primaryUserID.Text
            ' Leaving the placeholder keeps the server's existing password, but clearing the box
            ' sends an empty password.
            If primaryPassword.Text <> "********" Then
                options.Password = primaryPassword.Text
            End If

            options.BackupServer = backupServerName.Text
            If backupPort.Text.Length > 0 Then
                options.BackupPort = backupPort.Text
            Else
                options.BackupPort = 0
            End If

            options.BackupReturnAddress = backupReturnAddress.Text
            options.BackupAuthenticationType = backupAuthenticationType.SelectedIndex
            options.BackupUserID = backupUserID.Text
            If backupPassword.Text <> "********" Then
                options.BackupPassword = backupPassword.Text
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' If saving fails, the error is shown and the dialog stays open, so the user's edits are not
    ''' lost.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            SaveSettings()
            options.Save()
            DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is saved here, though earlier test runs may already have copied edits into the
    ''' in-memory options object.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Current edits are copied into the options object first so the test uses them. A recipient is
    ''' then requested, and cancelling that prompt ends the handler without testing.
    ''' </summary>
    Private Sub testPrimaryServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles testPrimaryServer.Click
        Try
            SaveSettings()
            Dim dialog As New dlgNotificationTest
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            ShowHourglass(Me, True)

            ' The returned error object goes to the same error display used for exceptions.
            Dim err As IADError = options.TestPrimary(dialog.recipient)
            ShowHourglass(Me, False)

            ErrorHandling.ShowError(err, Me)
        Catch ex As Exception
            ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as the primary test, but it calls TestBackup.
    ''' </summary>
    Private Sub TestBackupServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestBackupServer.Click
        Try
            SaveSettings()

            Dim dialog As New dlgNotificationTest
            If dialog.ShowDialog(Me) <> DialogResult.OK Then
                Exit Sub
            End If

            ShowHourglass(Me, True)

            Dim err As IADError = options.TestBackup(dialog.recipient)
            ShowHourglass(Me, False)

            ErrorHandling.ShowError(err, Me)
        Catch ex As Exception
            ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Help is shown for whichever tab is currently selected.
        help.ShowHelp(Me.HelpProvider1, Me.TabControl1.SelectedTab, Me)
    End Sub


    Private Sub providerList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles providerList.DoubleClick
        EditSelectedItem()
    End Sub

    ''' <summary>
    ''' Edit follows the selection alone. Delete is enabled only for a writable dialog and a
    ''' provider the user may delete; in read-only mode its state is left unchanged.
    ''' </summary>
    Private Sub providerList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles providerList.SelectedIndexChanged
        If providerList.SelectedIndex < 0 Then
            btnEdit.Enabled = False
            btnDelete.Enabled = False
        Else
            btnEdit.Enabled = True
            If Not isReadOnly Then
                If providerList.SelectedItem.pObj.CanPerform(SecurityActionsEnum.delete) Then
                    btnDelete.Enabled = True
                Else
                    btnDelete.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        AddItem()
    End Sub

    ''' <summary>
    ''' A new provider is created and opened in the editor, and it is listed only if the editor
    ''' returns OK.
    ''' </summary>
    Private Sub AddItem()
        Try
            Dim item As MessagingServiceProvider = _
                connection.scheduler.CreateObject(ClassIDEnum.MessagingServiceProvider)

            If ObjectEditor.EditNewMessagingServiceProvider(connection, item, True) = DialogResult.OK Then
                providerList.Items.Add(New ADTObjectHolder(item))
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        EditSelectedItem()
    End Sub

    ''' <summary>
    ''' isReadOnly is passed to the editor so read-only users get a view-only form. On OK the list
    ''' text is refreshed so a changed description is shown.
    ''' </summary>
    Private Sub EditSelectedItem()
        If providerList.SelectedIndex < 0 Then
            Exit Sub
        End If

        Try
            If ObjectEditor.EditObject(connection, providerList.SelectedItem.pObj, True, isReadOnly) = DialogResult.OK Then
                RefreshListText(providerList)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Checks duplicate permission first, then edits the copy with read-only off; the copy is
    ''' listed only if the editor returns OK.
    ''' </summary>
    Private Sub DuplicateSelectedItem()
        If providerList.SelectedIndex < 0 Then
            Exit Sub
        End If
        Try
            If Not providerList.SelectedItem.pObj.CanPerform(SecurityActionsEnum.Duplicate) Then
                ErrorHandling.ShowError("You do not have permission to duplicate the selected item")
                Return
            End If

            Dim newProvider As MessagingServiceProvider = _
                providerList.SelectedItem.pObj.Duplicate

            If ObjectEditor.EditObject(connection, newProvider, True, False) = DialogResult.OK Then
                providerList.Items.Add(New ADTObjectHolder(newProvider))
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DeleteSelectedItem()
    End Sub

    ''' <summary>
    ''' Deletion needs permission, a Yes to the confirmation and an OK from reference resolution, in
    ''' that order. The list entry is removed only after Delete returns, so a failed delete leaves
    ''' it listed.
    ''' </summary>
    Private Sub DeleteSelectedItem()
        If providerList.SelectedIndex < 0 Then
            Exit Sub
        End If
        Try
            Dim provider As MessagingServiceProvider = _
                providerList.SelectedItem.pObj

            If Not provider.CanPerform(SecurityActionsEnum.Delete) Then
                ErrorHandling.ShowError(GetStringResource("You do not have permission to delete this item"), Me)
                Exit Sub
            End If

            If MsgBox(GetStringResource("PromptConfirmDelete", provider.GetDescription), _
              MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
              GetStringResource("PromptConfirmDeleteTitle")) <> MsgBoxResult.Yes Then
                Exit Sub
            End If

            If ObjectEditor.ResolveObjectReferences(connection, provider, TheConsole) = Windows.Forms.DialogResult.OK Then

                provider.Delete()
                providerList.Items.RemoveAt(providerList.SelectedIndex)

            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try

    End Sub

    Private Sub cmAddItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmAddItem.Click
        AddItem()
    End Sub

    Private Sub cmEditItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmEditItem.Click
        EditSelectedItem()
    End Sub

    Private Sub cmDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDeleteItem.Click
        DeleteSelectedItem()
    End Sub

    Private Sub cmDuplicateItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDuplicateItem.Click
        DuplicateSelectedItem()
    End Sub

    ''' <summary>
    ''' Context menu items follow the selection only; permission for delete and duplicate is checked
    ''' inside those methods instead.
    ''' </summary>
    Private Sub cmListItems_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmListItems.Popup
        If providerList.SelectedIndex >= 0 Then
            cmEditItem.Enabled = True
            cmDeleteItem.Enabled = True
            cmDuplicateItem.Enabled = True
        Else
            cmEditItem.Enabled = False
            cmDeleteItem.Enabled = False
            cmDuplicateItem.Enabled = False
        End If
    End Sub
End Class
