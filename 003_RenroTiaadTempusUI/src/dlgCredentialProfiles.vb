' Shows the credential profiles the user may read and lets them add, edit or delete profiles
' through a separate single-profile dialog, and edit the security settings shared by all profiles.
' The constructor stores the connection and decides read-only mode, which Load and the selection
' handler then use to gate buttons. Each list entry is a ListData that wraps a profile with its
' user ID as display text, and GetSelectedItem unwraps it for the edit and delete paths.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports System.Windows.Forms
Public Class dlgCredentialProfiles
  ''' <summary>
  ''' Logger keyed to this class's runtime declaring type.
  ''' </summary>
  Private ReadOnly log as log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType)

  Private connection as ClientContext
  Private securityTemplate As SecurityTemplate
  ''' <summary>
  ''' Public, so a caller can also force read-only before the dialog is shown; Load reads it after
  ''' the constructor has set it.
  ''' </summary>
  Public isReadOnly As Boolean = False
  Public Sub New(ByVal server As ClientContext)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    connection = server
    ' Users who cannot change the scheduler get a read-only view, but they can still open profiles
    ' for viewing.
    If (Not utils.CanMakeChanges(server.Scheduler)) Then
      isReadOnly = True
    End If
    help.SetHelpForControlAndChildren(Me, HelpProvider1)
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub dlgCredentialProfiles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim adtobj As CredentialProfile
    Dim objs As ADTObjects
    Try
      ' The hourglass is cleared in Finally, so it is reset even when loading fails.
      UI_Utilities.ShowHourglass(True)
      objs = connection.Scheduler.GetObjectsForClass(ClassIDEnum.CLSID_CredentialProfile)
      userList.BeginUpdate()
      For Each adtobj In objs
        ' Profiles the user lacks read permission for are left out of the list entirely.
        If adtobj.CanPerform(SecurityActionsEnum.ADTSEC_CREDENTIALS_READ) Then
          userList.Items.Add(New ListData(adtobj, adtobj.UserID))
        End If
      Next
      userList.EndUpdate()
      ' Fetches the shared security object by its fixed identifier; btnSecurity_Click later edits
      ' it.
      securityTemplate = connection.Scheduler.GetObject("{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{DC91973F-3498-49A1-8F08-F114D4B0C57D}")
      ' Without permission to write the template's security, the button is hidden. In read-only
      ' mode it is also disabled.
      If (Not securityTemplate.CanPerform(SecurityActionsEnum.ADTSEC_OBJECT_SECURITY_WRITE)) Then
        btnSecurity.Visible = False
      End If
      If (isReadOnly) Then
        AddStep.Enabled = False
        btnSecurity.Enabled = False
      End If
    Catch ex As System.Exception
      ErrorHandling.ShowError(ex, Me)
    Finally
      UI_Utilities.ShowHourglass(False)
    End Try
  End Sub

  Private Sub userList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles userList.DoubleClick
    Me.EditSelectedItem()
  End Sub

  Private Sub userList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles userList.SelectedIndexChanged
    ' With no selection, both Edit and Delete stay off. Delete also needs the profile's own delete
    ' permission.
    If (userList.SelectedIndex >= 0) Then
      EditStep.Enabled = Not isReadOnly
      If ((Not isReadOnly) AndAlso (CType(GetSelectedItem(), CredentialProfile).CanPerform(SecurityActionsEnum.ADTSEC_CREDENTIALS_DELETE))) Then
        DeleteStep.Enabled = True
      Else
        DeleteStep.Enabled = False
      End If
    Else
      EditStep.Enabled = False
      DeleteStep.Enabled = False
    End If
  End Sub

  Private Sub AddStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddStep.Click
    Dim cp As CredentialProfile
    Dim index As Integer

    cp = GetSelectedItem()
    Try
      ' The new profile is added to the list only if the dialog returns OK. Selecting it raises
      ' SelectedIndexChanged, which refreshes the button states.
      cp = connection.Scheduler.CreateObject(ClassIDEnum.CLSID_CredentialProfile)
      Dim dlg As New dlgCredentialProfile(dlgCredentialProfile.CredentialActionEnum.NewCredentials, cp, connection)
      If (dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK) Then Exit Sub
      index = userList.Items.Add(New ListData(cp, cp.UserID))
      userList.SelectedIndex = index
    Catch ex As Exception
      ErrorHandling.ShowError(ex, Me)
    End Try
  End Sub

  Private Sub EditStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditStep.Click
    Me.EditSelectedItem()
  End Sub

  Private Sub DeleteStep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteStep.Click
    Dim cp As CredentialProfile
    cp = GetSelectedItem()
    Try
      UI_Utilities.ShowHourglass(True)
      ' The profile is deleted only if the reference check returns OK. It is then removed from the
      ' list at the current selection.
      If (ObjectEditor.CheckObjectReferences(connection, cp, Me) = DialogResult.OK) Then
        cp.Delete()
        userList.Items.RemoveAt(userList.SelectedIndex)
      End If
    Catch ex As Exception
      ErrorHandling.ShowError(ex, Me)
    Finally
      UI_Utilities.ShowHourglass(False)
    End Try
  End Sub

  Private Sub EditSelectedItem()
    Dim cp As CredentialProfile
    Dim ld As ListData
    If (userList.SelectedIndex < 0) Then Exit Sub
    cp = Me.GetSelectedItem()
    Dim dlg As New dlgCredentialProfile(dlgCredentialProfile.CredentialActionEnum.EditCredentials, cp, connection)
    ' On OK, only the display text is updated, since the profile was edited in place.
    ' RefreshListText redraws the list so the new user ID shows.
    If (dlg.ShowDialog(Me) <> Windows.Forms.DialogResult.OK) Then Exit Sub
    ld = userList.SelectedItem()
    ld.displayName = cp.UserID
    UI_Utilities.RefreshListText(userList)
  End Sub
  Private Function GetSelectedItem() As CredentialProfile
    ' Returns Nothing when no item is selected, so callers must check for a selection first.
    If (userList.SelectedIndex < 0) Then Return Nothing
    Return CType(CType(userList.SelectedItem, ListData).value, CredentialProfile)
  End Function

  Private Sub btnSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSecurity.Click
    Dim dlg As New dlgObjectSecurity(securityTemplate, connection)
    dlg.Text = "Credential Profile Security"
    dlg.HelpKeyword = ">dlgCredentialProfiles/Security"
    dlg.IntroText = "These settings are inherited by all credential profiles. " & _
        "Regardless of these settings, all users can view all credential profiles, " & _
        "and can create new profiles."
    dlg.ShowDialog(Me)
  End Sub

  Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
    help.ShowHelp(HelpProvider1, Me, Me)
  End Sub
End Class
