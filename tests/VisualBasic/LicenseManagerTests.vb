' These tests exercise the licence manager against a temporary repository. The constructor points
' the registry at a repository file in a fresh temp folder, redirects the licence server and adds
' one licence; Dispose removes the key and the folder. WithWindow shows Form1 under Dialogs.Run,
' records every message box's caption in messages and passes dialogs of the requested type to the
' test. Because the answer runs on every timer tick and clicks are only posted, the wizard tests
' use flags (sent, done) so each step is taken once. The command-line test runs lanmedex.exe under
' mono in the temp folder.
Imports System.Diagnostics
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports RenroTia.garveza
Imports RenroTia.lanmedex

' 015, the licence manager. Its window and wizards run in this process over the repository file that the
' registry names; the licence is added behind the import's signature check (nothing is signed here). The
' licence server's URL points, as lanmedex.exe.config does, at a port of this machine where nothing answers,
' so every request is refused. The command line runs lanmedex.exe.
<Collection("License repository")>
Public Class LicenseManagerTests
    Implements IDisposable

    Private Const KeyName As String = "SOFTWARE\RenroTia\License Repository"
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly repository As LicenseRepository
    Private ReadOnly licence As New LicenseCertificate With {.LicenseNumber = "ADT-1", .ProductDescription = "Scheduler", .LicenseAccountNumber = "1234-5678-9012-3456"}
    Private ReadOnly messages As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(dir)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(KeyName)
            key.SetValue("RepositoryFileName", Path.Combine(dir, "licenses.lanmedex"))
        End Using
        RenroTia.lanmedex.My.MySettings.Default("LicenseManager_ADLMWebService_LicenseManagerService") = "http://localhost:8089/licensing/lmgt.asmx"
        repository = New LicenseRepository()
        repository.AddLicense(licence, False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' DeleteSubKey with False does not throw when the key is gone; the constructor only sets a
        ' value on it.
        Registry.LocalMachine.DeleteSubKey(KeyName, False)
        Directory.Delete(dir, True)
    End Sub

    ' Shows the window over the repository, runs act on it, and answers messages (noting their captions) and
    ' the dialog of type T with answer.
    Private Sub WithWindow(Of T As Form)(act As Action(Of Form1), answer As Action(Of T))
        Dialogs.Run(Sub()
                        Using window As New Form1(repository)
                            window.Show()
                            act(window)
                        End Using
                    End Sub,
                    Sub(f)
                        ' Message closes message boxes and returns Nothing for any other form. So
                        ' every message box is dismissed and counted, and messages ends up holding
                        ' the captions in the order they appeared.
                        Dim caption As String = Dialogs.Message(f)
                        If caption IsNot Nothing Then messages.Add(caption)
                        ' The answer may be called on several ticks while the same dialog is still
                        ' open, so each answer must tolerate repeats.
                        If TypeOf f Is T Then answer(DirectCast(f, T))
                    End Sub)
    End Sub

    <Fact>
    Public Sub TheWindowListsTheLicences()
        Using window As New Form1(repository)
            window.Show()
            Assert.Equal({"ADT-1", "", "Scheduler", "1", "Valid", "HostLocked"}, window.licenseList.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
        End Using
    End Sub

    <Fact>
    Public Sub TheSelectorListsTheConfiguredCodesProductsAndVersions()
        Dim selector As New LicenseSelector
        ' Worked through the assertions: ("P2","ADT-1",2.0,3.5) passes because the code matches
        ' ^ADT, P2 matches "p2" ignoring case, and 3.0 lies between 2.0 and 3.5. Zero versions
        ' also pass. "XADT-1" fails the pattern, P3 is not listed, and a lower bound of 3.1
        ' excludes 3.0.
        selector.SetLicenseCodePattern("^ADT")
        selector.SetTargetProductIDs("P1; p2")
        selector.SetTargetVersions("3.0")
        Dim v = Function(s As String) New VersionString(s)
        Assert.True(selector.SelectItem("P2", "ADT-1", v("2.0"), v("3.5")))
        Assert.True(selector.SelectItem("P1", "ADT-1", v("0"), v("0")))
        Assert.False(selector.SelectItem("P1", "XADT-1", v("2.0"), v("3.5")))
        Assert.False(selector.SelectItem("P3", "ADT-1", v("2.0"), v("3.5")))
        Assert.False(selector.SelectItem("P1", "ADT-1", v("3.1"), v("0")))
    End Sub

    <Fact>
    Public Sub PropertiesAndHostInformationShowTheLicenceAndTheHostID()
        Dim rows As String() = Nothing
        Dim hostID As String = Nothing
        WithWindow(Of frmLicenseInfo)(Sub(w)
                                          w.licenseList.Items(0).Selected = True
                                          w.mnuLicenseProperties.PerformClick()
                                      End Sub,
                                      Sub(d)
                                          ' Each row becomes "name=value" from the item text and
                                          ' its first subitem.
                                          rows = d.properties.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & "=" & i.SubItems(1).Text).ToArray()
                                          d.Close()
                                      End Sub)
        ' A second run opens a new Form1 over the same repository, this time for the host
        ' information dialog.
        WithWindow(Of frmHostInfo)(Sub(w) w.mnuHostInfo.PerformClick(),
                                   Sub(d)
                                       hostID = d.hostID.Text
                                       d.Close()
                                   End Sub)
        Assert.Contains("Account Number=1234-5678-9012-3456", rows)
        Assert.Contains("Status=Valid", rows)
        Assert.Equal(repository.GetHostID(), hostID)
    End Sub

    <Fact>
    Public Sub APastedUnsignedLicenceIsRefused()
        WithWindow(Of frmPasteLicense)(Sub(w) w.mnuEnterLicense.PerformClick(),
                                       Sub(d)
                                           ' This is an unsigned certificate, so OK should raise a
                                           ' single Error message and leave the count at the one
                                           ' licence.
                                           d.license.Text = "<licensecertificate version=""310""><Object><LicenseNumber>U-1</LicenseNumber></Object></licensecertificate>"
                                           Dialogs.Click(d, "OK")
                                       End Sub)
        Assert.Equal({"Error"}, messages)
        Assert.Equal(1, repository.LicenseCertificates.Count)
    End Sub

    ' Activate Software and Get Temporary License: the request wizard sends the licence code, the server refuses,
    ' the refusal is shown and the wizard stays on the account page until it is cancelled.
    <Fact>
    Public Sub TheRequestWizardShowsTheServersRefusal()
        ' Both buttons take the same path. messages is cleared after each pass, so each pass must
        ' produce exactly one Error on its own.
        For Each temporary As Boolean In {False, True}
            Dim sent As Boolean = False, done As Boolean = False, stayed As Boolean = False
            ' Call lets the statement begin with an If expression, which picks which button to
            ' click.
            WithWindow(Of LicenseRequestWizard)(Sub(w) Call If(temporary, w.cmdTempLicense, w.cmdActivationWizard).PerformClick(),
                Sub(wizard)
                    ' Once Cancel is posted, later ticks before the wizard closes are ignored.
                    If done Then Return
                    ' A message after the code was sent is the server's refusal. The page showing
                    ' at that moment tells whether the wizard stayed on the account page.
                    If sent AndAlso messages.Count > 0 Then
                        stayed = wizard.Wizard.SelectedPage Is wizard.pageAccount
                        done = True
                        Dialogs.Click(wizard, "Cancel")
                    ElseIf wizard.Wizard.SelectedPage Is wizard.pageWelcome Then
                        Dialogs.Click(wizard, "&Next >")
                    ElseIf Not sent Then
                        wizard.licenseCode.Text = "ADT"
                        sent = True
                        Dialogs.Click(wizard, "&Next >")
                    End If
                End Sub)
            Assert.Equal({"Error"}, messages)
            Assert.True(stayed)
            messages.Clear()
        Next
        Assert.Equal(1, repository.LicenseCertificates.Count)
    End Sub

    ' Remove License: the server refuses to take the licence back, so it stays; a temporary licence is never
    ' returned, only removed.
    <Fact>
    Public Sub RemovingReturnsTheLicenceFirst()
        ' The permanent pass is refused and Cancel keeps the licence (count 1). The temporary pass
        ' reaches pageDone and Finish removes it (count 0). messages is not cleared, so one Error
        ' in total shows the temporary pass raised none.
        For Each duration As LicenseDurationEnum In {LicenseDurationEnum.Permanent, LicenseDurationEnum.Temporary}
            licence.Duration = duration
            Dim sent As Boolean = False, done As Boolean = False
            WithWindow(Of LicenseReturnWizard)(Sub(w)
                                                   w.licenseList.Items(0).Selected = True
                                                   w.cmdRemoveLicense.PerformClick()
                                               End Sub,
                Sub(wizard)
                    If done Then Return
                    ' pageDone is tested first, so a finished wizard is closed with Finish rather
                    ' than Cancel.
                    If wizard.Wizard.SelectedPage Is wizard.pageDone Then
                        done = True
                        Dialogs.Click(wizard, "&Finish")
                    ElseIf sent AndAlso messages.Count > 0 Then
                        done = True
                        Dialogs.Click(wizard, "Cancel")
                    ElseIf wizard.Wizard.SelectedPage Is wizard.pageWelcome Then
                        Dialogs.Click(wizard, "&Next >")
                    ElseIf Not sent Then
                        sent = True
                        Dialogs.Click(wizard, "&Next >")
                    End If
                End Sub)
            Assert.Equal(If(duration = LicenseDurationEnum.Permanent, 1, 0), repository.LicenseCertificates.Count)
        Next
        Assert.Equal({"Error"}, messages)
    End Sub

    ' The no-licence page (NoLicenseDialog) with the choices of NoLicenseButtons (1 Activate + 4 Evaluate); the user
    ' goes on evaluating.
    <Fact>
    Public Sub WithoutALicenceTheNoLicensePageOffersTheChosenButtons()
        Dim visible As Boolean() = Nothing
        Dim code As Integer = -1
        Dialogs.Run(Sub() code = RenroTia.lanmedex.main.Main({"/nolicensedialog:" & Path.Combine(dir, "page.htm"), "/licensecodes:ADT", "/nolicensebuttons:5"}),
                    Sub(f)
                        Dim d = TryCast(f, ActivateOrEvaluate)
                        If d Is Nothing Then Return
                        ' With /nolicensebuttons:5, Activate and Evaluate are expected to show and
                        ' the temporary-licence button to be hidden.
                        visible = {d.btnActivateSoftware.Visible, d.btnTempLicense.Visible, d.btnEvaluate.Visible}
                        d.SelectedButton = ActivateOrEvaluate.SelectedButtonEnum.Evaluate
                        ' Setting DialogResult on the modal form closes it with Evaluate chosen,
                        ' after which Main returns 0.
                        d.DialogResult = DialogResult.OK
                    End Sub)
        Assert.Equal({True, False, True}, visible)
        Assert.Equal(0, code)
    End Sub

    ' The command line: files and a folder are imported (an unsigned file is refused, and said so), activation
    ' and returns are refused or find nothing, and /licensecheck exits with 1 as no licence matches.
    <Fact>
    Public Sub TheCommandLineImportsActivatesReturnsAndChecks()
        ' The file sits in the working folder. It is named directly as "in.adlc" and is also
        ' matched again by /importfolder's *.adlc pattern.
        File.WriteAllText(Path.Combine(dir, "in.adlc"), "<licensefile><licensecertificate version=""310""><Object><LicenseNumber>U-1</LicenseNumber></Object></licensecertificate></licensefile>")
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "lanmedex.exe") & """ in.adlc /uilevel:n /importfolder:" & dir & "/*.adlc /oemactivate " &
                                         "/autoactivate /accountnumber:1234-5678-9012-3456 /returnoemlicenses /autoreturn /licensecheck /licensecodes:ADT") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = dir}
        Using p As Process = Process.Start(info)
            ' Standard output is read to the end before waiting, so a full pipe cannot stall the
            ' child while the test waits for it to exit.
            Dim output As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(1, p.ExitCode)
            Assert.Contains("Failed to import file ""in.adlc"": No signature found", output)
        End Using
        ' Nothing was imported or activated, so the repository file the registry names was never
        ' written.
        Assert.False(File.Exists(Path.Combine(dir, "licenses.lanmedex")))
    End Sub
End Class
