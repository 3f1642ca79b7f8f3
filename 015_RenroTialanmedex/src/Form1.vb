' Lists the license certificates held in a LicenseRepository and drives the actions on them:
' importing files, pasting certificates, request and return wizards, host info and the web account
' page. Load reads config values and hands the display filters to a LicenseSelector, and
' RefreshList uses that selector on every reload. RefreshList fills the list and also picks the
' AccountNumber that GoToLicenseAccount sends to the web page. Each action that changes the
' repository reloads the list afterwards. Closing this form ends the whole application, so a
' StartupAction set before Load runs one wizard and then exits. Option Compare Text makes the
' publisher match in RefreshList case-insensitive.
Option Compare Text

Imports RenroTia.garveza
Imports System.IO
Imports log4net
Imports System.ComponentModel

Friend Class Form1

    ''' <summary>
    ''' Set once by the constructor. It is the only source for the list, for imports, for pasted
    ''' licenses and for the host ID.
    ''' </summary>
    Friend Repository As RenroTia.garveza.LicenseRepository
    ''' <summary>
    ''' Starts empty and is filled at most once, by the first qualifying certificate RefreshList
    ''' finds. Later reloads keep that value, and it is sent as "an" in the account URL.
    ''' </summary>
    Friend AccountNumber As String = ""
    Private publisher As String = ""
    ''' <summary>
    ''' Read once in Form1_Load. None leaves the form open for normal use, and the other two values
    ''' open one wizard and then close the program.
    ''' </summary>
    Public StartupAction As ActivateOrEvaluate.SelectedButtonEnum = ActivateOrEvaluate.SelectedButtonEnum.None
    Public AutoExit As Boolean = False

    ''' <summary>
    ''' The logger is named after the declaring type, so entries from this form share one logger
    ''' name.
    ''' </summary>
    Private ReadOnly log As ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Created in Form1_Load, so RefreshList must not run before Load.
    ''' </summary>
    Private selector As LicenseSelector

    Public Sub New(ByVal lr As LicenseRepository)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Repository = lr
    End Sub

    ''' <summary>
    ''' Order matters: the publisher and selector must be set up before RefreshList uses them, and
    ''' the list is filled before any startup wizard opens.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        publisher = util.GetConfigStringOption("Publisher", "")

        selector = New LicenseSelector
        selector.SetLicenseCodePattern(util.GetConfigStringOption("LicenseDisplayFilter", ""))
        selector.SetTargetProductIDs(util.GetConfigStringOption("LicenseDisplayProductID", ""))
        selector.SetTargetVersions(util.GetConfigStringOption("LicenseDisplayProductVersion", ""))

        'request activation?
        RefreshList()
        ' Activate opens the wizard with False and RequestTemporary with True, the same flags the
        ' two toolbar buttons use.
        Select Case StartupAction
            Case ActivateOrEvaluate.SelectedButtonEnum.Activate
                ' The busy cursor is shown while the wizard is built.
                ShowHourglass(True)
                Dim wizard As LicenseRequestWizard = New LicenseRequestWizard(Me, False)
                wizard.ShowDialog(Me)
                ' Closing triggers Form1_Closing, which exits the application. A startup action
                ' therefore ends the program once its wizard is dismissed. The close waits until the
                ' form is shown: Mono's Application.Run fails on a form closed in its Load.
                BeginInvoke(New MethodInvoker(AddressOf Close))
            Case ActivateOrEvaluate.SelectedButtonEnum.RequestTemporary
                ShowHourglass(True)
                Dim twizard As LicenseRequestWizard = New LicenseRequestWizard(Me, True)
                twizard.ShowDialog(Me)
                BeginInvoke(New MethodInvoker(AddressOf Close))
        End Select

    End Sub

    ''' <summary>
    ''' A certificate is listed only if it passes both the publisher check and the selector. Any
    ''' exception stops the loop and leaves the list partly filled.
    ''' </summary>
    Public Sub RefreshList()
        ' reload the list contents from the repository

        Try

            licenseList.BeginUpdate()
            licenseList.Items.Clear()

            Dim lic As LicenseCertificate
            For count As Integer = 0 To Repository.LicenseCertificates.Count() - 1
                lic = Repository.LicenseCertificates.Item(count)
                ' An empty Publisher setting shows every publisher. Because of Option Compare
                ' Text, a setting of "abc" also matches a PublisherID of "ABC".
                If ((publisher.Length() = 0) Or (lic.PublisherID = publisher)) _
                AndAlso selector.SelectItem(lic.ProductID, lic.LicenseNumber, lic.MinimumVersion, lic.MaximumVersion) Then
                    ' Only a certificate with no end date and a 19-character account number
                    ' qualifies. For example, a dated certificate is skipped even if its number
                    ' has the right length.
                    If AccountNumber.Length() = 0 And lic.LicenseAccountNumber.Length() = 19 And lic.EndDate.Null Then
                        AccountNumber = lic.LicenseAccountNumber
                    End If
                    licenseList.Items.Add(New ListViewLicense(lic))
                End If
            Next

        Catch ex As Exception
        Finally
            ' In Finally, so the list is redrawn even when loading fails partway.
            licenseList.EndUpdate()
        End Try

    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Every close path, including File > Exit, ends the whole application, not just this form.
        ' Exit closes this form again, so the handler goes first (Mono's Exit does not guard against it).
        RemoveHandler MyBase.Closing, AddressOf Form1_Closing
        Application.Exit()

    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileExit.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' Errors are logged and shown here and never rethrown, so the caller always goes on to refresh
    ''' the list.
    ''' </summary>
    Private Sub ImportFile(ByVal fname As String)

        Try
            Repository.ProcessTransportFile(fname)
            MsgBox("License imported. If the application that uses this license is currently running, it must be restarted for the license to be recognized. For service applications, this requires that the service be stopped and restarted.", _
                MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Import Succeeded")

        Catch ex As Exception
            log.Error("Import failed", ex)
            MsgBox("Import failed: " & ex.Message, MsgBoxStyle.Exclamation, "Error")

        End Try

    End Sub

    ''' <summary>
    ''' The list is refreshed for a new license and for a duplicate. An exception counts as an
    ''' invalid certificate and skips the refresh.
    ''' </summary>
    Private Sub mnuEnterLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEnterLicense.Click
        Dim dlgEnter As New frmPasteLicense
        Dim result As System.Windows.Forms.DialogResult
        result = dlgEnter.ShowDialog(Me)
        If result = Windows.Forms.DialogResult.OK Then
            ' try to process the license
            Try
                ' AddLicense returning False is treated as a duplicate certificate.
                If Not Repository.AddLicense(dlgEnter.license.Text) Then
                    MsgBox("Duplicate license", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Warning")
                End If
                RefreshList()

            Catch ex As Exception
                log.Error("Invalid license certificate", ex)
                MsgBox("Invalid license certificate", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Error")

            End Try
        End If

    End Sub

    Private Sub mnuLicenseManagement_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLicenseManagement.Click
        GoToLicenseAccount()

    End Sub

    ''' <summary>
    ''' Shared by the menu item and a double-click on the list. Only the first selected item is
    ''' shown.
    ''' </summary>
    Private Sub ShowLicenseProperties()
        If Me.licenseList.SelectedItems.Count = 0 Then Return

        ' show the properties dialog for the selected item
        Dim lli As ListViewLicense = Me.licenseList.SelectedItems(0)
        Dim dlgInfo As New frmLicenseInfo(lli.certificate)
        dlgInfo.ShowDialog(Me)

    End Sub

    Private Sub mnuLicenseProperties_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLicenseProperties.Click
        ShowLicenseProperties()

    End Sub

    ''' <summary>
    ''' Handles both the menu item and the button. Only the first selected certificate is passed to
    ''' the return wizard.
    ''' </summary>
    Private Sub mnuRemoveLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRemoveLicense.Click, cmdRemoveLicense.Click
        If Me.licenseList.SelectedItems.Count = 0 Then Return

        Dim lli As ListViewLicense = Me.licenseList.SelectedItems(0)
        Dim wizard As LicenseReturnWizard = New LicenseReturnWizard(Me, lli.certificate)
        wizard.ShowDialog(Me)
        ' Reloads after the wizard whatever its outcome, so removed certificates disappear from
        ' the list.
        RefreshList()

    End Sub

    ''' <summary>
    ''' The URL is built as link?hostid=ID&amp;an=ACCOUNT&amp;ACTION. With host ID H1, an empty
    ''' AccountNumber and no action, it ends in "?hostid=H1&amp;an=&amp;".
    ''' </summary>
    Public Sub GoToLicenseAccount(Optional action As String = "")
        ShowHourglass(True)
        util.LaunchWebBrowser(util.GetConfigStringOption("LicenseManagementWebLink", "") & _
            "?hostid=" & Repository.GetHostID() & "&an=" & AccountNumber & "&" & action)
        ShowHourglass(False)

    End Sub

    ''' <summary>
    ''' A failure to read the host ID is logged and reported, and the dialog is not opened.
    ''' </summary>
    Private Sub mnuHostInfo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHostInfo.Click
        Try
            Dim dlgHostInfo As New frmHostInfo(Repository.GetHostID())
            dlgHostInfo.ShowDialog(Me)
        Catch ex As Exception
            log.Error("Error getting host ID", ex)
            errorhandling.ShowError("Cannot obtain host ID", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sends a RequestAccountInformation message with the default credentials and shows the reply
    ''' only when it unpacks as a Response. Any other reply type shows nothing.
    ''' </summary>
    Private Sub cmdServiceTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdServiceTest.Click

        Dim msgRequest As New RenroTia.garveza.WebService.Messages.RequestAccountInformation
        Dim webService As New ADLMWebService.LicenseManagerService
        Dim wsu As WebServiceUtil = New WebServiceUtil
        Try
            webService.Credentials = System.Net.CredentialCache.DefaultCredentials
            msgRequest.AccountNumber = "XXXX-XXXX-XXXX-XXXX"
            msgRequest.HostID = RenroTia.garveza.util.GetHostID
            Dim msgRequestPackaged As ADLMWebService.ADLMMessage = wsu.PackageMessage(msgRequest)
            Dim msgResponse As ADLMWebService.ADLMMessage = webService.ProcessMessage(msgRequestPackaged)
            Dim responseContent As RenroTia.garveza.WebService.Messages.MessageType = wsu.UnpackageMessage(msgResponse)
            If TypeOf responseContent Is RenroTia.garveza.WebService.Messages.Response Then
                MsgBox(CType(responseContent, RenroTia.garveza.WebService.Messages.Response).ResponseType & ": " & _
                    CType(responseContent, RenroTia.garveza.WebService.Messages.Response).ErrorMessage)
            End If

        Catch ex As Exception
            ' The full exception text, stack trace included, is shown to the user.
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' False selects the regular request, as the Activate startup action does.
    ''' </summary>
    Private Sub cmdActivationWizard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdActivationWizard.Click
        ShowHourglass(True)
        Dim wizard As New LicenseRequestWizard(Me, False)
        wizard.ShowDialog(Me)
        RefreshList()

    End Sub

    Private Sub ShowHourglass(ByVal bShow As Boolean)
        util.ShowHourglass(Me, bShow)

    End Sub

    Private Sub licenseList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles licenseList.DoubleClick
        ShowLicenseProperties()

    End Sub

    Private Sub licenseList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles licenseList.SelectedIndexChanged
        ' Keeps the remove button enabled only while a row is selected.
        cmdRemoveLicense.Enabled = (licenseList.SelectedItems.Count > 0)

    End Sub

    ''' <summary>
    ''' True selects the temporary request, as the RequestTemporary startup action does.
    ''' </summary>
    Private Sub cmdTempLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTempLicense.Click
        ShowHourglass(True)
        Dim wizard As New LicenseRequestWizard(Me, True)
        wizard.ShowDialog(Me)
        RefreshList()

    End Sub

    Private Sub cmdImportLicense_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImportLicense.Click
        Dim ofd As OpenFileDialog = New OpenFileDialog
        ' FilterIndex is 1-based, so the dialog opens on the *.adlc filter.
        ofd.Filter = "License Files (*.adlc)|*.adlc|All Files|*.*"
        ofd.FilterIndex = 1
        ofd.Title = "Select License File"
        If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ImportFile(ofd.FileName)
            ' Runs even after a failed import, since ImportFile handles its own errors.
            RefreshList()
        End If

    End Sub

    Public Function SelectLicense(ByVal license As LicenseCertificate) As Boolean

    End Function

End Class
