''' <summary>
''' Picks the credential profile (user account) that a job or task runs under: the server's
''' profiles of one credential type ("" for Windows accounts), and New... to add one through
''' dlgCredentialProfile. SelectedItem is the chosen profile.
''' </summary>
Public Class CredentialProfileSelector
    Inherits UserControl

    ''' <summary>
    ''' Copied to the dialog's VerifyAccount whenever New... creates a profile.
    ''' </summary>
    Public VerifyNewAccount As Boolean = True
    ''' <summary>
    ''' Becomes the Description of every profile created through New..., so it must be set before
    ''' the user clicks New....
    ''' </summary>
    Public ProfileDescription As String = ""

    Private WithEvents profileList As New ComboBox
    Private WithEvents btnNew As Button = DialogLayout.NewButton("&New...")
    Private context As UIShared.ClientContext
    Private credentialType As String = ""

    Public Sub New()
        profileList.DropDownStyle = ComboBoxStyle.DropDownList
        profileList.Sorted = True
        profileList.Dock = DockStyle.Fill
        btnNew.Dock = DockStyle.Right
        Controls.Add(profileList)
        Controls.Add(btnNew)
        Height = 26
    End Sub

    ''' <summary>
    ''' Must be called before New... is used, because btnNew_Click reads the context and credential
    ''' type stored here. Only profiles whose CredentialType equals the given type are listed.
    ''' </summary>
    Public Sub Initialize(ByVal selected As ICredentialProfile, ByVal aCredentialType As String, ByVal aContext As UIShared.ClientContext)
        context = aContext
        credentialType = aCredentialType
        profileList.Items.Clear()
        For Each p As CredentialProfile In context.Scheduler.GetObjectsForClass(ClassIDEnum.CredentialProfile)
            If p.CredentialType = credentialType Then
                ' Because the list is sorted, Add returns the item's sorted position, and that
                ' index is the one selected. The match is made by OID, so a different object for
                ' the same profile is still selected.
                Dim index As Integer = profileList.Items.Add(New ListData(p, p.UserID))
                If selected IsNot Nothing AndAlso selected.OID = p.OID Then profileList.SelectedIndex = index
            End If
        Next
    End Sub

    Public ReadOnly Property SelectedItem() As CredentialProfile
        Get
            ' Returns Nothing when no profile is chosen, which includes the case where the server
            ' has no profile of this type.
            If profileList.SelectedItem Is Nothing Then Return Nothing
            Return CType(CType(profileList.SelectedItem, ListData).value, CredentialProfile)
        End Get
    End Property

    Private Sub btnNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNew.Click
        Try
            ' The new profile is created on the scheduler before the dialog opens. On cancel, it
            ' is simply not added to the list.
            Dim cp As CredentialProfile = CType(context.Scheduler.CreateObject(ClassIDEnum.CredentialProfile), CredentialProfile)
            cp.CredentialType = credentialType
            cp.Description = ProfileDescription
            Dim dlg As New dlgCredentialProfile(dlgCredentialProfile.CredentialActionEnum.NewCredentials, cp, context)
            dlg.VerifyAccount = VerifyNewAccount
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            ' The index returned by Add is used because sorting can place the new profile anywhere
            ' in the list.
            profileList.SelectedIndex = profileList.Items.Add(New ListData(cp, cp.UserID))
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub
End Class
