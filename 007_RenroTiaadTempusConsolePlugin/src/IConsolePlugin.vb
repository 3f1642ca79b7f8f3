''' <summary>
''' Plugin contract: MenuPopup supplies a MenuCommand for a named menu, and DoCommand executes a
''' chosen command.
''' </summary>
Public Interface IConsolePlugin
    ReadOnly Property PluginID() As String

    Function MenuPopup(ByVal context As PluginContext, ByVal menuName As String) As MenuCommand
    Sub DoCommand(ByVal context As PluginContext, ByVal command As MenuCommand, ByVal parentForm As System.Windows.Forms.Form)
End Interface
