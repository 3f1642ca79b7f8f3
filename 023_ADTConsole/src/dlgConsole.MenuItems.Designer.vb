Partial Class dlgConsole
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents cmHolidaySecurity As System.Windows.Forms.MenuItem
    Friend WithEvents cmSchedulesNode As System.Windows.Forms.ContextMenu
    Friend WithEvents cmNewSharedSchedule As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents cmSharedScheduleSecurity As System.Windows.Forms.MenuItem
    Friend WithEvents cmScriptNode As System.Windows.Forms.ContextMenu
    Friend WithEvents cmNewSharedScript As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem34 As System.Windows.Forms.MenuItem
    Friend WithEvents cmSharedScriptSecurity As System.Windows.Forms.MenuItem
    Friend WithEvents cmScriptLibraryNode As System.Windows.Forms.ContextMenu
    Friend WithEvents cmNewScriptLibrary As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem37 As System.Windows.Forms.MenuItem
    Friend WithEvents cmScriptLibrarySecurity As System.Windows.Forms.MenuItem
    Friend WithEvents cmRemoteAgentsNode As System.Windows.Forms.ContextMenu
    Friend WithEvents cmNewRemoteAgent As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem40 As System.Windows.Forms.MenuItem
    Friend WithEvents cmRemoteAgentSecurity As System.Windows.Forms.MenuItem
End Class
