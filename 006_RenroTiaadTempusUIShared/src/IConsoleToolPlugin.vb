' Contract for console tool plugins. GetDisplayOption maps an IMenuItemContext (client context,
' view name and selected objects) to Hidden, Disabled or Enabled. MenuSelected takes the same
' context plus a parent form, and ShowModal is a flag the plugin reports.
Imports RenroTia.adTempus.Client

Public Enum MenuDisplayOption
    Hidden
    Disabled
    Enabled
End Enum

Public Interface IMenuItemContext
    ReadOnly Property Context() As ClientContext
    ReadOnly Property ViewName() As String
    ReadOnly Property SelectedObjects() As List(Of Client.ADTObject)
End Interface

Public Interface IConsoleToolPlugin
    ReadOnly Property ShowModal() As Boolean

    Function GetDisplayOption(ByVal context As IMenuItemContext) As MenuDisplayOption
    Sub MenuSelected(ByVal context As IMenuItemContext, ByVal parentForm As System.Windows.Forms.Form)
End Interface
