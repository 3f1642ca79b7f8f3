' Checks that options and hidden-message flags saved by one SettingsManager are read back by a
' fresh one, with XDG_CONFIG_HOME pointed at a new temp folder while the test runs.
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.UIShared

Public Class UISharedTests
    ' The console writes its options and hidden messages at exit (SaveFile) and reads them at the next start.
    <Fact>
    Public Sub OptionsAndHiddenMessagesComeBackAtTheNextStart()
        Dim configHome As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim before As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
        Try
            Dim first As New SettingsManager()
            Dim settings As ISettingsManager = first
            settings.SetOption("RefreshInterval", 30L)
            settings.MessageHidden("4CEAE644FCF242B2AE9673528669A8ED") = True
            first.SaveFile()

            Dim nextStart As ISettingsManager = New SettingsManager()
            ' The default 15 differs from the saved 30, so a pass proves the value came from the
            ' saved file.
            Assert.Equal(30L, nextStart.GetLongOption("RefreshInterval", 15))
            Assert.True(nextStart.MessageHidden("4CEAE644FCF242B2AE9673528669A8ED"))
        Finally
            ' Restoring the variable and removing the folder keep later tests away from this
            ' folder.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", before)
            If Directory.Exists(configHome) Then Directory.Delete(configHome, True)
        End Try
    End Sub
End Class
