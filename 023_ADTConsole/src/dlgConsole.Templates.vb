' Handles the console's context-menu commands for duplicating a job group, search and replace,
' jumping to a job, dumping the server cache and working with job templates. Template folders are
' created if needed and scanned into TemplateManager, whose contents drive both menu visibility
' and the template picker. To create a job from a template, the code opens a separate server
' connection, reloads the chosen group and queue through it, and has the user pick and confirm a
' template. It then builds the job and opens it for editing, and disconnects that connection on
' every exit path after it was opened. Option Compare Text makes string comparisons here
' case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports System.Text.RegularExpressions
Imports System.ServiceProcess.ServiceController
Imports Microsoft.Win32
Imports Log4NET
Imports adlm
Imports ADScheduler
Imports ActiproSoftware.WinUICore
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.ConsolePlugin

Partial Public Class dlgConsole
    Inherits System.Windows.Forms.Form
    Implements Host

#Region "Types"

    Delegate Sub MenuPopupHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Delegate Sub DisconnectServerDelegate(ByVal node As ServerNode)
    Delegate Sub ConnectionFailedDelegate(ByVal node As ServerNode)

    Delegate Sub RemovePanelDelegate(ByVal p As ConsolePanel)

    ''' <summary>
    ''' Values rise from 0 to 2 as the service goes from absent to installed to running.
    ''' </summary>
    Private Enum ServiceStatusEnum As Integer
        NotInstalled = 0
        Installed = 1
        Running = 2
    End Enum

#Region "PluginMenuItem"

    ''' <summary>
    ''' Menu item that keeps the plugin, its context and the command, so a shared click handler can
    ''' tell which command fired; sorting a list of these defers to MenuCommand ordering.
    ''' </summary>
    Private Class PluginMenuItem
        Inherits System.Windows.Forms.MenuItem
        Implements IComparable

        Public Command As MenuCommand
        Public Context As PluginContext
        Public Plugin As IConsolePlugin

        Public Sub New(ByVal aContext As PluginContext, _
            ByVal aPlugin As IConsolePlugin, ByVal acommand As MenuCommand, _
            ByVal handler As EventHandler)
            ' acommand must not be Nothing, since its DisplayName is read before any field is set.
            MyBase.New(acommand.DisplayName, handler)
            Context = aContext
            Plugin = aPlugin
            Command = acommand
        End Sub

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            ' DirectCast throws if obj is another type, and a Nothing obj fails when its Command
            ' is read.
            Return Command.CompareTo(DirectCast(obj, PluginMenuItem).Command)
        End Function

    End Class

#End Region

#Region "JobTemplateListItem"

    ''' <summary>
    ''' Wraps a JobTemplate for the grouped value selector; callers recover the template through the
    ''' Template field of the selected item.
    ''' </summary>
    Private Class JobTemplateListItem
        Inherits ValueSelectorItem

        Public Sub New(ByVal theTemplate As JobTemplate)
            ' Template must be set before Text, because Text is read from Template.Name.
            Template = theTemplate
            MyBase.Text = Template.Name
        End Sub

        Public Overrides ReadOnly Property Description() As String
            Get
                Return Template.Description
            End Get
        End Property

        Public Template As JobTemplate

    End Class

#End Region

#End Region

#Region "Properties"

#Region "TemplateManager"

#End Region

#End Region

#Region "Menu and Context Menu Handling"

    ''' <summary>
    ''' Duplicates the right-clicked group after a permission check, holding a scheduler freeze lock
    ''' while the copy dialog is open.
    ''' </summary>
    Private Sub mnuDuplicateGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDuplicateGroup.Click
        Dim src As Object = consoleTree.ContextMenuSource
        If TypeOf src Is JobListNode Then
            Dim g As JobListNode = CType(src, JobListNode)
            ' A group node without a Group has nothing to duplicate.
            If g.Group Is Nothing Then Exit Sub

            Dim l As ILock = Nothing

            Try
                Dim sp As ServerConnection = g.GetServerConnection
                ' l starts as Nothing, so if GetServerConnection or Freeze throws, Finally
                ' releases Nothing; the early Exit Sub below still passes through Finally and
                ' releases the lock.
                l = sp.Scheduler.Freeze()

                If Not (g.Group.CanPerform(SecurityActionsEnum.ModifyObject)) Then
                    MsgBox("You do not have permission to duplicate this group")
                    Exit Sub
                End If

                Dim dlg As New dlgCopyGroup(sp.Context, g.Group)
                If dlg.ShowDialog(Me) = DialogResult.OK Then
                    ' Rebuilds the tree so the new copy appears.
                    RefreshConsole(False)
                End If
            Catch ex As Exception
                ErrorHandling.ShowError(ex, Me)
            Finally
                utils.ReleaseCOMObject(l)
            End Try
        End If
    End Sub

#Region "Search and Replace Handling"

    Private Sub mnuSearchReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearchReplace.Click

        Dim sr As dlgSearchAndReplace

        Dim selnode As TreeNode = GetSelectedNode()
        Dim ObjCol As New ObjectCollection
        Dim Title As String

        Dim HideFolders As Boolean = False

        ' Only queue and group nodes define a search scope; any other node returns without a
        ' dialog.
        If TypeOf selnode Is QueueNode Then

            Dim q As JobQueue = CType(selnode, QueueNode).Queue
            ObjCol.Add(q)
            Title = "Queue " & q.Name

        ElseIf TypeOf selnode Is JobListNode Then

            Dim g As JobGroup = CType(selnode, JobListNode).Group
            If g Is Nothing Then Exit Sub
            ObjCol.Add(g)
            Title = "Group " & g.Name
            HideFolders = True

        Else
            Exit Sub
        End If

        ' The context comes from the node's own server connection, so replacements apply on that
        ' server.
        sr = New dlgSearchAndReplace(CType(selnode, ConsoleTreeNode).GetServerConnection.Context, _
            ObjCol, Title, HideFolders)
        sr.ShowDialog(Me)

    End Sub

    Private Sub TestReplace(ByRef str As String)
        ' str is ByRef, so the caller's variable itself is overwritten.
        str = "new value!"
    End Sub

#End Region

    Private Sub mnuGotoJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGotoJob.Click

        'Get currently selected node
        Dim node As TreeNode = GetSelectedNode()
        If Not (TypeOf node Is PanelNode) Then Exit Sub

        'Get the server node
        Dim sNode As ServerNode = CType(node, PanelNode).GetServerNode
        If sNode Is Nothing Then Exit Sub

        Try
            ' The hourglass stays on until the modal dialog closes, and Finally clears it even if
            ' the dialog constructor throws.
            ShowHourglass(True)
            Dim dlg As New dlgGotoJob(sNode)
            dlg.ShowDialog(Me)

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            ShowHourglass(False)
        End Try

    End Sub

    Private Sub mnuServerCacheContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuServerCacheContents.Click

        'Get the currently selected server node
        Dim n As ServerConnection = GetSelectedServer()
        If n Is Nothing Then Exit Sub

        Try
            ' Asks the scheduler for the "DebugDumpServerCache" data with an empty argument and
            ' shows the returned string in an XML viewer.
            Dim cache As String = n.Scheduler.GetData("DebugDumpServerCache", "")
            Dim dlg As New dlgXmlDisplay(cache)
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try

    End Sub

#Region "Templates and Objects from Templates"

    ''' <summary>
    ''' Creates the shared and per-user template folders if missing, ignoring failures, then scans
    ''' both; a folder that could not be created is still passed to ScanFolder.
    ''' </summary>
    Private Sub LoadTemplates()
        If Not (System.IO.Directory.Exists(templatePath)) Then
            Try
                System.IO.Directory.CreateDirectory(templatePath)
            Catch ex As Exception
            End Try
        End If

        If Not (System.IO.Directory.Exists(userTemplatePath)) Then
            Try
                System.IO.Directory.CreateDirectory(userTemplatePath)
            Catch ex As Exception
            End Try
        End If

        TemplateManager.ScanFolder(templatePath)
        TemplateManager.ScanFolder(userTemplatePath)

    End Sub

    ''' <summary>
    ''' Swallows disconnect errors so cleanup on cancel paths cannot raise.
    ''' </summary>
    Private Sub DisconnectQuietly(ByVal sp As ServerConnection)
        Try
            sp.Disconnect()
        Catch ex As Exception
        End Try
    End Sub

    Friend Sub NewJobFromTemplate(ByVal node As ServerNode, ByVal parentGroup As JobGroup, ByVal queue As JobQueue)

        ShowHourglass(True)

        ' Rescans both folders on every call, so templates saved to disk since startup are
        ' offered.
        TemplateManager.ScanFolder(templatePath)
        TemplateManager.ScanFolder(userTemplatePath)
        If TemplateManager.Templates.Count = 0 Then
            ShowHourglass(False)
            ErrorHandling.ShowMessage("No templates available.", ADErrorSeverity.Warning, _
                "", Me)
            Exit Sub
        End If

        Dim sp As ServerConnection = Nothing
        Try
            ' A duplicated connection is used so it can be disconnected at the end without
            ' touching the connection the tree uses.
            sp = node.Server.Duplicate
        Catch ex As Exception
            ErrorHandling.ShowError("Could not create connection to server for import: " & ex.Message)
            Exit Sub
        End Try

        If Not (parentGroup Is Nothing) Then
            Try
                ' The passed group belongs to the node's connection; reloading it by OID gives the
                ' same group inside sp, matching the context the job is created in.
                parentGroup = CType(sp.Scheduler.GetObject(parentGroup.OID), JobGroup)
            Catch ex As Exception
                ErrorHandling.ShowError("Cannot find selected Job Group: " & ex.Message)
                Exit Sub
            End Try

            If Not (parentGroup.CanPerform(SecurityActionsEnum.AddSubGroup)) Then
                ErrorHandling.ShowError("You do not have permission to add jobs to this Group.", Me)
                Exit Sub
            End If
        End If

        If Not (queue Is Nothing) Then
            Try
                queue = CType(sp.Scheduler.GetObject(queue.OID), JobQueue)
            Catch ex As Exception
                ErrorHandling.ShowError("Cannot find selected Queue: " & ex.Message)
                Exit Sub
            End Try

            ' Queues are checked with the same AddSubGroup action as groups.
            If Not (queue.CanPerform(SecurityActionsEnum.AddSubGroup)) Then
                ErrorHandling.ShowError("You do not have permission to add jobs to this Queue.", Me)
                Exit Sub
            End If
        End If

        Dim dlg As New dlgGroupedValueSelector
        dlg.Text = "Select Template"
        dlg.ExpandFirstNode = True

        For Each templateItem As KeyValuePair(Of String, JobTemplate) In TemplateManager.Templates
            ' With Option Compare Text this matches "job", "Job" or "JOB"; each item is filed
            ' under its template's Category.
            If templateItem.Value.TemplateType = "job" Then
                dlg.AddItem(New JobTemplateListItem(templateItem.Value), _
                    templateItem.Value.Category)
            End If
        Next
        ' Templates exist, but none of them is a job template.
        If dlg.Items.Count = 0 Then
            DisconnectQuietly(sp)
            ShowHourglass(False)
            ErrorHandling.ShowMessage("No job templates available.", ADErrorSeverity.Warning, _
                "", Me)
            Exit Sub
        End If

        ShowHourglass(False)
        If dlg.ShowDialog(Me) <> DialogResult.OK Then
            DisconnectQuietly(sp)
            Exit Sub
        End If

        ShowHourglass(True)

        ' SelectedValue is one of the JobTemplateListItem objects added above.
        Dim theTemplate As JobTemplate = CType(dlg.SelectedValue, JobTemplateListItem).Template

        ' A second confirmation step, before anything is created on the server.
        Dim dlg2 As New CreateObjectFromTemplate(theTemplate)
        If dlg2.ShowDialog(Me) <> DialogResult.OK Then
            DisconnectQuietly(sp)
            ShowHourglass(False)
            Exit Sub
        End If

        ' An Exit Sub inside this Try still runs Finally, so the invalid-template path also
        ' disconnects and clears the hourglass.
        Try
            ShowHourglass(True)

            Dim o As IADTObject = TemplateManager.CreateInstance(theTemplate, sp.Context)
            If Not (TypeOf o Is Job) Then
                ErrorHandling.ShowMessage("Invalid template: template did not create a job.", _
                    ADErrorSeverity.Error, "", Me)
                Exit Sub
            End If

            Dim j As IJob = CType(o, IJob)

            If Not (parentGroup Is Nothing) Then
                j.Group = parentGroup
            End If
            If Not (queue Is Nothing) Then
                j.JobQueue = queue
            End If

            'Remove the template tag from the name
            j.Name = j.Name.Replace("{Template " & theTemplate.ID & "}", "")

            'Let the user fine-tune this job
            Dim dlg3 As New dlgEditJob(sp.Context, j)
            If dlg3.ShowDialog(Me) = DialogResult.OK Then
                ' Only this server node is refreshed, and only when the edit is saved.
                node.Refresh(False)
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            ' The duplicate connection is closed whether the job was saved, cancelled or failed.
            If Not (sp Is Nothing) Then
                Try
                    sp.Disconnect()
                Catch ex As Exception
                End Try
            End If
            ShowHourglass(False)
        End Try

    End Sub

    Private Sub cmNewJobTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNewJobTemplate.Click, cmNewJobFromTemplate.Click

        ' With no calling group, Nothing is passed, so the job gets no group assignment.
        Dim group As JobListNode = GetCallingGroupNode()
        If group Is Nothing Then
            NewJobFromTemplate(GetCallingServerNode, Nothing, Nothing)
        Else
            NewJobFromTemplate(GetCallingServerNode, group.Group, Nothing)
        End If

    End Sub

    Private Sub cmJobsNode_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmJobsNode.Popup

        ' Visibility is recomputed on each popup, so it follows the templates found by the latest
        ' scan.
        cmNewJobTemplate.Visible = TemplateManager.HasTemplatesForType("job")
        cmNewJobWizard.Visible = (TheConsole).WizardsAvailable

    End Sub

    Private Sub cmJobGroupNode_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmJobGroupNode.Popup

        cmNewJobFromTemplate.Visible = TemplateManager.HasTemplatesForType("job")
        cmNewJobWizardForGroup.Visible = (TheConsole).WizardsAvailable

    End Sub


#End Region

    Private Sub cmCreateTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCreateTemplate.Click
        Dim dlg As New CreateTemplate(GetSelectedServerNode.Server.Context)
        ' The saved template is offered (New Job from Template) in this session too.
        If dlg.ShowDialog(Me) = DialogResult.OK Then TemplateManager.ScanFolder(userTemplatePath)
    End Sub

#End Region

End Class
