Imports ActiproSoftware.Wizard
Imports RenroTia.garveza
Imports RenroTia.garveza.WebService.Messages

''' <summary>
''' Asks the licence server for a licence for this computer, permanent (activation) or temporary,
''' and adds the licence it sends to the window's repository. The server's refusals and errors are
''' shown through errorhandling, and the wizard stays on the account page.
''' </summary>
Friend Class LicenseRequestWizard
    Inherits adWizardForm

    Private ReadOnly owner As Form1
    Private ReadOnly temporary As Boolean
    Friend WithEvents pageWelcome As New WizardWelcomePage
    Friend WithEvents pageAccount As New WizardPage
    Friend WithEvents pageDone As New WizardPage
    Friend accountNumber As New TextBox
    Friend password As New TextBox With {.PasswordChar = "*"c}
    Friend licenseCode As New TextBox
    Friend comments As New TextBox
    Private ReadOnly result As New Label With {.Location = New Point(16, 16), .Size = New Size(440, 120)}

    Public Sub New(ByVal owner As Form1, ByVal temporary As Boolean)
        MyBase.New()
        Me.owner = owner
        Me.temporary = temporary
        ClientSize = New Size(500, 360)
        TitleBarText = If(temporary, "Get Temporary License", "Activate Software")

        AddText(pageWelcome, TitleBarText, If(temporary,
            "This wizard requests a temporary license for this computer from the license server.",
            "This wizard activates the software on this computer: the license server issues a license for your license code.") &
            Environment.NewLine & Environment.NewLine & "This computer's host ID is " & owner.Repository.GetHostID() & "." &
            Environment.NewLine & Environment.NewLine & "To continue, click Next.")
        pageAccount.PageCaption = "License Account"
        pageAccount.PageDescription = "Enter your license account and the license code to activate"
        accountNumber.Text = owner.AccountNumber
        AddField(pageAccount, "Account number:", accountNumber, 0)
        AddField(pageAccount, "Password:", password, 1)
        AddField(pageAccount, "License code:", licenseCode, 2)
        AddField(pageAccount, "Comments:", comments, 3)
        pageDone.PageCaption = "License Installed"
        pageDone.PageDescription = "The license server issued a license for this computer"
        pageDone.BackButtonEnabled = WizardButtonEnabledDefault.False
        pageDone.Controls.Add(result)
        Wizard.Pages.AddRange(New WizardPage() {pageWelcome, pageAccount, pageDone})
    End Sub

    ''' <summary>The caption and text of a welcome page.</summary>
    Friend Shared Sub AddText(ByVal page As WizardPage, ByVal title As String, ByVal text As String)
        page.BackColor = SystemColors.Window
        page.Controls.Add(New Label With {.Text = title, .Font = New Font("Verdana", 12, FontStyle.Bold), .Location = New Point(24, 24), .Size = New Size(440, 28)})
        page.Controls.Add(New Label With {.Text = text, .Location = New Point(24, 64), .Size = New Size(440, 200)})
    End Sub

    ''' <summary>A captioned text box in the given row of a page.</summary>
    Friend Shared Sub AddField(ByVal page As WizardPage, ByVal caption As String, ByVal box As TextBox, ByVal row As Integer)
        page.Controls.Add(New Label With {.Text = caption, .Location = New Point(16, 20 + row * 32), .AutoSize = True})
        box.Location = New Point(130, 16 + row * 32)
        box.Size = New Size(300, 20)
        page.Controls.Add(box)
    End Sub

    Private Sub pageAccount_NextButtonClick(ByVal sender As Object, ByVal e As WizardPageCancelEventArgs) Handles pageAccount.NextButtonClick
        ' The wizard moves on only when the server sent a licence and it was added.
        e.Cancel = True
        If licenseCode.Text.Trim.Length = 0 Then
            ShowError("Enter the license code.")
            Return
        End If

        Dim request As New RequestLicense
        request.AccountNumber = accountNumber.Text.Trim
        If password.Text.Length > 0 Then request.Password = adlm.util.Hash(password.Text)
        request.LicenseCode = licenseCode.Text.Trim
        request.HostID = adlm.util.GetHostID
        request.ComputerName = adlm.util.GetComputerName
        request.IsTemporary = temporary
        request.Comments = comments.Text

        Dim reply As MessageType = CallService(request)
        If TypeOf reply Is License Then
            Dim licenseMessage As License = DirectCast(reply, License)
            Try
                ' The text goes through the repository's own checks (signature, host), as a pasted one does.
                owner.Repository.AddLicense(licenseMessage.LicenseData)
            Catch ex As Exception
                ShowError("The license received from the server could not be installed: " & ex.Message, ex)
                Return
            End Try
            result.Text = "License " & licenseMessage.LicenseNumber & " was installed." & Environment.NewLine & Environment.NewLine & "Click Finish to close the wizard."
            GoToPage(pageDone)
        ElseIf TypeOf reply Is Response Then
            HandleErrorResponse(DirectCast(reply, Response))
        ElseIf reply IsNot Nothing Then
            HandleUnexpectedResponse(reply)
        End If
    End Sub

    ''' <summary>
    ''' Sends a message to the licence server and returns its reply, or Nothing when the call or
    ''' the reply failed, which has then been shown.
    ''' </summary>
    Friend Shared Function CallService(ByVal request As MessageType) As MessageType
        Dim packer As New WebServiceUtil
        Dim service As New ADLMWebService.LicenseManagerService
        Dim reply As ADLMWebService.ADLMMessage
        util.ShowHourglass(True)
        Try
            service.Credentials = System.Net.CredentialCache.DefaultCredentials
            reply = service.ProcessMessage(packer.PackageMessage(request))
        Catch ex As Exception
            HandleServiceException(ex)
            Return Nothing
        Finally
            util.ShowHourglass(False)
        End Try
        Try
            Return packer.UnpackageMessage(reply)
        Catch ex As Exception
            HandleBadData(ex)
            Return Nothing
        End Try
    End Function
End Class
