' Runs the update client's forms inside the test process against a product that the constructor
' registers under LocalMachine and lists, with one patch, in the libmsi product list, and that
' Dispose removes again. Part reaches designer controls by reflection so the tests can tick rows,
' set values and click buttons, and Headlines reads the viewer's list in display order.
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports RenroTia.UpdateClient

''' <summary>
''' The update client's viewer and settings in this process, for a product registered here for the
''' test and installed, with one patch, in the Windows Installer stand-in's product list (stubs/msi).
''' </summary>
Public Class UpdateClientTests
    Implements IDisposable

    Private Const Registered As String = "Software\RenroTia\Update Manager\Registered Products\"
    ' Mono's registry keeps key names in lower case: a code of digits reads back as written.
    Private ReadOnly code As String = "{22222222-3333-4444-5555-666666666666}"
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "updateclient-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Created last, once the libmsi library, the product list variable and the registry key exist.
    ''' </summary>
    Private ReadOnly manager As UpdateManager

    Public Sub New()
        Directory.CreateDirectory(folder)
        PlaceStandIn()
        ' Tab-separated code, property and value lines: the product's name and one installed
        ' patch, the one the PatchInstalled message below names.
        File.WriteAllText(Path.Combine(folder, "products.txt"), code & vbTab & "ProductName" & vbTab & "Job Scheduler" & vbLf & code & vbTab & "Patch" & vbTab & "{AAAAAAAA-0000-0000-0000-000000000001}" & vbLf)
        ' Set for the whole process, so libmsi loaded in this process reads this test's list.
        Environment.SetEnvironmentVariable("MSI_PRODUCT_LIST", Path.Combine(folder, "products.txt"))
        Registry.LocalMachine.CreateSubKey(Registered & code).Close()
        manager = New UpdateManager
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree(Registered & code)
        ' False lets the call pass when the test wrote no per-user values for the product.
        Registry.CurrentUser.DeleteSubKeyTree("Software\RenroTia\Update Manager\1\Products\" & code, False)
        Directory.Delete(Path.Combine(manager.UserDataFolder, code), True)
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' xunit loads the update client from a shadow copy: the stand-in goes beside that copy, before
    ''' the client first calls it.
    ''' </summary>
    Private Shared Sub PlaceStandIn()
        Dim standIn = Path.Combine(Path.GetDirectoryName(GetType(UpdateManager).Assembly.Location), "libmsi.so")
        ' Copied only when missing, since the shadow copy folder may already hold one from an
        ' earlier test.
        If Not File.Exists(standIn) Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libmsi.so"), standIn)
    End Sub

    ''' <summary>A control of a form, by its designer name.</summary>
    Private Shared Function Part(Of T)(ByVal form As Form, ByVal name As String) As T
        ' VB exposes designer WithEvents controls as non-public properties, which this reads; an
        ' unknown name makes GetProperty return Nothing and the call throw.
        Return DirectCast(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), T)
    End Function

    Private Shared Function Headlines(ByVal list As MessageDataGridView) As String()
        Return Enumerable.Range(0, list.Rows.Count).Select(Function(i) list.Item(i).Message.Message.headline).ToArray()
    End Function

    <Fact>
    Public Sub ViewerListsWhatAppliesInInstallOrderAndInstallsOne()
        Dim marker = Path.Combine(folder, "installed")
        File.WriteAllText(Path.Combine(folder, "fix.sh"), "echo done > '" & marker & "'" & vbLf)
        ' {0} is headline and id, {1} the priority, {2} the product and {3} extra elements; the
        ' tripled braces put literal braces around the id, as in {Fix}.
        Dim message = "<Message messageID=""{{{0}}}"" messageTimestamp=""2024-05-01T00:00:00"" messageType=""productUpdate"" priority=""{1}"" appliesToProduct=""{2}""><headline>{0}</headline>{3}</Message>"
        Dim xml = "<InformationReply>" &
            String.Format(message, "Notice", "critical", code, "") &
            String.Format(message, "Fix", "low", code, "<downloadURL>file://" & folder & "/fix.sh</downloadURL><executionTarget>/bin/sh</executionTarget><setupCommandLine>%1</setupCommandLine><installOrder>1</installOrder>") &
            String.Format(message, "PatchInstalled", "high", code, "<updatePatchID>{AAAAAAAA-0000-0000-0000-000000000001}</updatePatchID>") &
            String.Format(message, "OtherProduct", "high", "{00000000-0000-0000-0000-000000000000}", "") & "</InformationReply>"

        Dim viewer As New UpdateViewer(manager.LoadUpdatesFromXML(code, xml))
        viewer.Show()
        Dim list = Part(Of MessageDataGridView)(viewer, "messageList")
        ' PatchInstalled names a patch the product already has and OtherProduct another product,
        ' so neither is listed; Fix comes first despite its low priority because it has an install
        ' order.
        Assert.Equal({"Fix", "Notice"}, Headlines(list))

        ' Tick Fix, install it, and finish the progress window once the setup has run.
        list.ToggleCheck(0)
        ' The Install click returns only once the progress window is finished, so this timer,
        ' started first, polls from the same message loop and presses Finish when it becomes
        ' enabled.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   Dim progress = Application.OpenForms.OfType(Of UpdateProgress)().FirstOrDefault()
                                   If progress Is Nothing OrElse Not Part(Of Button)(progress, "btnFinish").Enabled Then Return
                                   timer.Stop()
                                   Part(Of Button)(progress, "btnFinish").PerformClick()
                               End Sub
        timer.Start()
        Part(Of Button)(viewer, "btnInstall").PerformClick()

        Assert.Equal("done", File.ReadAllText(marker).Trim())
        ' The installed Fix leaves the list, and its applied state is written to status.xml in the
        ' user data folder.
        Assert.Equal({"Notice"}, Headlines(list))
        viewer.Close()
        Assert.Contains("messageID=""{Fix}"" applied=""True""", File.ReadAllText(Path.Combine(manager.UserDataFolder, code, "status.xml")))
    End Sub

    <Fact>
    Public Sub SettingsSaveTheAgentSwitchAndTheInterval()
        Using dialog As New AgentSettings(New List(Of Product) From {manager.GetProduct(code)})
            dialog.Show()
            Part(Of CheckBox)(dialog, "cbAutoCheck").Checked = False
            Part(Of NumericUpDown)(dialog, "updateInterval").Value = 7
            Part(Of Button)(dialog, "OK_Button").PerformClick()
        End Using
        Try
            Assert.False(Global.Settings.AgentEnabled())
            ' A new UpdateManager reads the interval back from storage rather than from the
            ' dialog's product object.
            Assert.Equal(7, New UpdateManager().GetProduct(code).UserUpdateInterval)
        Finally
            ' The agent switch lives in the shared user registry, so it is removed for the tests
            ' that follow.
            Registry.CurrentUser.OpenSubKey("Software\RenroTia\Update Manager\1", True).DeleteValue("BackgroundAgentEnabled", False)
        End Try
    End Sub

End Class
