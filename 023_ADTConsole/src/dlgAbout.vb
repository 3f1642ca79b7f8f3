' Shows an About dialog. On load it reads the console's product version and the file version of
' the assembly holding dlgConsole. If a scheduler was given to the constructor, it also shows the
' connected host, the user, the client and server versions, and a license summary. The scheduler
' reference is the only shared state, and whether it is Nothing decides which texts appear.
' GetLicenseDescription turns the server's license XML into readable lines, and the link label
' opens its stored target through the shell.
Imports System.Text
Imports System.Reflection
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Public Class dlgAbout

    ''' <summary>
    ''' Set once by the constructor and may be Nothing, which dlgAbout_Load treats as "no server
    ''' selected".
    ''' </summary>
    Private scheduler As RenroTia.adTempus.Client.Scheduler

    Public Sub New(ByVal s As RenroTia.adTempus.Client.Scheduler)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        scheduler = s

    End Sub

    Private Sub dlgAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts empty so that if the version lookup throws, the "Product Version:" line is still
        ' written with no value and Label1 keeps its designer text.
        Dim consoleVersion As String = ""
        Dim userStr As String

        Dim versionBuilder As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim licenseBuilder As System.Text.StringBuilder = New System.Text.StringBuilder()
        UI_Utilities.SetControlStyles(Me)

        Try
            'Catches errors in the case where the version in Console cannot be determined
            consoleVersion = Constants.TheConsole.consoleVersion
            Label1.Text = "adTempus " + consoleVersion
        Catch exp As Exception
        End Try

        versionBuilder.Append("Product Version: " & consoleVersion & System.Environment.NewLine)

        ' We don't care about the revisions, etc, so just grab the IL version information
        Dim consoleFileInfo As System.Diagnostics.FileVersionInfo = FileVersionInfo.GetVersionInfo(GetType(dlgConsole).Assembly.Location)
        ' FileVersion comes from the version resource of the assembly file that defines
        ' dlgConsole, not from the server.
        versionBuilder.Append("Console Version: " & consoleFileInfo.FileVersion & System.Environment.NewLine)

        ' If the scheduler server is not yet connected, the information available to us is limited
        If scheduler Is Nothing Then
            versionBuilder.Append("Server not selected; server version information not available.")
            licenseBuilder.Append("Server not selected; license information not available. Select a server in the Console tree to see license information for the server.")
            serverName.Text = "No server connected/selected"
        Else
            ' Have to be OK with empty string for domain...
            If (scheduler.ClientDomain.Length > 0) Then
                userStr = scheduler.ClientDomain + "\" + scheduler.ClientUser
            Else
                userStr = scheduler.ClientUser
            End If
            serverName.Text = "Connected to server " + scheduler.HostComputer + " as " + userStr
            versionBuilder.Append("Client Components Version: " & scheduler.GetClientVersion() & System.Environment.NewLine)
            versionBuilder.Append("Server Version: " & scheduler.GetServerVersion() & System.Environment.NewLine)

            ' Get the license
            ErrorHandling.TraceMessage("License information from server: " & scheduler.LicenseInfo, "dlgAbout::dlgAbout_Load")
            ' When licensed, LicenseInfo holds certificate XML to be parsed; otherwise the same
            ' property holds the expiry text and is appended as is.
            If scheduler.IsLicensed Then
                ' Licensed
                licenseBuilder.Append(GetLicenseDescription(scheduler.LicenseInfo))
            Else
                ' Demo mode
                licenseBuilder.Append("The software is running in evaluation mode and will expire on " + scheduler.LicenseInfo)
            End If
        End If

        ' The link covers the whole label text, and its LinkData is what LinkLabel1_LinkClicked
        ' later starts.
        LinkLabel1.Links.Add(0, LinkLabel1.Text.Length, "http://www.vendor.example/adtempus/")

        ' Both boxes are filled after the branch, so the "not selected" messages show when there
        ' is no server.
        versionInfo.Text = versionBuilder.ToString()
        licenseInfo.Text = licenseBuilder.ToString()

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim myProcess As System.Diagnostics.Process
        Dim psi As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()

        Try
            psi.FileName = e.Link.LinkData.ToString()
            ' Shell execution lets the system choose the handler for the target; any start failure
            ' is swallowed so the dialog stays usable.
            psi.UseShellExecute = True
            myProcess = System.Diagnostics.Process.Start(psi)
        Catch exp As Exception
            ' absorb
        End Try
    End Sub

    ''' <summary>
    ''' Never throws: a parse or access failure is traced and returned as an error sentence, so
    ''' dlgAbout_Load always gets text.
    ''' </summary>
    Private Function GetLicenseDescription(ByVal licenseString As String) As String
        Dim licenseBuilder As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim retVal As String

        Try
            Dim l As New RenroTia.garveza.LicenseCertificate()
            l.FromXMLString(licenseString)

            licenseBuilder.Append("License Number: " & l.LicenseNumber & ControlChars.CrLf)
            ' OEM text replaces the expiry and customer lines only when both flags are set.
            If l.IsOEM And l.OEMSupported Then
                licenseBuilder.Append(l.OEMInformation)
            Else
                ' A Null end date means no expiry; otherwise the stored date is converted to local
                ' time and shown as a short date.
                If l.EndDate.Null Then
                    licenseBuilder.Append("Expiration Date: None" & ControlChars.CrLf)
                Else
                    licenseBuilder.Append("Expiration Date: " & l.EndDate.DateTime.ToLocalTime().ToShortDateString() & ControlChars.CrLf)
                End If
                licenseBuilder.Append("Licensed To:" & ControlChars.CrLf & l.CustomerInformation)
            End If

            retVal = licenseBuilder.ToString()
        Catch exp As Exception
            ErrorHandling.TraceMessage("GetLicenseDescription failed: " + exp.ToString(), "")
            retVal = "Error occurred while retrieving license information: " + exp.Message
        End Try

        Return retVal
    End Function

End Class
