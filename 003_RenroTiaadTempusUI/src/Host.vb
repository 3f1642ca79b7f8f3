Imports System.Drawing
Imports RenroTia.adTempus.UIShared

''' <summary>
''' Members an implementing host must supply. ApplicationPath's subkey defaults to an empty string
''' when omitted.
''' </summary>
Public Interface Host
    ReadOnly Property Settings() As ISettingsManager
    Function ApplicationIcon() As Icon
    ReadOnly Property ProductVersion() As String
    ReadOnly Property AddinManager() As Global.RenroTia.adTempus.AddinManager.AddinManager
    Function ApplicationPath(Optional ByVal subkey As String = "") As String
    Sub RefreshConsole()
End Interface
