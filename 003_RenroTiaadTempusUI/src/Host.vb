' Extends the shared UI host contract with access to the add-in manager.
Imports System.Drawing
Imports RenroTia.adTempus.UIShared

Public Interface Host
    Inherits UIShared.Host
    ReadOnly Property AddinManager() As Global.RenroTia.adTempus.AddinManager.AddinManager
End Interface
