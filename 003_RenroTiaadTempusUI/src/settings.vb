' Provides lazily created user interface settings, a shared settings manager field, and a
' case-insensitive check for whether a registry key has a given subkey.
Option Compare Text

Public Module settings
    Public ApplicationSettings As SettingsManager
    Private _settings As UserInterfaceSettings

    Public Function SubkeyExists(ByVal k As Microsoft.Win32.RegistryKey, ByVal kn As String) As Boolean
        Dim names() As String = k.GetSubKeyNames()
        For i As Integer = 0 To k.SubKeyCount - 1
            If names(i) = kn Then Return True
        Next
        Return False
    End Function

    Public Function GetSettings() As UserInterfaceSettings
        ' Creates the settings object on first use; later calls return the same instance.
        If _settings Is Nothing Then
            _settings = New UserInterfaceSettings()
        End If
        Return _settings
    End Function
End Module
