' Collects the account and password, then decides whether the licence must go back through the
' server or can be removed here. The server is used only for account licences, and the local
' repository removal follows only when the reply is a success Response. The wizard stays on the
' account page until Remove succeeds.
Imports ActiproSoftware.Wizard
Imports RenroTia.garveza
Imports RenroTia.garveza.WebService.Messages

''' <summary>
''' Removes a licence from this computer. A licence that belongs to the account goes back to it
''' through the licence server first, so that it can be used elsewhere, and is removed only when
''' the server confirms; an OEM licence that was not activated online and a temporary licence are
''' only removed here, as main.ReturnLicense and AutoReturnLicenses treat them.
''' </summary>
Friend Class LicenseReturnWizard
    Inherits adWizardForm

    ''' <summary>
    ''' The window whose repository the licence is removed from.
    ''' </summary>
    Private ReadOnly owner As Form1
    ''' <summary>
    ''' The licence being removed, as passed in by the window.
    ''' </summary>
    Private ReadOnly certificate As LicenseCertificate
    Friend WithEvents pageWelcome As New WizardWelcomePage
    Friend WithEvents pageAccount As New WizardPage
    Friend WithEvents pageDone As New WizardPage
    Friend accountNumber As New TextBox
    Friend password As New TextBox With {.PasswordChar = "*"c}

    Public Sub New(ByVal owner As Form1, ByVal cert As LicenseCertificate)
        MyBase.New()
        Me.owner = owner
        certificate = cert
        ClientSize = New Size(500, 360)
        TitleBarText = "Remove License"

        LicenseRequestWizard.AddText(pageWelcome, TitleBarText,
            "This wizard removes license " & cert.LicenseNumber & " (" & cert.ProductDescription & ") from this computer." &
            Environment.NewLine & Environment.NewLine & "A license that belongs to your license account is returned to it first, so that you can use it on another computer." &
            Environment.NewLine & Environment.NewLine & "To continue, click Next.")
        pageAccount.PageCaption = "License Account"
        pageAccount.PageDescription = "Enter the license account that the license is returned to"
        ' The account field starts with the licence's own account number, which the user may
        ' change.
        accountNumber.Text = cert.LicenseAccountNumber
        LicenseRequestWizard.AddField(pageAccount, "Account number:", accountNumber, 0)
        LicenseRequestWizard.AddField(pageAccount, "Password:", password, 1)
        pageDone.PageCaption = "License Removed"
        pageDone.PageDescription = "License " & cert.LicenseNumber & " was removed from this computer"
        pageDone.BackButtonEnabled = WizardButtonEnabledDefault.False
        Wizard.Pages.AddRange(New WizardPage() {pageWelcome, pageAccount, pageDone})
    End Sub

    Private Sub pageAccount_NextButtonClick(ByVal sender As Object, ByVal e As WizardPageCancelEventArgs) Handles pageAccount.NextButtonClick
        ' Cancelling keeps the wizard on this page; only Remove moves it to the done page, through
        ' GoToPage.
        e.Cancel = True
        ' An OEM licence with online activation but an empty host ID is also removed here, without
        ' a call to the server.
        If certificate.IsTemporary Or (certificate.IsOEM And (Not certificate.OEMOnlineActivate Or certificate.HostID.Length = 0)) Then
            Remove()
            Return
        End If

        Dim request As New ReturnLicense
        request.AccountNumber = accountNumber.Text.Trim
        ' Unlike the request wizard, the password is hashed and sent even when the box is empty.
        request.Password = adlm.util.Hash(password.Text)
        request.HostID = adlm.util.GetHostID
        request.LicenseNumber = certificate.LicenseNumber

        ' A reply of Nothing means the failure has already been shown, so nothing more is done.
        Dim reply As MessageType = LicenseRequestWizard.CallService(request)
        If TypeOf reply Is Response Then
            ' A Response of any other type is shown as the server's refusal, and the licence stays
            ' installed.
            If DirectCast(reply, Response).ResponseType = ResponseResponseType.Success Then
                Remove()
            Else
                HandleErrorResponse(DirectCast(reply, Response))
            End If
        ElseIf reply IsNot Nothing Then
            ' Any other message class, such as a License, is reported as an unexpected reply.
            HandleUnexpectedResponse(reply)
        End If
    End Sub

    Private Sub Remove()
        ' RemoveLicense returns False when it could not remove the licence, and the wizard then
        ' stays on the account page.
        If owner.Repository.RemoveLicense(certificate) Then
            GoToPage(pageDone)
        Else
            ShowError("License " & certificate.LicenseNumber & " could not be removed.")
        End If
    End Sub
End Class
