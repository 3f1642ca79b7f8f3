Imports Microsoft.Win32

''' <summary>
''' The console's settings outside its option file: the help file, the limits of the history and
''' message queries, and its registry keys (the user's under HKCU, the machine's under HKLM).
''' </summary>
Public Class UserInterfaceSettings
    Private Const SettingsKeyName As String = "Software\RenroTia\adTempus\3.0\Console"

    Public HelpFileName As String = ""

    ''' <summary>Execution history items fetched for a job; option "HistoryLimit".</summary>
    Public ReadOnly Property HistoryLimit() As Integer
        Get
            Return GetLimit("HistoryLimit", 500)
        End Get
    End Property

    ''' <summary>Log messages fetched by a query; option "LogLimit".</summary>
    Public ReadOnly Property LogLimit() As Integer
        Get
            Return GetLimit("LogLimit", 500)
        End Get
    End Property

    Private Function GetLimit(ByVal name As String, ByVal defaultValue As Integer) As Integer
        If settings.ApplicationSettings Is Nothing Then Return defaultValue
        Return CInt(settings.ApplicationSettings.GetLongOption(name, defaultValue))
    End Function

    ''' <summary>The user's console key, or its subkey, created when missing.</summary>
    Public Function UserSettings(ByVal subkey As String) As RegistryKey
        Return Registry.CurrentUser.CreateSubKey(KeyName(subkey))
    End Function

    ''' <summary>The machine's console key, or its subkey, read-only; Nothing when missing.</summary>
    Public Function MachineSettings(ByVal subkey As String) As RegistryKey
        Return Registry.LocalMachine.OpenSubKey(KeyName(subkey), False)
    End Function

    Private Function KeyName(ByVal subkey As String) As String
        If String.IsNullOrEmpty(subkey) Then Return SettingsKeyName
        Return SettingsKeyName & "\" & subkey
    End Function
End Class
