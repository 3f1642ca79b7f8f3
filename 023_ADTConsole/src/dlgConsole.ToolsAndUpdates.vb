' Lets the console form's users edit the server's default security templates, check for updates
' through an external agent, fill the Tools menu with plugin commands and delete job groups after
' confirmation. The form also serves as the UI host, handing its icon, version, settings store,
' add-in manager and application folders to other UI components. Server-bound actions look up a
' server connection from the tree or the current selection and do nothing when there is none. The
' three security handlers take a scheduler lock first and release it in a Finally block, whatever
' the outcome. Option Compare Text makes every string comparison in this file case-insensitive.
Option Compare Text

Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Security.Principal
Imports System.Xml
Imports log4net
Imports AllaireSecurity
Imports ADLM.ADLMConfigurationManagement
Imports System.Runtime.InteropServices
Imports RenroTia.adTempus
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client
Imports RenroTia.ADScheduler
Imports RenroTia.adTempus.UIClasses
Imports System.Security.Cryptography
Imports System.Threading.Thread
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Security.AccessControl
Imports Microsoft.VisualBasic
Imports System.Drawing
Imports System.Collections
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data
Imports ActiproSoftware.SyntaxEditor
Imports RenroTia.adTempus.AddinManager
Imports RenroTia.adTempus.ConsolePlugin


Partial Public Class dlgConsole
    Inherits System.Windows.Forms.Form
    Implements RenroTia.adTempus.UI.Host

    ''' <summary>
    ''' Serves three menu items for script objects. The template dialog opens read-only when the
    ''' user lacks the set-template permission, and the template is saved only when the dialog
    ''' returns OK.
    ''' </summary>
    Private Sub cmScriptsSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmScriptsSecurity.Click, cmSharedScriptSecurity.Click, cmScriptLibrarySecurity.Click
        Dim oLock As Client.ILock = Nothing

        ' The context menu source is the tree node that was right-clicked; without one there is no
        ' server to act on.
        If consoleTree.ContextMenuSource Is Nothing Then Exit Sub

        Dim sc As UI.ServerConnection
        sc = consoleTree.ContextMenuSource.GetServerConnection()
        If sc Is Nothing Then
            Exit Sub
        End If

        Try
            ' The lock is taken before the template is read and is released in Finally, so it is
            ' freed on Cancel, on OK and when an exception is shown.
            oLock = sc.Scheduler.Freeze
            Dim scriptTemplate As RenroTia.adTempus.Client.SecurityTemplate
            ' The object identifier is a fixed pair of GUIDs naming the script security template
            ' on the server.
            scriptTemplate = sc.Scheduler.GetObject("{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{5098CED1-7C8D-46D3-A602-7F37777C241A}")
            Dim sp As UI.dlgSecuritySettings = New UI.dlgSecuritySettings(scriptTemplate, sc.Context)
            sp.HelpKeyword = ">Nodes/Scripts/Security"
            If Not scriptTemplate.CanPerform(Client.SecurityActionsEnum.actSetSecurityTemplate) Then
                sp.IsReadOnly = True
            End If

            sp.HeaderText = "The settings specify the default permissions inherited by all new Scripts and Script Libraries, and control the ability of users to create new objects of these types."
            If sp.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                scriptTemplate.Save()
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(oLock)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same lock, permission check and save-on-OK steps as the script handler, but for the
    ''' template shared by Shared Schedules and Holiday Sets, so two menu items open one dialog.
    ''' </summary>
    Private Sub SchedulesSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmHolidaySecurity.Click, cmSharedScheduleSecurity.Click
        Dim oLock As Client.ILock = Nothing
        If consoleTree.ContextMenuSource Is Nothing Then Exit Sub
        Dim sc As UI.ServerConnection
        sc = consoleTree.ContextMenuSource.GetServerConnection()
        If sc Is Nothing Then
            Exit Sub
        End If

        Try
            oLock = sc.Scheduler.Freeze
            Dim scheduleShareTemplate As RenroTia.adTempus.Client.SecurityTemplate
            scheduleShareTemplate = sc.Scheduler.GetObject("{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{4FF4B504-9BCC-40E0-8309-8476758AF24A}")
            Dim sp As UI.dlgSecuritySettings = New UI.dlgSecuritySettings(scheduleShareTemplate, sc.Context)
            sp.HelpKeyword = ">Nodes/SharedSchedules/Security"
            If Not scheduleShareTemplate.CanPerform(Client.SecurityActionsEnum.actSetSecurityTemplate) Then
                sp.IsReadOnly = True
            End If

            sp.HeaderText = "The settings specify the default permissions inherited by all new Shared Schedules and Holiday Sets, and control the ability of users to create new objects of these types."
            If sp.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                scheduleShareTemplate.Save()
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(oLock)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same steps as the other security handlers, for the template applied to new Remote
    ''' Agents.
    ''' </summary>
    Private Sub cmRemoteAgentSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmRemoteAgentSecurity.Click
        Dim oLock As Client.ILock = Nothing
        If consoleTree.ContextMenuSource Is Nothing Then Exit Sub
        Dim sc As UI.ServerConnection
        sc = consoleTree.ContextMenuSource.GetServerConnection()
        If sc Is Nothing Then
            Exit Sub
        End If


        Try
            oLock = sc.Scheduler.Freeze
            Dim AgentTemplate As RenroTia.adTempus.Client.SecurityTemplate
            AgentTemplate = sc.Scheduler.GetObject("{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{BD20F99E-D9A8-4111-A180-FEDC981F5EA2}")
            Dim sp As UI.dlgSecuritySettings = New UI.dlgSecuritySettings(AgentTemplate, sc.Context)
            sp.HelpKeyword = ">Nodes/RemoteAgents/Security"
            If Not AgentTemplate.CanPerform(Client.SecurityActionsEnum.actSetSecurityTemplate) Then
                sp.IsReadOnly = True
            End If

            sp.HeaderText = "The settings specify the default permissions inherited by all new Remote Agents, and control the ability of users to create new Remote Agents."
            If sp.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                AgentTemplate.Save()
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(oLock)
        End Try

    End Sub

    ''' <summary>
    ''' Host members give plugins and dialogs access to this form's icon, version string, shared
    ''' settings and add-in manager without a direct reference to the form.
    ''' </summary>
    Public Function ApplicationIcon() As System.Drawing.Icon Implements UI.Host.ApplicationIcon
        Return Icon
    End Function

    Public ReadOnly Property ProductVersion() As String Implements UI.Host.ProductVersion
        Get
            Return consoleVersion
        End Get
    End Property

    Public Overloads ReadOnly Property Settings() As RenroTia.adTempus.UIShared.ISettingsManager Implements UI.Host.Settings
        Get
            ' Returns the application-wide settings store, so options read and written through
            ' Settings in this file are the ones seen elsewhere in the UI.
            Return RenroTia.adTempus.UI.settings.ApplicationSettings
        End Get
    End Property

    Public ReadOnly Property AddinManager() As RenroTia.adTempus.AddinManager.AddinManager Implements UI.Host.AddinManager
        Get
            Return theAddinManager
        End Get
    End Property

    ''' <summary>
    ''' Shows the XML returned by a scheduler debug command in a read-only XML viewer; errors are
    ''' shown without an owner window.
    ''' </summary>
    Private Sub mnuCacheContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCacheContents.Click
        Dim sc = GetSelectedServer()
        If sc Is Nothing Then Exit Sub
        Try
            Dim x As RenroTia.adTempus.UI.dlgXmlDisplay = New RenroTia.adTempus.UI.dlgXmlDisplay(sc.Scheduler.DebugCommand(2, ""))
            x.ShowDialog(Me)
        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a complex selection request with two sources joined by a relation, then sends it to
    ''' the scheduler's GetData under the name "DataFetch".
    ''' </summary>
    Private Sub mnuDataFetch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataFetch.Click
        Dim sc = GetSelectedServer()
        If sc Is Nothing Then Exit Sub
        Dim xml As String

        xml = "<SelectionParameters type=""complex"">"
        xml += "<source name=""job"">select * from job</source>"
        xml += vbTab + "<source name=""jobStatus"">select * from jobStatus</source>"
        ' The relation links the parent job rows' status column to the child jobStatus rows' oid
        ' column.
        xml += vbTab + "<relation name=""jobJobStatus"" parent=""job"" child=""jobStatus"">"
        xml += vbTab + vbTab + "<column parent=""status"" child=""oid""/>"
        xml += vbTab + "</relation>"
        xml += "</SelectionParameters>"
        Dim foo As String = sc.Scheduler.GetData("DataFetch", xml)

    End Sub

    ''' <summary>
    ''' Flips the stored "LocalizeTimes" flag, which counts as off when it has never been set, and
    ''' tells the user the new state.
    ''' </summary>
    Private Sub mnuToggleTimeLocalize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToggleTimeLocalize.Click
        If Settings.GetBooleanOption("LocalizeTimes", False) Then
            Settings.SetOption("LocalizeTimes", False)
            MsgBox("Localization off")
        Else
            Settings.SetOption("LocalizeTimes", True)
            MsgBox("Localization on")
        End If
    End Sub

    ''' <summary>
    ''' When the "UseUpdateCenter" option is off (it defaults to on), the manual update menu item
    ''' and its separator are hidden as well, so the user sees no update command at all.
    ''' </summary>
    Private Sub AutoCheckForUpdates()
        If Not Settings.GetBooleanOption("UseUpdateCenter", True) Then
            Me.mnuCheckForUpdatesSeparator.Visible = False
            Me.mnuCheckForUpdates.Visible = False
            Return
        End If

        Try
            ' The agent is started with the "autocheck" action; any failure is dropped so that
            ' startup goes on uninterrupted.
            RunUpdateAgent("autocheck")
        Catch ex As Exception
            ' ignore exceptions since this is automatic
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the automatic check, a failure here is reported to the user together with the
    ''' exception text.
    ''' </summary>
    Private Sub ManualCheckForUpdates()
        Try
            RunUpdateAgent("check")
        Catch ex As Exception
            ErrorHandling.ShowError("Could not start Update Center to display updates: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the update agent executable: the default folder under %ProgramFiles% is replaced by
    ''' the registry "Location" value when the key exists under HKLM, and then the executable name
    ''' is appended.
    ''' </summary>
    Private Function UpdateAgentName() As String
        Dim agentName As String
        Try
            Dim defaultRoot = Path.Combine(
                Environment.ExpandEnvironmentVariables("%ProgramFiles%"),
                "RenroTia\Update Manager\1")

            Using updateCenterkey = Registry.LocalMachine.OpenSubKey("Software\RenroTia\Update Manager\1")
                If Not updateCenterkey Is Nothing Then
                    ' GetValue returns defaultRoot when the key exists but has no "Location"
                    ' value, so the path always has a value.
                    defaultRoot = updateCenterkey.GetValue("Location", defaultRoot)
                End If
            End Using

            agentName = Path.Combine(defaultRoot, "adupdateagent.exe")
        Catch ex As Exception
            log.Error("Failed to determine agent location", ex)
            ' The original exception is logged here and replaced by a generic one, which callers
            ' receive without the inner cause.
            Throw New Exception("Cannot find Update Agent")
        End Try
        Return agentName
    End Function

    ''' <summary>
    ''' Starts the agent and returns at once without waiting. With action "check" and no extras, the
    ''' arguments read -product:"&lt;ProductID&gt;" -action:check -title:"..." followed by a
    ''' trailing space.
    ''' </summary>
    Private Sub RunUpdateAgent(ByVal action As String, Optional ByVal additionalParameters As String = "")
        Dim agentName As String = ""

        Try
            agentName = UpdateAgentName()

            Dim psi As New ProcessStartInfo
            psi.FileName = agentName
            psi.Arguments = "-product:""" & ProductID & """ -action:" & action & " -title:""adTempus Update Center"" " & additionalParameters
            ' With shell execution off, FileName must be the full path of the executable itself,
            ' which UpdateAgentName supplies.
            psi.UseShellExecute = False
            log.Info("Starting UpdateAgent: " + agentName + " " + psi.Arguments)

            Dim p As Process = Process.Start(psi)
        Catch ex As Exception
            log.Error("Failed to launch update agent """ & agentName & """", ex)
            ' Logs and rethrows so that each caller decides: the automatic check ignores the
            ' failure, the manual check shows it.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Because comparison is case-insensitive, "Reports" also returns reportPath. Any other
    ''' non-empty subpath is joined to the application folder, e.g. "logs" gives _appPath\logs.
    ''' </summary>
    Public Function ApplicationPath(Optional ByVal subpath As String = "") As String Implements UI.Host.ApplicationPath
        Select Case subpath
            Case ""
                Return _appPath
            Case "reports"
                Return reportPath
            Case "html"
                Return htmlFolder
            Case Else
                Return Path.Combine(_appPath, subpath)
        End Select
    End Function

    Private Sub LoadReports()
        ' Report definitions are loaded only when the reporting component is installed; otherwise
        ' the call does nothing.
        If Not IsReportingInstalled() Then Exit Sub
        ReportManager.LoadReports(reportPath)
    End Sub


    ' Populates the Tools menu
    Private Sub ToolsMenu_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTools.Popup
        ' fServer is true only when a server is selected and its connection is live; the
        ' server-bound items below depend on it.
        Dim fServer As Boolean = False

        Dim sc As UI.ServerConnection = GetSelectedServer()
        If Not sc Is Nothing AndAlso sc.IsConnected() Then fServer = True

        mnuServerOptions.Enabled = fServer
        mnuCredentialProfiles.Enabled = fServer
        mnuImportExport.Enabled = fServer

        ' Search/replace starts out enabled for job list panels only. The permission block below
        ' may turn it off again for connected servers.
        If TypeOf GetSelectedNode() Is JobListPanelNode Then
            Me.mnuSearchReplace.Enabled = True
        Else
            Me.mnuSearchReplace.Enabled = False
        End If

        If (TypeOf (GetSelectedNode()) Is PanelNode) AndAlso fServer Then
            mnuGotoJob.Enabled = True
        Else
            mnuGotoJob.Enabled = False
        End If


        ' Check permissions
        If fServer Then
            If sc.CanMakeChanges() Then
                ' Write access overrides the earlier fServer assignment, so Import/Export stays
                ' disabled for a read-only connection.
                mnuImportExport.Enabled = True
                mnuSearchReplace.Enabled = TypeOf GetSelectedNode() Is JobListPanelNode
            Else
                mnuImportExport.Enabled = False
                mnuSearchReplace.Enabled = False
            End If

            ' Server Options is hidden rather than disabled when the user may not create objects
            ' on the server.
            If sc.Scheduler.CanPerform(SecurityActionsEnum.actCreateObject) Then
                mnuServerOptions.Visible = True
            Else
                mnuServerOptions.Visible = False
            End If
        End If

        ' Add plugins
        RemovePluginsFromMenu(mnuTools)
        AddPluginsToMenu(mnuTools, "Tools")


    End Sub

    ''' <summary>
    ''' Shared handler for all plugin menu items. The item carries its plugin, context and command,
    ''' so one handler can pass the click to the right plugin.
    ''' </summary>
    Private Sub Plugin_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim pmi As PluginMenuItem = CType(sender, PluginMenuItem)
        If pmi Is Nothing Then Exit Sub
        pmi.Plugin.DoCommand(pmi.Context, pmi.Command, Me)
    End Sub


    ''' <summary>
    ''' Removes the tagged plugin separator and everything after it. With five items and the
    ''' separator at index 3, indexes 4 and then 3 are removed. Going backwards keeps the remaining
    ''' indexes valid while removing.
    ''' </summary>
    Private Sub RemovePluginsFromMenu(ByVal menu As Menu)
        Dim separator As Integer = -1
        For i As Integer = 0 To menu.MenuItems.Count - 1
            Dim m As MenuItem = menu.MenuItems(i)
            If Not m.Tag Is Nothing _
                    AndAlso CStr(m.Tag) = "PluginSeparator" Then
                separator = i
                Exit For
            End If
        Next

        ' If no separator is found, the menu currently holds no plugin items and is left as it is.
        If separator < 0 Then Exit Sub

        For i As Integer = menu.MenuItems.Count - 1 To separator Step -1
            menu.MenuItems.RemoveAt(i)
        Next
    End Sub


    ''' <summary>
    ''' Asks each loaded plugin for a command for the named menu and the current selection, then
    ''' appends the returned items under a tagged separator.
    ''' </summary>
    Private Sub AddPluginsToMenu(ByVal menu As Menu, ByVal menuName As String)

        Try

            ' Nothing is added when no plugins are loaded, no server is selected or no tree node
            ' is selected.
            If pluginManager.Plugins.Count = 0 Then Exit Sub

            If GetSelectedServer() Is Nothing Then Exit Sub

            Dim items As New List(Of PluginMenuItem)

            Dim pctx As New PluginContext(GetSelectedServer().Context)

            Dim node As TreeNode = GetSelectedNode()
            If node Is Nothing Then Exit Sub

            ' Job list and queue nodes get a fixed node name plus their group or queue object; any
            ' other node passes only its tree node name.
            If TypeOf (node) Is JobListNode Then
                pctx.CurrentNode = "Jobs"
                pctx.NodeObject = CType(node, JobListNode).Group
            ElseIf TypeOf (node) Is QueueNode Then
                pctx.CurrentNode = "Queues"
                pctx.NodeObject = CType(node, QueueNode).Queue
            Else
                pctx.CurrentNode = node.Name
            End If

            For Each plugin As KeyValuePair(Of String, IConsolePlugin) In pluginManager.Plugins

                ' A failing plugin is logged and skipped, so the other plugins can still add their
                ' items.
                Try
                    Dim cmd As MenuCommand = plugin.Value.MenuPopup(pctx, menuName)
                    If Not cmd Is Nothing Then
                        items.Add(New PluginMenuItem(pctx, plugin.Value, cmd, AddressOf Plugin_Click))
                    End If
                Catch ex As Exception
                    log.Warn("Failed to query plugin """ & plugin.Value.PluginID & """", ex)
                End Try

            Next

            ' The separator is added only when at least one item exists, which keeps the Tools
            ' menu free of a stray trailing separator.
            If items.Count = 0 Then Exit Sub

            Dim separator As New MenuItem("-")
            ' RemovePluginsFromMenu finds this tag on the next popup and removes it together with
            ' every item after it.
            separator.Tag = "PluginSeparator"
            menu.MenuItems.Add(separator)

            ' Items are ordered by PluginMenuItem's own comparison, not by the order in which the
            ' plugins were loaded.
            items.Sort()

            For Each item As PluginMenuItem In items
                menu.MenuItems.Add(item)
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCheckForUpdates.Click
        ManualCheckForUpdates()
    End Sub


    ' Deletes a Job group and all groups it contains
    Private Sub mnuDeleteGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteGroup.Click
        ' Checks delete permission on the group the command was called on, then passes that one
        ' group to the console's shared confirm-and-delete routine.
        Dim groups As New List(Of Client.JobGroup)
        Dim oLock As Client.ILock = Nothing
        Try
            Dim nJL As JobListNode = GetCallingGroupNode()
            If nJL Is Nothing Then
                Exit Sub
            End If

            If Not CType(nJL.Group, Client.IJobGroup).CanPerform(Client.SecurityActionsEnum.actDeleteObject) Then
                ErrorHandling.ShowError("Permission denied", Me)
                Exit Sub
            End If


            groups.Add(nJL.Group)
            TheConsole.DeleteGroupsWithConfirmation(nJL.GetServerConnection(), groups)

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(oLock)
        End Try
    End Sub

    ''' <summary>
    ''' Counts jobs recursively. A group with 2 jobs, a subgroup with 3 jobs and a sub-subgroup with
    ''' 1 job gives 6.
    ''' </summary>
    Private Function GroupJobCount(ByVal group As Client.JobGroup) As Integer
        Dim count As Integer = group.Jobs.Count

        For Each sg As Client.JobGroup In group.Groups
            count += GroupJobCount(sg)
        Next

        Return count
    End Function



    ''' <summary>
    ''' Asks the user how to handle the jobs, deletes each group, and returns the OIDs of the groups
    ''' that were actually deleted. An empty list means empty input, a cancelled prompt or nothing
    ''' deleted.
    ''' </summary>
    Public Function DeleteGroupsWithConfirmation(ByVal connection As UI.ServerConnection,
                                        ByVal groups As List(Of Client.JobGroup)) As List(Of String)

        Dim totalJobCount As Integer = 0
        Dim moveJobs As Boolean = False

        Dim oLock As Client.ILock = Nothing

        Dim retval As New List(Of String)

        Try
            If groups.Count = 0 Then Return retval

            ' The scheduler lock is held across counting, prompting and deleting, and is released
            ' in Finally on every return path.
            oLock = connection.Scheduler.Freeze

            For Each group As Client.JobGroup In groups
                totalJobCount += GroupJobCount(group)
            Next

            Dim result As MsgBoxResult
            If totalJobCount > 0 Then

                ' With jobs present, Yes leads to a second confirmation and No skips it.
                ' DefaultButton3 makes Cancel the default, so pressing Enter abandons the
                ' deletion.
                result = MsgBox("The selected group and all groups it contains will be deleted. " &
                                "Do you want to delete the " & totalJobCount &
                                " jobs in these groups as well?" & Environment.NewLine &
                                "Click Yes to delete all jobs in the group and its subgroups." & Environment.NewLine &
                                "Click No to delete the group and move the jobs to the root group." & Environment.NewLine &
                                "Click Cancel to cancel the deletion.",
                                MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3,
                                "Confirm Group Deletion")

                If result = MsgBoxResult.Cancel Then
                    Return retval
                ElseIf result = MsgBoxResult.Yes Then
                    ' Only a second Yes sets moveJobs. A No here leaves it False, so the code
                    ' takes the same path as answering No to the first prompt.
                    result = MsgBox("Are you sure you want to delete " & totalJobCount & " jobs?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton3,
                                    "Confirm Group Deletion")
                    If result = MsgBoxResult.Cancel Then
                        Return retval
                    ElseIf result = MsgBoxResult.Yes Then
                        moveJobs = True
                    End If
                End If
            Else
                ' With no jobs present, a single Yes/No prompt is shown, with No as the default
                ' button.
                result = MsgBox("The selected group and all groups it contains will be deleted." &
                                Environment.NewLine &
                                "The group does not contain any jobs." &
                                Environment.NewLine &
                                "Are you sure you want to delete this group?",
                                MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2,
                                "Confirm Delete")

                If result = MsgBoxResult.No Then
                    Return retval
                End If

            End If

            ' Failures are gathered here and shown together once every group has been processed,
            ' so one bad group does not stop the others.
            Dim errors As Client.ADErrors = New Client.ADErrorsClass
            Dim exceptFirstPropagate As Boolean

            ' When moveJobs is True, each group is deleted through DeleteGroupAndContents with its
            ' last argument True. A Cancel from that routine stops at once and returns the OIDs
            ' gathered so far.
            If moveJobs Then

                For Each group In groups
                    Try
                        Dim result3 As UI.MiscUtils.RecursiveDeleteResult = UI.MiscUtils.DeleteGroupAndContents(group, connection, TheConsole, exceptFirstPropagate, True)
                        If result3 = UI.MiscUtils.RecursiveDeleteResult.Cancel Then
                            Return retval
                        ElseIf result3 = UI.MiscUtils.RecursiveDeleteResult.OKAndDeleted Then
                            retval.Add(group.OID)
                        End If
                    Catch ex As Exception
                        ' A per-group exception becomes an error entry, and the loop goes on to
                        ' the next group.
                        errors.Add(ErrorHandling.CreateADError("Cannot delete group """ + group.Name + """: " + ex.Message, Client.ADErrorSeverity.Error))
                    End Try
                Next

            Else

                ' In this branch, each group's jobs are first moved to the server's root group,
                ' and the group is deleted only if the move succeeds.
                For Each group In groups
                    If UI.MiscUtils.MoveJobsToGroup(group, connection.GetRootGroup(), errors) Then
                        Dim result2 As UI.MiscUtils.RecursiveDeleteResult = UI.MiscUtils.DeleteGroupAndContents(group, connection, Me, True, False)
                        If result2 = UI.MiscUtils.RecursiveDeleteResult.Cancel Then
                            Return retval
                        ElseIf result2 = UI.MiscUtils.RecursiveDeleteResult.OKAndDeleted Then
                            retval.Add(group.OID)
                        End If
                    Else
                        ' The entry is created with Error severity and then lowered to Info, so a
                        ' group skipped because its jobs could not be moved is reported only as
                        ' information.
                        Dim e As Client.ADError = ErrorHandling.CreateADError("Group """ + group.Name + """ not deleted.", Client.ADErrorSeverity.Error)
                        e.Severity = Client.ADErrorSeverity.Info
                        errors.Add(e)
                    End If
                Next
            End If

            If errors.Count > 0 Then
                ErrorHandling.ShowErrors(errors, TheConsole)
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(oLock)
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Opens the console options dialog as a modal dialog owned by this form.
    ''' </summary>
    Private Sub mnuConsoleOptions_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConsoleOptions.Click
        Dim d As dlgConsoleOptions = New dlgConsoleOptions()

        d.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' The host interface version takes no argument and calls the overload with True.
    ''' </summary>
    Public Sub RefreshConsole() Implements UI.Host.RefreshConsole
        RefreshConsole(True)
    End Sub


End Class
