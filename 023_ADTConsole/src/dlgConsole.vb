' Holds the designer-managed half of the main console form, which also implements a UI host
' interface: its menu, status bar, tree and panel controls plus the private state fields the rest
' of the form uses. Option Compare Text makes every string comparison in this file
' case-insensitive. On explicit disposal, Dispose first prunes the syntax editor's on-disk cache,
' then frees the designer component container, and finally runs the base form cleanup.
Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgConsole
    Inherits System.Windows.Forms.Form
    Implements RenroTia.adTempus.UI.Host

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Cache pruning and component disposal run only when disposing is True, meaning Dispose
        ' was called from code. On the finalizer path (False), managed objects may already be
        ' gone, so only the base cleanup runs.
        If disposing Then
            Try
                ' A throwaway resolver is built just to prune the cache. Because the Catch is
                ' empty, any failure while pruning is ignored, so disposal of the components and
                ' the base form still happens.
                Dim r As New ActiproSoftware.SyntaxEditor.Addons.DotNet.Dom.DotNetProjectResolver
                ' The cache folder sits beside the running executable. For example, an executable
                ' in folder App gives App\EditorCache\. The trailing backslash marks the path as a
                ' directory.
                r.CachePath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "EditorCache\")
                r.PruneCache()
            Catch ex As Exception
            End Try

            ' The container is Nothing when the designer created no components, so the check
            ' avoids a null call.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs for both values of disposing, after this form's own cleanup, so the base Form is
        ' always released last.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents sbLocalClock As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbServerClock As System.Windows.Forms.StatusBarPanel
    Friend WithEvents consoleTree As MainConsoleTree
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents rightPanel As System.Windows.Forms.Panel
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConnectServer As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuServerOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGeneralOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNotificationSetup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCredentialProfiles As System.Windows.Forms.MenuItem
    Friend WithEvents mnuImportExport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuADSImport As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDataImport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSearchReplace As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGotoJob As System.Windows.Forms.MenuItem
    Friend WithEvents mnuServerCacheContents As System.Windows.Forms.MenuItem
    Friend WithEvents cmNewJobTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents cmNewJobFromTemplate As System.Windows.Forms.MenuItem
    Friend WithEvents cmCreateTemplate As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Public rather than private, so code outside the form can read or set these version strings
    ''' directly.
    ''' </summary>
    Public consoleVersion As String
    Public lastUpdateCheckVersion As String

    Private clientData As String
    Private adtApp As RenroTia.adTempus.Client.Application
    Private WelcomeNode As PanelNode
    Private CurrentPanel As ConsolePanel
    Private InvokeRemovePanel As RemovePanelDelegate
    Private InvokeRefreshNode As RefreshNodeDelegate
    Private InvokeConnectionFailed As ConnectionFailedDelegate
    Private selectedNode As System.Windows.Forms.TreeNode
    Private refreshThread As System.Threading.Thread
    Private registrySettings As Microsoft.Win32.RegistryKey
    Private serviceStatus As ServiceStatusEnum
    Private serverDisconnectDelegate As DisconnectServerDelegate

    Friend WithEvents mnuCacheContents As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDataFetch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuToggleTimeLocalize As System.Windows.Forms.MenuItem
    Friend WithEvents sbTimezone As System.Windows.Forms.StatusBarPanel
    Friend WithEvents mnuCheckForUpdatesSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCheckForUpdates As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteGroup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem44 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConsoleOptions As System.Windows.Forms.MenuItem

    Private ServersNode As PanelNode
End Class
