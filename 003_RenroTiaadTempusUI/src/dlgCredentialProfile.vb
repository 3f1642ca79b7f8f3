' Drives a dialog that creates or edits a credential profile, re-enters its password to authorize
' it, or changes its password, depending on the action passed to the constructor. The Load handler
' fills the fields from the profile, splits its user ID into domain and user name, caches every
' profile of the same credential type, and enables or hides controls for the chosen action. The OK
' handler then takes a different path per action: verifying the password, changing or setting it,
' or checking for a duplicate account and saving the profile. A fixed placeholder stands in for an
' already stored password, so comparing the password box against it tells whether the user typed a
' new one. Option Compare Text makes the = and <> string comparisons here case-insensitive.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.WelroRio
Imports System.Text.RegularExpressions

Public Class dlgCredentialProfile
    Public Enum CredentialActionEnum
        NewCredentials = 1
        EditCredentials = 2
        Authenticate = 3
        ChangePassword = 4
    End Enum

    ''' <summary>
    ''' Chosen in the constructor; both Load and OK_Button_Click branch on it.
    ''' </summary>
    Private credentialAction As CredentialActionEnum
    Private credentials As CredentialProfile
    ''' <summary>
    ''' Holds "********" when the profile already has a password, otherwise empty; it only marks an
    ''' unchanged password and is never the real one.
    ''' </summary>
    Private originalPassword As String = ""
    Private connection As ClientContext
    ''' <summary>
    ''' Defaults to True; Load turns it off for profiles with a non-empty CredentialType, which
    ''' skips server-side validation on OK.
    ''' </summary>
    Private m_VerifyAccount As Boolean = True
    ''' <summary>
    ''' Filled in Load with profiles of the same CredentialType, keyed by UserID, and used on OK to
    ''' refuse a user account that another profile already uses.
    ''' </summary>
    Private allProfiles As New Dictionary(Of String, CredentialProfile)
    ''' <summary>
    ''' Can be set by the caller before the dialog loads; in EditCredentials mode Load also sets it
    ''' when the user lacks ModifyAttributes permission.
    ''' </summary>
    Friend isReadOnly As Boolean = False

    Public Sub New(ByVal action As CredentialActionEnum, ByVal credentialProfile As CredentialProfile, ByVal ClientContext As ClientContext)
        Me.InitializeComponent()
        Me.credentialAction = action
        Me.credentials = credentialProfile
        Me.connection = ClientContext
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        help.SetHelpForControlAndChildren(Me.tabCredentials, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.tabSecurity, HelpProvider1, Me)
    End Sub

    Public Property VerifyAccount() As Boolean
        Get
            Return Me.m_VerifyAccount
        End Get
        Set(ByVal Value As Boolean)
            Me.m_VerifyAccount = Value
        End Set
    End Property

    Private Function CheckPasswordConfirm() As Boolean
        ' An empty password is rejected before the match check, so two empty boxes never pass.
        If Me.password.Text.Length = 0 Then
            ErrorHandling.ShowError( _
              "You must specify the password for the account.", Me)
            Return False
        End If

        ' Ordinal comparison keeps this check case-sensitive, unlike the = comparisons that Option
        ' Compare Text governs.
        If Not String.Equals(Me.password.Text, Me.passwordConfirm.Text, StringComparison.Ordinal) Then
            ErrorHandling.ShowError( _
              "The text in the confirmation box does not match " & _
              "the password you entered. Please re-enter the password.", Me)
            Return False
        End If

        Return True
    End Function

    Private Function ValidateCredentials() As Boolean
        Try
            ' An unchanged password is only the placeholder, so there is nothing real to send to
            ' the server and it is accepted as is.
            If Me.password.Text = Me.originalPassword Then
                Return True
            End If

            connection.Scheduler.ValidateLoginCredentials(Me.GetFullUserName, Me.password.Text)

            Return True
        Catch ex As Exception
            Dim err As ADError = New ADError
            err.Description = "The credentials you entered could not be validated:" & ex.Message
            err.Severity = ADErrorSeverity.Warning

            Dim m As WelroRio.MessageViewer = New WelroRio.MessageViewer(err, Nothing, Nothing)
            m.ShowIgnoreForWarnings = True
            m.ShowDialog(Me)
            If m.DialogResult = Windows.Forms.DialogResult.OK Then
                Return True
            Else
                Return False
            End If
        End Try
    End Function

    Private Function GetFullUserName() As String
        If Me.domain.Text.Length > 0 Then
            Return Me.domain.Text & "\" & Me.userID.Text
        Else
            Return Me.userID.Text
        End If
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            UI_Utilities.ShowHourglass(True)

            Select Case Me.credentialAction
                Case CredentialActionEnum.Authenticate
                    ' The password box is disabled and holds the placeholder in this mode, so the
                    ' text the user typed is read from the confirmation box.
                    If CType(Me.credentials, ICredentialProfile).VerifyPassword(Me.passwordConfirm.Text, True) Then
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    Else
                        ErrorHandling.ShowError("The password you entered is incorrect", Me)
                    End If

                Case CredentialActionEnum.ChangePassword
                    ' Leaving the placeholder in place means no new password was entered.
                    If Me.password.Text = Me.originalPassword Then
                        ErrorHandling.ShowError("The password you entered is invalid", Me)
                    Else
                        If CheckPasswordConfirm() Then
                            If Me.VerifyAccount Then
                                If Not Me.ValidateCredentials Then
                                    'the user has specified not to use the credentials
                                    Exit Sub
                                End If
                            End If

                            ' The old password box is shown by Load only when the user lacks
                            ' ModifyAttributes, so such users must supply the current password,
                            ' while others can set one outright.
                            If Me.oldPassword.Visible Then
                                Try
                                    CType(Me.credentials, ICredentialProfile).ChangePassword(oldPassword.Text, password.Text)

                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                    Me.Close()

                                Catch ex As Exception
                                    ErrorHandling.ShowError(ex, Me)
                                End Try
                            Else
                                Try
                                    CType(Me.credentials, ICredentialProfile).SetPassword(password.Text)

                                    Me.DialogResult = Windows.Forms.DialogResult.OK
                                    Me.Close()

                                Catch ex As Exception
                                    ErrorHandling.ShowError(ex, Me)
                                End Try
                            End If
                        End If
                    End If

                Case CredentialActionEnum.NewCredentials, CredentialActionEnum.EditCredentials
                    ' Refuses the account only when it belongs to a different profile; editing a
                    ' profile without changing its account finds itself, whose OID matches, and
                    ' passes.
                    If Me.allProfiles.ContainsKey(Me.GetFullUserName) AndAlso CType(Me.allProfiles.Item(Me.GetFullUserName()), ICredentialProfile).OID <> CType(Me.credentials, ICredentialProfile).OID Then
                        'the credentials already exist, and this is not just an edit
                        ErrorHandling.ShowError("This profile cannot be changed to use the specified user account " & _
                          "because a credential profile already exists for that account.", Nothing)
                        Exit Sub
                    End If

                    If Me.CheckPasswordConfirm Then
                        If Me.VerifyAccount Then
                            If Not Me.ValidateCredentials Then
                                'the user has specified not to use the credentials
                                Exit Sub
                            End If
                        End If
                        CType(Me.credentials, ICredentialProfile).UserID = Me.GetFullUserName
                        CType(Me.credentials, ICredentialProfile).Description = Me.credentialDescription.Text
                        ' The password is sent only when it differs from the placeholder, so an
                        ' edit that leaves the password alone keeps the stored one.
                        If Me.password.Text <> Me.originalPassword Then
                            CType(Me.credentials, ICredentialProfile).SetPassword(Me.password.Text)
                        End If

                        ' Security tab changes are written to the profile before validation, so
                        ' the validation and save that follow see them.
                        Me.SecurityTab1.Save()

                        ' The profile is saved and the dialog closed only when validation returns
                        ' OK; otherwise the dialog stays open for corrections.
                        If Validation.ValidateObject(Me.credentials) = Windows.Forms.DialogResult.OK Then
                            CType(Me.credentials, ICredentialProfile).Save()

                            Me.DialogResult = Windows.Forms.DialogResult.OK
                            Me.Close()
                        End If
                    End If
            End Select
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            ' Runs on every exit path, including the Exit Sub branches above, so the hourglass is
            ' always cleared.
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub dlgCredentialProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            UI_Utilities.ShowHourglass(True)

            Me.SecurityTab1.Initialize(Me.credentials, Me.connection, True)

            'load all the credentials profiles for verification
            Dim profiles As ADTObjects = Me.connection.Scheduler.GetObjectsForClass(ClassIDEnum.CredentialProfileClass)
            For Each p As CredentialProfile In profiles
                ' Only the first profile found for each user ID is kept, which avoids a
                ' duplicate-key error from Add.
                If p.CredentialType = Me.credentials.CredentialType AndAlso Not Me.allProfiles.ContainsKey(p.UserID) Then
                    Me.allProfiles.Add(p.UserID, p)
                End If
            Next

            Me.credentialDescription.Text = Me.credentials.Description
            ' A non-empty CredentialType locks the description and turns off account verification.
            If Me.credentials.CredentialType.Length > 0 Then
                'this is a tempus credentials used to control other resources, we don't allow them to be changed here
                'and we never need to check them
                Me.credentialDescription.ReadOnly = True
                Me.VerifyAccount = False
            End If

            Dim m As Match = Regex.Match(Me.credentials.UserID, "^(?:([^\s\\]+)\\){0,1}([^\s\\]+)$")
            If m.Success Then
                Me.domain.Text = m.Groups(1).Value
                Me.userID.Text = m.Groups(2).Value
            Else
                Me.userID.Text = Me.credentials.UserID
            End If

            If Me.credentials.PasswordSet = True Then
                Me.originalPassword = "********"
            Else
                Me.originalPassword = ""
            End If

            Select Case Me.credentialAction
                Case CredentialActionEnum.Authenticate
                    Me.domain.Enabled = False
                    Me.userID.Enabled = False
                    ' The password box shows the placeholder but is disabled; the user types into
                    ' the confirmation box, which gets the focus.
                    Me.password.Text = Me.originalPassword
                    Me.password.Enabled = False
                    Me.passwordConfirm.Enabled = True
                    Me.lblAuthorize.Visible = True
                    Me.TabControl1.TabPages.Remove(Me.tabSecurity)
                    Me.Text = "Authorize User Credentials"

                    Me.passwordConfirm.Select()

                Case CredentialActionEnum.ChangePassword
                    'don't allow changing the username on a change password operation
                    If Me.credentials.CanPerform(SecurityActionsEnum.ModifyAttributes) Then
                        Me.domain.Enabled = False
                        Me.userID.Enabled = False
                        Me.lblSetPassword.Visible = True
                    Else
                        Me.domain.Enabled = False
                        Me.userID.Enabled = False
                        Me.oldPassword.Visible = True
                        Me.lblOldPassword.Visible = True
                        Me.lblChangePassword.Visible = True
                    End If

                    Me.password.Text = Me.originalPassword
                    Me.TabControl1.TabPages.Remove(Me.tabSecurity)
                    Me.Text = "Change Account Password"

                    Me.password.Select()

                Case CredentialActionEnum.EditCredentials
                    ' Opened read-only, or without ModifyAttributes, the dialog becomes view-only and OK is disabled.
                    If Me.isReadOnly OrElse Not Me.credentials.CanPerform(SecurityActionsEnum.ModifyAttributes) Then
                        Me.isReadOnly = True
                        Me.OK_Button.Enabled = False
                        Me.domain.Enabled = False
                        Me.userID.Enabled = False
                        Me.password.Enabled = False
                        Me.passwordConfirm.Enabled = False
                    End If

                    Me.lblEditCredentials.Visible = True
                    ' Both boxes get the placeholder, so the confirmation check passes and OK
                    ' leaves the password unchanged unless both are retyped.
                    Me.password.Text = Me.originalPassword
                    Me.passwordConfirm.Text = Me.originalPassword

                    Me.Text = "Edit User Credentials"

                Case CredentialActionEnum.NewCredentials
                    Me.lblCreateCredentials.Visible = True
                    Me.Text = "Add User Credentials"

                    Me.password.Select()
            End Select

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    Private Sub domain_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles domain.Leave
        Me.ClearPassword()
    End Sub

    Private Sub userID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles userID.Leave
        Me.ClearPassword()
    End Sub

    Private Sub ClearPassword()
        If Me.GetFullUserName <> Me.credentials.UserID Then
            Me.password.Text = ""
            Me.passwordConfirm.Text = ""
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Opens help for whichever tab is currently selected.
        help.ShowHelp(Me.HelpProvider1, TabControl1.SelectedTab, Me)
    End Sub
End Class
