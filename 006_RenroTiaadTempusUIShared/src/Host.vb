''' <summary>
''' The console host as plug-ins see it; ClientContext exposes it as HostApplication.
''' </summary>
Public Interface Host
    ReadOnly Property Settings() As ISettingsManager
    Function ApplicationIcon() As System.Drawing.Icon
    ReadOnly Property ConsoleVersion() As Version
    Function ApplicationPath(Optional ByVal subkey As String = "") As String
    Sub RefreshConsole(ByVal refreshTree As Boolean)
End Interface
