''' <summary>
''' Checks that the logging configuration form writes the chosen levels for the console and service
''' application keys when OK is pressed, and that a new form shows the same choices. The registry
''' work happens inside a RegistryState block.
''' </summary>
<Collection("HKLM registry")>
Public Class LoggingConfigTests
    Private Const Vendor = "SOFTWARE\Lanlefen Development"
    Private Const Applications = Vendor & "\ADLogger\Applications\"
    Private Const Console = Applications & "{6CC62619-E2CD-4025-8C6C-6DCC817D8DC6}"
    Private Const Service = Applications & "{AA2B8598-9B34-49C7-B54A-0AB05F2F4933}"

    <Fact>
    Public Sub OkSavesLevelsThatTheFormReadsBack()
        Using New RegistryState(Vendor, Console, Service)
            Dim f As New adtloggingconfig.Form1()
            ' The lambda captures the variable f, not the form, so after f is reassigned it
            ' searches the second form.
            Dim c = Function(name As String) CObj(f.Controls.Find(name, True)(0))
            f.Show()
            c("rbServiceDefault").Checked = True
            c("rbConsoleFull").Checked = True
            c("btnOK").PerformClick()
            Assert.True(f.IsDisposed)

            Dim hklm = Microsoft.Win32.Registry.LocalMachine
            Assert.Null(hklm.OpenSubKey(Service).GetValue("loggingLevel"))
            Assert.Equal(-1, hklm.OpenSubKey(Service).GetValue("bufferLevel"))
            Assert.Equal(-1, hklm.OpenSubKey(Console).GetValue("loggingLevel"))
            Assert.Null(hklm.OpenSubKey(Console).GetValue("bufferLevel"))

            f = New adtloggingconfig.Form1()
            f.Show()
            Assert.True(c("rbServiceDefault").Checked)
            Assert.True(c("rbConsoleFull").Checked)
            f.Close()
        End Using
    End Sub
End Class
