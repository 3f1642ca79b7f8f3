' A TreeView for the console's main tree that lets users drag jobs and job groups onto group-list
' nodes and queue nodes, and that shows each node's own context menu on right-click. DragOver
' chooses the drop effect and highlights the target. DragDrop repeats the permission checks, then
' either reassigns objects on the same scheduler or exports them to XML and imports them on
' another server, deleting the originals on a move. The fields previousDragNode and
' _ContextMenuSource remember which node carries the silver highlight, so the next event can clear
' it. Expand, collapse and selection events are passed on to ConsoleTreeNode instances.
Option Compare Text
Option Explicit On
Option Strict On
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client

Public Class MainConsoleTree
    Inherits TreeView

    ''' <summary>
    ''' Members after None count up from Blank = 0, so Error is 1, ClosedFolder is 2 and AlertsError
    ''' is 32. Inserting or reordering a member shifts every later value.
    ''' </summary>
    Public Enum ImageIndexes
        None = -1
        Blank
        [Error]
        ClosedFolder
        OpenFolder
        Log
        DisconnectedServer
        ConnectedServer
        Servers
        adTempus
        Query
        Notification
        NotificationPerson
        NotificationGroup
        NotificationProvider
        Calendar
        Holidays
        Agents
        Reports
        Script
        ScriptLibrary
        ServerWithErrors
        FailedJobPanelActive
        FailedJobPanelInactive
        FolderOpenWarning
        FolderOpenError
        FolderClosedWarning
        FolderClosedError
        FolderOpenRunning
        FolderClosedRunning
        Alerts
        AlertsInfo
        AlertsWarning
        AlertsError
    End Enum

    ''' <summary>
    ''' The node currently painted silver as the drag target. DragOver replaces it and ClearDragNode
    ''' resets it, so at most one node keeps the drag highlight.
    ''' </summary>
    Private previousDragNode As TreeNode = Nothing

#Region " Drag and Drop "

    ''' <summary>
    ''' Runs repeatedly while the pointer moves. Each exit that sets None returns before the
    ''' highlight code, so the last valid target stays silver until a new valid target, DragLeave or
    ''' DragDrop clears it.
    ''' </summary>
    Private Sub MainConsoleTree_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        Dim tvn As TreeNode
        Dim dragObject As ObjectDragData
		Dim distanceFromBottom As Integer
        Dim coordOverTreeView As System.Drawing.Point
        Try
            ' Data of any other format yields Nothing here, so foreign drags are refused. A
            ' payload with an empty object list is refused the same way.
            dragObject = DirectCast(e.Data.GetData(GetType(ObjectDragData)), ObjectDragData)
            If dragObject Is Nothing Then
                e.Effect = DragDropEffects.None
                Return
            End If
            If dragObject.Objects.Count = 0 Then
                e.Effect = DragDropEffects.None
                Return
            End If

            tvn = GetDragNode(e)
            If tvn Is Nothing Then
                e.Effect = DragDropEffects.None
                Return
            End If

            ' Auto-scroll: with Height 400 and pointer y = 350, distanceFromBottom is 50, below
            ' half (200), so the next visible node is brought into view. At y = 50 the distance is
            ' 350, so the previous node is revealed. At exactly y = 200 neither branch runs.
            coordOverTreeView = PointToClient(New Drawing.Point(e.X, e.Y))
            distanceFromBottom = Height - coordOverTreeView.Y
            If distanceFromBottom < Height / 2 And distanceFromBottom > 0 Then
                If Not tvn.NextVisibleNode Is Nothing Then tvn.NextVisibleNode.EnsureVisible()
            End If
            If distanceFromBottom > Height / 2 And distanceFromBottom < Height Then
                If Not tvn.PrevVisibleNode Is Nothing Then tvn.PrevVisibleNode.EnsureVisible()
            End If

            If TypeOf tvn Is JobListNode Then

                Dim jln As JobListNode = DirectCast(tvn, JobListNode)

                ' A JobListNode with no Group passes this check. Only a real group needs Create_In
                ' permission.
                If Not jln.Group Is Nothing AndAlso Not jln.Group.CanPerform(SecurityActionsEnum.Create_In) Then
                    e.Effect = DragDropEffects.None
                    Return
                End If

                ' Under Option Compare Text this string comparison ignores case, so host names
                ' differing only in case count as the same server and always give Move. For a
                ' different server, Ctrl selects Copy, otherwise Move.
                If jln.GetServerConnection.HostName = dragObject.Connection.HostName Then
                    e.Effect = DragDropEffects.Move
                Else
                    If utils.KeyPressed(e.KeyState, utils.KeyStateValues.CtrlPressed) Then
                        e.Effect = DragDropEffects.Copy
                    Else
                        e.Effect = DragDropEffects.Move
                    End If
                End If

            ElseIf TypeOf tvn Is QueueNode Then
                Dim qn As QueueNode = DirectCast(tvn, QueueNode)

                ' Queues accept only jobs. A payload with no job object is refused even when
                ' permission is granted.
                If Not qn.Queue.CanPerform(SecurityActionsEnum.Create_In) Then
                    e.Effect = DragDropEffects.None
                    Return
                End If
                If Not dragObject.ContainsClass(ClassIDEnum.cidJob) Then
                    e.Effect = DragDropEffects.None
                    Return
                End If

                ' For queues the default across servers is reversed compared with groups: Copy
                ' unless Shift is held, which selects Move.
                If qn.GetServerConnection.HostName = dragObject.Connection.HostName Then
                    e.Effect = DragDropEffects.Move
                Else
                    If utils.KeyPressed(e.KeyState, utils.KeyStateValues.ShiftPressed) Then
                        e.Effect = DragDropEffects.Move
                    Else
                        e.Effect = DragDropEffects.Copy
                    End If
                End If

            Else
                e.Effect = DragDropEffects.None
                Return
            End If

            ' Clear the old highlight before painting the new target, so moving from node A to
            ' node B leaves only B silver.
            HighlightNode(previousDragNode, False)
            HighlightNode(tvn, True)
            previousDragNode = tvn

        Catch ex As Exception
            ' Any failure while evaluating the target simply refuses the drop instead of surfacing
            ' an error during the drag.
            e.Effect = DragDropEffects.None
        End Try
    End Sub

    ''' <summary>
    ''' Shared by DragLeave and DragDrop so the silver drag highlight never outlives the drag
    ''' operation.
    ''' </summary>
    Private Sub ClearDragNode()
        If Not previousDragNode Is Nothing Then
            HighlightNode(previousDragNode, False)
        End If
        previousDragNode = Nothing
    End Sub

    Private Sub MainConsoleTree_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave
        ClearDragNode()
    End Sub

    ''' <summary>
    ''' Un-highlighting sets White rather than restoring an earlier colour. A null node is ignored,
    ''' which lets callers pass previousDragNode before any target has been set.
    ''' </summary>
    Private Sub HighlightNode(ByVal node As TreeNode, ByVal bHighlight As Boolean)
        If node Is Nothing Then Return
        If bHighlight Then
            node.BackColor = Color.Silver
        Else
            node.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Same colouring as HighlightNode, but for the node whose context menu is open.
    ''' </summary>
    Private Sub HighlightContextMenuNode(ByVal bHighlight As Boolean)
        If _ContextMenuSource Is Nothing Then Return
        If bHighlight Then
            _ContextMenuSource.BackColor = Color.Silver
        Else
            _ContextMenuSource.BackColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' Lets AfterSelect tell the node being left that it lost the selection through DeselectNode.
    ''' </summary>
    Private previousSelection As TreeNode = Nothing
    Private Sub MainConsoleTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterSelect
        If Not previousSelection Is Nothing AndAlso TypeOf previousSelection Is ConsoleTreeNode Then
            DirectCast(previousSelection, ConsoleTreeNode).DeselectNode()
        End If
        previousSelection = SelectedNode
    End Sub

    ''' <summary>
    ''' Whatever path is taken, including the early Returns, the Finally block releases the lock,
    ''' refreshes the console and restores the cursor.
    ''' </summary>
    Private Sub MainConsoleTree_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        Dim tvn As TreeNode
        Dim dragObject As ObjectDragData
        Dim frozen As ILock = Nothing
        Try

            UI_Utilities.ShowHourglass(True)

            tvn = GetDragNode(e)
            ' The highlight is cleared first, so it is removed even when the drop is then refused.
            ClearDragNode()
            If tvn Is Nothing Then
                e.Effect = DragDropEffects.None
                Return
            End If

            If Not TypeOf tvn Is ConsoleTreeNode Then
                e.Effect = DragDropEffects.None
                Return
            End If

            dragObject = DirectCast(e.Data.GetData(GetType(ObjectDragData)), ObjectDragData)
            If dragObject Is Nothing Then
                e.Effect = DragDropEffects.None
                Return
            End If

            ' The lock is taken from the target node's server scheduler and held until Finally
            ' releases it after all reassignment or transfer work.
            frozen = DirectCast(tvn, ConsoleTreeNode).GetServerConnection.Scheduler.Freeze

            If TypeOf tvn Is JobListNode Then

                Dim jln As JobListNode = DirectCast(tvn, JobListNode)

                ' Permission is checked again here because the drop can arrive without DragOver
                ' having accepted this node. The user gets an explanation instead of a silent
                ' refusal.
                If Not jln.Group Is Nothing AndAlso Not jln.Group.CanPerform(SecurityActionsEnum.Create_In) Then
                    ErrorHandling.ShowError("You do not have permission to assign jobs or groups to group """ & jln.Group.Name & """")
                    Return
                End If

                ' Here "same server" means the identical Scheduler object, while DragOver compares
                ' host names. Jobs are moved before groups.
                If jln.GetServerConnection.Scheduler Is dragObject.Connection.Scheduler Then
                    DragJobsToGroup(dragObject.Objects.GetContentsOfClass(ClassIDEnum.cidJob), jln)
                    DragGroupsToGroup(dragObject.Objects.GetContentsOfClass(ClassIDEnum.cidJobGroup), jln)
                    Return
                Else
                    ' Cross-server transfer to a group: replaceGroup is True with the node's group
                    ' as the new parent, the queue is left alone, and the originals are deleted
                    ' only when the drop effect is Move.
                    DragObjectsToRemoteServer(dragObject.Objects, dragObject.Connection, jln.GetServerConnection, True, jln.Group, False, Nothing, e.Effect = DragDropEffects.Move)
                End If

            ElseIf TypeOf tvn Is QueueNode Then
                Dim qn As QueueNode = DirectCast(tvn, QueueNode)

                If Not qn.Queue.CanPerform(SecurityActionsEnum.Create_In) Then
                    ErrorHandling.ShowError("You do not have permission to assign jobs to queue """ & qn.Queue.Name & """")
                    Return
                End If

                If qn.GetServerConnection.Scheduler Is dragObject.Connection.Scheduler Then
                    ' Only jobs are passed on. Groups in the payload are ignored for a queue
                    ' target on the same server.
                    DragJobsToQueue(dragObject.Objects.GetContentsOfClass(ClassIDEnum.cidJob), qn)
                    Return
                Else
                    ' Cross-server transfer to a queue: imported jobs get the node's queue, their
                    ' groups are left as imported, and Move deletes the originals.
                    DragObjectsToRemoteServer(dragObject.Objects, dragObject.Connection, qn.GetServerConnection, False, Nothing, True, qn.Queue, e.Effect = DragDropEffects.Move)
                End If

            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Constants.TheConsole)
        Finally
            utils.ReleaseCOMObject(frozen)
            Constants.TheConsole.RefreshConsole(False)

            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Copies objects between servers through XML. Jobs and groups are exported from the source,
    ''' parsed and imported on the target without auto-saving, then each imported object is
    ''' retargeted, saved and, on a move, deleted from the source. Errors for single objects are
    ''' gathered and shown together at the end.
    ''' </summary>
    Private Sub DragObjectsToRemoteServer(ByVal objects As ObjectCollection, ByVal sourceConnection As ServerConnection, ByVal targetConnection As ServerConnection, ByVal replaceGroup As Boolean, ByVal targetGroup As JobGroup, ByVal replaceQueue As Boolean, ByVal targetQueue As JobQueue, ByVal moveObjects As Boolean)
        Dim aie As IADErrors
        Dim aiep As ImportExportFacility = Nothing
        Dim scp As ImportExportFacility = Nothing
        Dim xml As String = ""
        Dim obj As IADTObject
        Dim objs As ADTObjects = Nothing
        Dim dfxg As IJobGroup = Nothing
        Dim prms As ImportParameters = Nothing
        Dim ipr As ImportResults = Nothing
        Dim er As ADError
        Dim i As Integer
        Dim impob As ImportedObject
        Dim errs As ADErrors
        Dim tjob As IJob
        Dim sjob As IJob
        Dim tgrp As IJobGroup
        Dim sgrp As IJobGroup

        Try
            'gather all jobs and groups in current server
            objs = New ADTObjectsClass
            ' Objects of any other class are dropped from the export. dfxg keeps the parent of the
            ' last group met in the loop, so with several groups only the final one's parent is
            ' remembered.
            For Each obj In objects
                If obj.CID = ClassIDEnum.cidJob Then
                    objs.Add(obj)
                ElseIf obj.CID = ClassIDEnum.cidJobGroup Then
                    objs.Add(obj)
                    dfxg = DirectCast(obj, IJobGroup).ParentGroup
                End If
            Next

            'export the selected objects
            aiep = sourceConnection.Scheduler.GetImportExportFacility
            aie = aiep.ExportToXML(objs, xml, OptionBits_ImportResults.ImportOptions_None)

            ' After export errors the user can stop. Returning here still runs Finally, where ipr
            ' is still Nothing.
            If aie.Count > 0 Then
                ErrorHandling.ShowErrors(aie, Constants.TheConsole)
                If MsgBox("Continue with remaining items?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Errors Reported") <> MsgBoxResult.Yes Then Return
            End If

            'transfer jobs and groups to new server
            'if event is a move (e.effect = move), delete jobs and groups from current server

            'parse the xml into the new server
            scp = targetConnection.Scheduler.GetImportExportFacility
            prms = scp.ParseXML(xml)
            ' Automatic saving is turned off, so nothing is stored on the target until the loop
            ' below has adjusted each object and called Save itself.
            prms.SaveObjects = False
            prms.options = OptionBits_ImportResults.ImportOptions_None
            ipr = scp.ImportData(prms)

            If ipr.Errors.Count > 0 Then
                ErrorHandling.ShowErrors(ipr.Errors, Constants.TheConsole)
                If MsgBox("Continue with remaining items?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Errors Reported") <> MsgBoxResult.Yes Then Return
            End If

            errs = New ADErrorsClass

            ' Each object has its own Try, so one failed job or group does not stop the rest. The
            ' failure is added to errs instead.
            For i = 0 To ipr.objects.Count - 1
                impob = ipr.objects.Item(i)
                If impob.Object.CID = ClassIDEnum.cidJob Then
                    'transfer job
                    tjob = Nothing
                    sjob = Nothing
                    Try
                        tjob = DirectCast(impob.Object, IJob)
                        If replaceQueue Then tjob.JobQueue = targetQueue
                        If replaceGroup Then tjob.Group = targetGroup
                        tjob.Save()

                        'if moving, delete the job 
                        If moveObjects Then
                            Try
                                ' The source copy is found by the imported job's OID, which relies
                                ' on the import keeping the source object's OID. A failed lookup
                                ' lands in the inner Catch and is reported as transferred but not
                                ' removed.
                                sjob = DirectCast(objs(tjob.OID), IJob)
                                ' The source job is deleted only when resolving its references
                                ' returns OK. Otherwise the job stays on both servers and no error
                                ' is recorded.
                                If ObjectEditor.ResolveObjectReferences(sourceConnection.Context, sjob, Constants.TheConsole) = DialogResult.OK Then
                                    sjob.Delete()
                                End If
                            Catch ex As Exception
                                er = New ADErrorClass
                                er.Severity = ADErrorSeverity.adSeverityFatal
                                er.Description = "Job """ & tjob.Name & """ was transferred to server """ & targetConnection.ServerName & """ but could not be removed from server """ & sourceConnection.ServerName & """: " & ex.Message
                                errs.Add(er)
                            End Try
                        End If
                    Catch ex As Exception
                        er = New ADErrorClass
                        er.Severity = ADErrorSeverity.adSeverityFatal
                        er.Description = "Cannot transfer job """ & CType(IIf(tjob Is Nothing, "unknown job", tjob.Name), String) & """: " & ex.Message
                        errs.Add(er)
                    End Try
                ElseIf impob.Object.CID = ClassIDEnum.cidJobGroup Then
                    'transfer group
                    tgrp = Nothing
                    sgrp = Nothing
                    Try
                        tgrp = DirectCast(impob.Object, IJobGroup)
                        ' A group's parent is replaced only when replaceGroup is set and its
                        ' imported parent is the same object as dfxg. Other groups keep the parent
                        ' they came in with.
                        If replaceGroup And tgrp.ParentGroup Is dfxg Then
                            tgrp.ParentGroup = targetGroup
                        End If
                        tgrp.Save()

                        'if moving, delete the group
                        If moveObjects Then
                            Dim b As Boolean = False
                            Try
                                sgrp = DirectCast(objs(tgrp.OID), IJobGroup)
                                ' Removes the source group together with its contents through
                                ' MiscUtils. b is passed for that call to use.
                                MiscUtils.DeleteGroupAndContents(sgrp, sourceConnection, Constants.TheConsole, b, True)
                            Catch ex As Exception
                                er = New ADErrorClass
                                er.Severity = ADErrorSeverity.adSeverityFatal
                                er.Description = "Group """ & tgrp.Name & """ was transferred to server """ & targetConnection.ServerName & """ but could not be removed from server """ & sourceConnection.ServerName & """: " & ex.Message
                                errs.Add(er)
                            End Try
                        End If

                    Catch ex As Exception
                        er = New ADErrorClass
                        er.Severity = ADErrorSeverity.adSeverityFatal
                        er.Description = "Cannot transfer group """ & CType(IIf(tgrp Is Nothing, "unknown group", tgrp.Name), String) & """: " & ex.Message
                        errs.Add(er)
                    End Try
                End If
            Next

            If errs.Count > 0 Then
                ' All per-object failures are shown in one MessageViewer dialog owned by the
                ' console window.
                Dim mv As New RenroTia.WelroRio.MessageViewer(errs, Nothing, ErrorHandling.GetMessageLookupInfo(Nothing))
                mv.ShowDialog(Constants.TheConsole)
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Constants.TheConsole)
        Finally
            'don't forget to revert any unsaved objects
            If Not ipr Is Nothing Then ipr.RevertUnsaved(Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each item is read as IJob. The caller passes only the cidJob subset, so the cast holds. Jobs
    ''' already in the target queue are skipped silently.
    ''' </summary>
    Private Sub DragJobsToQueue(ByVal objects As ObjectCollection, ByVal node As QueueNode)
        Dim tj As IJob
        Dim errs As ADErrors = New ADErrorsClass
        Dim er As ADError
        Dim mv As RenroTia.WelroRio.MessageViewer
        Try
            For Each tj In objects
                If tj.JobQueue Is node.Queue Then Continue For
                ' A job lacking Change_In_Group permission is recorded as Permission Denied and
                ' skipped. The remaining jobs are still processed.
                If Not tj.CanPerform(SecurityActionsEnum.Change_In_Group) Then
                    er = New ADErrorClass
                    er.Severity = ADErrorSeverity.adSeverityFatal
                    er.Description = "Cannot move job """ & tj.Name & """: Permission Denied"
                    errs.Add(er)
                    Continue For
                End If

                Try
                    tj.JobQueue = node.Queue
                    tj.Save()
                Catch ex As Exception
                    er = New ADErrorClass
                    er.Severity = ADErrorSeverity.adSeverityFatal
                    er.Description = "Cannot move job """ & tj.Name & """: " & ex.Message
                    errs.Add(er)
                End Try
            Next

            If errs.Count > 0 Then
                mv = New RenroTia.WelroRio.MessageViewer(errs, Nothing, ErrorHandling.GetMessageLookupInfo(Nothing))
                mv.ShowDialog(Constants.TheConsole)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Constants.TheConsole)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as DragJobsToQueue, but it sets the job's Group. The target node is refreshed
    ''' in Finally even when an error occurred.
    ''' </summary>
    Private Sub DragJobsToGroup(ByVal objects As ObjectCollection, ByVal node As JobListNode)
        Dim tj As IJob
        Dim errs As ADErrors = New ADErrorsClass
        Dim er As ADError
        Dim mv As RenroTia.WelroRio.MessageViewer
        Try
            UI_Utilities.ShowHourglass(True)

            For Each tj In objects
                If tj.Group Is node.Group Then Continue For
                If Not tj.CanPerform(SecurityActionsEnum.Change_In_Group) Then
                    er = New ADErrorClass
                    er.Severity = ADErrorSeverity.adSeverityFatal
                    er.Description = "Cannot move job """ & tj.Name & """: Permission Denied"
                    errs.Add(er)
                    Continue For
                End If

                Try
                    tj.Group = node.Group
                    tj.Save()
                Catch ex As Exception
                    er = New ADErrorClass
                    er.Severity = ADErrorSeverity.adSeverityFatal
                    er.Description = "Cannot move job """ & tj.Name & """: " & ex.Message
                    errs.Add(er)
                End Try
            Next

            If errs.Count > 0 Then
                mv = New RenroTia.WelroRio.MessageViewer(errs, Nothing, ErrorHandling.GetMessageLookupInfo(Nothing))
                mv.ShowDialog(Constants.TheConsole)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Constants.TheConsole)
        Finally
            node.Refresh(False)
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Reparents groups under the node's group. Groups already there are skipped, and each refusal
    ''' or save failure becomes one entry in errs.
    ''' </summary>
    Private Sub DragGroupsToGroup(ByVal objects As ObjectCollection, ByVal node As JobListNode)
        Dim tg As IJobGroup
        Dim errs As ADErrors = New ADErrorsClass
        Dim er As ADError
        Dim mv As RenroTia.WelroRio.MessageViewer
        Try
            UI_Utilities.ShowHourglass(True)

            For Each tg In objects
                If tg.ParentGroup Is node.Group Then Continue For
                If Not tg.CanPerform(SecurityActionsEnum.Change_In_Group) Then
                    er = New ADErrorClass
                    er.Severity = ADErrorSeverity.adSeverityFatal
                    er.Description = "Cannot move group """ & tg.Name & """: Permission Denied"
                    errs.Add(er)
                    Continue For
                ElseIf utils.IsGroupDescendedFrom(node.Group, tg) Then
                    er = New ADErrorClass
                    er.Severity = ADErrorSeverity.adSeverityFatal
                    er.Description = "Cannot move group """ & tg.Name & """: Cannot move a group to a group that is descended from it"
                    errs.Add(er)
                    Continue For
                End If
                Try
                    tg.ParentGroup = node.Group
                    tg.Save()
                Catch ex As Exception
                    er = New ADErrorClass
                    er.Severity = ADErrorSeverity.adSeverityFatal
                    er.Description = "Cannot move group """ & tg.Name & """: " & ex.Message
                    errs.Add(er)
                End Try
            Next

            If errs.Count > 0 Then
                mv = New RenroTia.WelroRio.MessageViewer(errs, Nothing, ErrorHandling.GetMessageLookupInfo(Nothing))
                mv.ShowDialog(Constants.TheConsole)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Constants.TheConsole)
        Finally
            node.Refresh(False)
            ' Besides refreshing the node itself, the wider tree is refreshed because moved groups
            ' also vanish from their old parent's branch.
            node.RefreshTree(False)
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    Private Function GetDragNode(ByVal e As System.Windows.Forms.DragEventArgs) As TreeNode
        ' DragEventArgs gives screen coordinates. They are converted to client coordinates before
        ' the hit test, which returns Nothing over empty space.
        Dim cp As Point = PointToClient(New Point(e.X, e.Y))
        Return GetNodeAt(cp)
    End Function

#End Region 'Drag and Drop

    Private Function GetContextMenuForSelectedNode() As ContextMenu
        Return GetContextMenuForNode(SelectedNode)
    End Function

    ''' <summary>
    ''' Only ConsoleTreeNode instances carry a menu. Plain TreeNodes and a missing node both yield
    ''' Nothing.
    ''' </summary>
    Private Function GetContextMenuForNode(ByVal node As TreeNode) As ContextMenu
        If node Is Nothing Then Return Nothing
        If TypeOf node Is ConsoleTreeNode Then
            Return DirectCast(node, ConsoleTreeNode).ContextMenu
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The node last right-clicked. MouseUp does not change SelectedNode, so this can differ from
    ''' the selection.
    ''' </summary>
    Private _ContextMenuSource As ConsoleTreeNode
    Public ReadOnly Property ContextMenuSource() As ConsoleTreeNode
        Get
            Return _ContextMenuSource
        End Get
    End Property

    ''' <summary>
    ''' Mono shows a node's ContextMenu on WM_CONTEXTMENU, before MouseUp has named the node; MouseUp shows it.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Swallowing this message skips the base TreeView handling, so the menu appears only
        ' through the MouseUp handler below.
        If m.Msg = &H7B Then Return
        MyBase.WndProc(m)
    End Sub

    Private Sub MainConsoleTree_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If e.Button = MouseButtons.Right Then
            Dim tn As TreeNode
            tn = GetNodeAt(e.X, e.Y)
            ' Right-clicks on empty space or on plain TreeNodes do nothing and leave
            ' _ContextMenuSource unchanged.
            If tn Is Nothing Then Return
            If Not TypeOf tn Is ConsoleTreeNode Then Return

            ' The old source's highlight is cleared before _ContextMenuSource is reassigned, so no
            ' node is left stuck in silver.
            HighlightContextMenuNode(False)
            _ContextMenuSource = DirectCast(tn, ConsoleTreeNode)

            If Not _ContextMenuSource.ContextMenu Is Nothing Then
                HighlightContextMenuNode(True)
                ' The menu opens at the click point relative to this control. The silver highlight
                ' is removed once Show returns.
                _ContextMenuSource.ContextMenu.Show(Me, New Point(e.X, e.Y))
                HighlightContextMenuNode(False)
            End If
        End If
    End Sub

    Private Sub MainConsoleTree_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterExpand
        If TypeOf e.Node Is ConsoleTreeNode Then
            ' Every ConsoleTreeNode gets its AfterExpand hook. A ServerNode is also refreshed,
            ' under the hourglass cursor.
            DirectCast(e.Node, ConsoleTreeNode).AfterExpand()
        End If
        If TypeOf e.Node Is ServerNode Then
            UI_Utilities.ShowHourglass(True)
            DirectCast(e.Node, ServerNode).Refresh(False)
            UI_Utilities.ShowHourglass(False)
        End If
    End Sub

    Private Sub MainConsoleTree_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterCollapse
        If TypeOf e.Node Is ConsoleTreeNode Then
            ' The collapse is passed on to the node's own Collapse method. Nodes of other types
            ' are ignored.
            DirectCast(e.Node, ConsoleTreeNode).Collapse()
        End If
    End Sub

End Class
