' Edits the settings of a web request task on one tab page: the target URL, an optional credential
' profile, whether to capture the response, and an optional file to save it to. The constructor
' calls LoadData, which copies the owner's Configuration into the controls, and SaveData writes
' the controls back. An empty CredentialOID or SaveResponseToFilename means that option is off.
' unresolvedCredentialOID carries a profile ID that LoadData could not read over to SaveData.
Option Compare Text
Option Explicit On
Option Strict On

Imports RenroTia.adTempus
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.AddinSupport.Client

Public Class UserInterfacePage1
    Inherits CustomTaskTabPage

    ''' <summary>
    ''' Supplies Instance.Configuration, which is read and written here, and Context, which is used
    ''' for the scheduler lookup and the host.
    ''' </summary>
    Private owner As UserInterface
    ' The stored profile's ID when it could not be read at load; saved again unless another is chosen.
    Private unresolvedCredentialOID As String = ""

    Sub New(ByVal myOwner As UserInterface)
        MyBase.New()

        Me.InitializeComponent()

        Me.owner = myOwner

        Me.Text = "Web Request"

        Me.HelpKeyword = ">NetworkAddins/WebRequest/General"

        If Me.owner.Context.Host.IsLocalComputer = False Then
            saveToFileName.AutoCompleteMode = AutoCompleteMode.None
            saveToFileName.AutoCompleteMode = AutoCompleteMode.None
        End If

        ' LoadData runs after InitializeComponent so that the controls exist before they are
        ' filled.
        Me.LoadData()

    End Sub

    ''' <summary>
    ''' Options that are switched off are stored as empty strings, which matches the length-zero
    ''' tests in LoadData.
    ''' </summary>
    Public Sub SaveData()
        Me.owner.Instance.Configuration.URL = Me.targetURL.Text

        If Me.rbUseCredentials.Checked = True Then
            ' With no profile chosen this saves "" (or the ID of a stored profile that could not
            ' be read), and LoadData reads "" back as "Use the job's credentials".
            If Me.CredentialProfileSelector1.SelectedItem Is Nothing Then
                Me.owner.Instance.Configuration.CredentialOID = unresolvedCredentialOID
            Else
                Me.owner.Instance.Configuration.CredentialOID = CType(Me.CredentialProfileSelector1.SelectedItem, ICredentialProfile).OID
            End If
        Else
            Me.owner.Instance.Configuration.CredentialOID = ""
        End If

        Me.owner.Instance.Configuration.CaptureResponse = Me.cbCaptureResponse.Checked

        ' For example, if cbSaveToFile is unchecked while the box holds "C:\out.html", "" is
        ' stored and the typed path is dropped.
        If Me.cbSaveToFile.Checked Then
            Me.owner.Instance.Configuration.SaveResponseToFilename = Me.saveToFileName.Text
        Else
            Me.owner.Instance.Configuration.SaveResponseToFilename = ""
        End If
    End Sub

    Private Sub LoadData()
        Me.targetURL.Text = Me.owner.Instance.Configuration.URL

        Dim profile As CredentialProfile = Nothing

        If Me.owner.Instance.Configuration.CredentialOID.Length = 0 Then
            Me.rbNoCredentials.Checked = True
        Else
            Me.rbUseCredentials.Checked = True
            ' If the lookup throws, the selector opens with nothing selected and the stored ID is
            ' kept, so saving without choosing a profile does not lose it.
            Try
                profile = CType(Me.owner.Context.Scheduler.GetObject(Me.owner.Instance.Configuration.CredentialOID), CredentialProfile)
            Catch badLuck As Exception
                unresolvedCredentialOID = Me.owner.Instance.Configuration.CredentialOID
            End Try
        End If

        ' Initialize runs even when profile is still Nothing, either because no credentials are
        ' set or because the lookup failed, so the selector opens with nothing selected.
        Me.CredentialProfileSelector1.Initialize(profile, "RenroTia.adTempus.InternetCredentials", Me.owner.Context.Host)
        Me.CredentialProfileSelector1.ProfileDescription = "Internet resource access credentials"

        Me.cbCaptureResponse.Checked = Me.owner.Instance.Configuration.CaptureResponse

        ' When Checked changes, cbSaveToFile_CheckedChanged runs and sets whether saveToFileName
        ' is enabled.
        If Me.owner.Instance.Configuration.SaveResponseToFilename.Length = 0 Then
            Me.cbSaveToFile.Checked = False
        Else
            Me.cbSaveToFile.Checked = True
            Me.saveToFileName.Text = Me.owner.Instance.Configuration.SaveResponseToFilename
        End If
    End Sub

    Private Sub UserInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub cbSaveToFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSaveToFile.CheckedChanged
        Me.saveToFileName.Enabled = Me.cbSaveToFile.Checked
    End Sub

    Private Sub btnSelectTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectTarget.Click
        Dim saveDialog As New SaveFileDialog()

        saveDialog.Title = "Select destination file"
        saveDialog.Filter = "All Files (*.*)|*.*"
        saveDialog.CheckPathExists = True
        saveDialog.OverwritePrompt = True
        ' This assignment replaces the earlier Filter, so the dialog lists HTML files first and
        ' all files second.
        saveDialog.Filter = "HTML Files (*.html;*.htm)|*.html;*.htm|All Files (*.*)|*.*"

        ' Cancelling the dialog leaves the current file name as it was.
        If saveDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return

        Me.saveToFileName.Text = saveDialog.FileName
    End Sub

    ''' <summary>
    ''' Because LoadData sets the radio buttons, this also runs during loading and enables the
    ''' selector to match the stored setting.
    ''' </summary>
    Private Sub rbUseCredentials_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUseCredentials.CheckedChanged
        Me.CredentialProfileSelector1.Enabled = Me.rbUseCredentials.Checked
    End Sub
End Class
