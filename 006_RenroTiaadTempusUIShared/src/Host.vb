''' <summary>
''' Contract that a console host application supplies to the shared UI code: a settings manager,
''' icons, console and product versions, application, help, template and report paths, string
''' resources with optional tokens, an hourglass toggle and debug status text. RefreshConsole has
''' two overloads: one with no arguments and one that takes a refreshTree flag. ClientContext
''' exposes an instance through HostApplication.
''' </summary>
Public Interface Host
    ReadOnly Property Settings() As ISettingsManager
    Function ApplicationIcon() As System.Drawing.Icon
    ReadOnly Property ConsoleVersion() As Version
    Function ApplicationPath(Optional ByVal subkey As String = "") As String
    Sub RefreshConsole(ByVal refreshTree As Boolean)

    ReadOnly Property ProductVersion() As String
    Sub RefreshConsole()
    Function GetForm() As System.Windows.Forms.Form
    ReadOnly Property AppPath() As String
    ReadOnly Property HelpFile() As String
    Sub ShowHourglass(ByVal setting As Boolean)
    Function GetIcon() As System.Drawing.Icon
    Function GetStringResource(ByVal key As String) As String
    Function GetStringResource(ByVal key As String, ByVal ParamArray tokens() As String) As String
    Function GetTemplatePath() As String
    Function GetUserTemplatePath() As String
    Function GetReportPath() As String
    Function IsReportingInstalled() As Boolean
    Sub SetDebugStatusText(ByVal txt As String)
    Sub ClearDebugStatusText()
    ReadOnly Property WizardsAvailable() As Boolean
End Interface
