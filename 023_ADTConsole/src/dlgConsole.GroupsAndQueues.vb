' Handles the console form's context-menu commands for job groups and job queues. It also
' implements the UI host members, runs a timer that tracks startup connections and updates the
' status-bar clocks, opens security-template dialogs and creates generic objects. Most handlers
' find the tree node the menu was opened on through consoleTree.ContextMenuSource or
' GetCallingQueueNode, then get its ServerConnection. Many handlers freeze that server's scheduler
' while a modal dialog is open and release the lock in Finally through utils.ReleaseCOMObject.
' Work shows on screen only after RefreshConsole or a node Refresh, which most dialogs trigger
' only on OK, and failures are reported through ErrorHandling.
Imports log4net
Imports System.ServiceProcess

Imports System.Environment
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIClasses
Imports RenroTia.adTempus.UI

Partial Public Class dlgConsole
    Inherits System.Windows.Forms.Form
    Implements RenroTia.adTempus.UI.Host



    ''' <summary>
    ''' The scheduler is frozen before CreateJob, so the lock covers both creating the job and the
    ''' whole time the wizard is open. When CreateJob yields Nothing, no wizard is shown. On OK only
    ''' the given server node is refreshed, not the whole console. The queue argument may be
    ''' Nothing, as when the wizard is started from a group node.
    ''' </summary>
    Friend Sub NewJobWizard(ByVal node As ServerNode, ByVal parentGroup As JobGroup, ByVal queue As JobQueue)
        ' The lock starts as Nothing so the Finally block can run even when Freeze throws before
        ' anything is assigned.
        Dim theLock As ILock = Nothing
        Try
            theLock = node.Server.Scheduler.Freeze
            Dim theJob As Job
            theJob = CreateJob(node, parentGroup, queue)

            If theJob Is Nothing Then Return
            Dim wiz As New JobWizardDialog(node.Server.Context, theJob, theWizardManager)
            If wiz.ShowDialog(Me) = DialogResult.OK Then
                node.Refresh(False)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        Finally
            utils.ReleaseCOMObject(theLock)
        End Try

    End Sub

    Private Sub cmNewRootGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmNewRootGroup.Click
        NewGroup(GetCallingServerNode, Nothing)
    End Sub

    ''' <summary>
    ''' Unlike the edit handlers, no scheduler freeze is taken here. A Nothing node makes this a
    ''' no-op, for example when GetCallingServerNode finds no server for the root-group command.
    ''' </summary>
    Friend Sub NewGroup(ByVal node As ServerNode, ByVal parentGroup As RenroTia.adTempus.Client.JobGroup)
        Dim r As ServerNode = node
        If r Is Nothing Then Return
        Try
            ' The new group is created on the server's scheduler and is attached to its parent
            ' before the dialog opens, so the dialog edits a group that already sits in the
            ' hierarchy.
            Dim grp As JobGroup = DirectCast(r.Server.Scheduler.CreateObject(ClassIDEnum.adJobGroupClass), JobGroup)
            ' With no parent given, the group goes under the server's root group. If that is also
            ' Nothing, the group is attached to no parent.
            If parentGroup Is Nothing Then parentGroup = r.Server.GetRootGroup()
            If parentGroup IsNot Nothing Then parentGroup.Groups.Add(grp)
            Dim dlg As New dlgJobGroup(r.Server.Context, grp)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                r.Refresh(False)
            Else
                ' On cancel the earlier Add is undone. Any exception from the removal is
                ' swallowed, so cancelling never shows an error.
                Try
                    parentGroup.Groups.Remove(grp)
                Catch ex As Exception

                End Try

            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the group node the context menu was opened on. The single group is wrapped in
    ''' a collection because the pane's method takes several groups. bHeld True holds and False
    ''' releases.
    ''' </summary>
    Private Sub HoldReleaseGroup(ByVal bHeld As Boolean)
        ' Only JobListNode context sources are acted on, and any other node type is ignored
        ' silently.
        If TypeOf consoleTree.ContextMenuSource Is JobListNode Then

            Dim rgAll As New ObjectCollection
            Dim trgp As JobListNode = DirectCast(consoleTree.ContextMenuSource, JobListNode)
            rgAll.Add(trgp.Group)
            DirectCast(trgp.AssociatedPanel, consoleJoblistPane).HoldReleaseSelectedGroups(rgAll, bHeld)

        End If

    End Sub

    Private Sub cmHoldAllInGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmHoldAllInGroup.Click
        HoldReleaseGroup(True)
    End Sub

    Private Sub cmReleaseAllInGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmReleaseAllInGroup.Click
        HoldReleaseGroup(False)
    End Sub


    ''' <summary>
    ''' Uses the plain job editor path, not the wizard. It passes the node's group and no queue.
    ''' </summary>
    Private Sub cmNewJobForGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNewJobForGroup.Click
        If TypeOf consoleTree.ContextMenuSource Is JobListNode Then

            Dim trgp As JobListNode = DirectCast(consoleTree.ContextMenuSource, JobListNode)
            NewJob(trgp.GetServerNode(), trgp.Group, Nothing)
        End If
    End Sub

    Private Sub cmNewJobWizardForGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmNewJobWizardForGroup.Click
        If TypeOf consoleTree.ContextMenuSource Is JobListNode Then
            Dim trgp As JobListNode = DirectCast(consoleTree.ContextMenuSource, JobListNode)
            NewJobWizard(trgp.GetServerNode, trgp.Group, Nothing)
        End If
    End Sub

    Private Sub cmNewSubGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNewSubGroup.Click
        If TypeOf consoleTree.ContextMenuSource Is JobListNode Then
            Dim trgp As JobListNode = DirectCast(consoleTree.ContextMenuSource, JobListNode)

            NewGroup(trgp.GetServerNode(), trgp.Group)

        End If

    End Sub

    Private Sub cmEditGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmEditGroup.Click
        If TypeOf consoleTree.ContextMenuSource Is JobListNode Then

            Dim trgp As JobListNode = DirectCast(consoleTree.ContextMenuSource, JobListNode)

            ' A JobListNode can carry no group, and in that case the command does nothing.
            If trgp.Group Is Nothing Then Return

            Dim lck As ILock = Nothing
            Try
                Dim rc As ServerConnection = trgp.GetServerConnection()
                ' The scheduler stays frozen while the group dialog is open. On OK the whole
                ' console is refreshed rather than one node.
                lck = rc.Scheduler.Freeze
                Dim grp As New dlgJobGroup(rc.Context, trgp.Group)

                If grp.ShowDialog(Me) = DialogResult.OK Then
                    RefreshConsole(False)
                End If
            Catch ex As Exception
                ErrorHandling.ShowError(ex, Me)
            Finally
                utils.ReleaseCOMObject(lck)
            End Try
        End If
    End Sub


#Region "Queues node"

    ''' <summary>
    ''' Bound to two menu items. A queue object is created through the scheduler and handed to the
    ''' queue dialog, and the console refreshes only on OK.
    ''' </summary>
    Private Sub cmQueuesNodeNewQueue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmQueuesNodeNewQueue.Click, cmNewQueue.Click
        If consoleTree.ContextMenuSource Is Nothing Then Return
        Dim lck As ILock = Nothing
        Try
            Dim rc As ServerConnection = consoleTree.ContextMenuSource.GetServerConnection
            lck = rc.Scheduler.Freeze

            Dim q As JobQueue = DirectCast(rc.Scheduler.CreateObject(ClassIDEnum.adJobQueueClass), JobQueue)
            Dim dlg As New dlgJobQueue(rc.Context, q)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                RefreshConsole(False)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(lck)
        End Try
    End Sub


#End Region

#Region "Queue nodes"

    ''' <summary>
    ''' The queue comes from GetCallingQueueNode, while the connection is read from the context menu
    ''' source.
    ''' </summary>
    Private Sub cmEditQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmEditQueue.Click
        Dim n As QueueNode = GetCallingQueueNode()

        If n Is Nothing Then Return
        Dim lck As ILock = Nothing
        Try
            Dim rc As ServerConnection = consoleTree.ContextMenuSource.GetServerConnection
            lck = rc.Scheduler.Freeze

            Dim dlg As New dlgJobQueue(rc.Context, n.Queue)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                RefreshConsole(False)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(lck)
        End Try

    End Sub

    ''' <summary>
    ''' Runs a permission check, then a three-way prompt, then a second confirmation for Yes when
    ''' the queue holds jobs. Under a freeze lock it then deletes each job or moves it to the
    ''' default queue. The queue itself is deleted only when no per-job error was collected.
    ''' Example: with 3 jobs, No chosen and one Save failing, errColl.Count is 1, so the errors are
    ''' shown and the queue is kept. The other two jobs are already in the default queue.
    ''' </summary>
    Private Sub cmDeleteQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDeleteQueue.Click

        Dim theQueueNode As QueueNode

        theQueueNode = GetCallingQueueNode()


        If theQueueNode Is Nothing Then Return


        ' Checked before any prompt, so a user without the delete right never sees the
        ' confirmation.
        If Not theQueueNode.Queue.CanPerform(SecurityActionsEnum.adSecurityDeleteObject) Then
            ErrorHandling.ShowError("Permission denied", Me)
            Return
        End If

        Dim dlgResult As DialogResult
        ' Button3 is Cancel, so pressing Enter cancels the deletion.
        dlgResult = MessageBox.Show("Queue """ & theQueueNode.Queue.Name & """ will be deleted. " & _
                  "Do you want to delete the jobs in this queue?" & Environment.NewLine & _
                  "Click Yes to delete the queue and its jobs" & Environment.NewLine & _
                  "Click No to delete the queue and move its jobs to the default queue." & Environment.NewLine & _
                  "Click Cancel to cancel the deletion.", _
                   "Confirm Deletion", _
                  MessageBoxButtons.YesNoCancel, _
                  MessageBoxIcon.Question, _
                  MessageBoxDefaultButton.Button3)

        If dlgResult = DialogResult.Cancel Then Return


        ' Both sides of And are evaluated. An empty queue skips the second confirmation even when
        ' Yes was chosen.
        If dlgResult = DialogResult.Yes And theQueueNode.Queue.Jobs.Count > 0 Then
            If MsgBox("All jobs in this queue will be deleted", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel, "Confirm Job Deletion") <> MsgBoxResult.Ok Then
                Return
            End If
        End If

        ' Failures are gathered per job instead of stopping at the first one, so every job in the
        ' queue is attempted.
        Dim errColl As ADErrors = New ADErrorsClass()
        Dim lck As ILock = Nothing
        Try
            ShowHourglass(True)
            lck = theQueueNode.GetServerConnection.Scheduler.Freeze


            Dim theDefaultQueue As JobQueue
            Dim theJob As Job
            ' The default queue is fetched once, before the loop. On No each job is reassigned to
            ' it and saved on its own.
            theDefaultQueue = theQueueNode.GetServerConnection.GetDefaultJobQueue()
            For Each theJob In theQueueNode.Queue.Jobs
                ' On Yes, each job is deleted only if ResolveObjectReferences returns OK.
                ' Otherwise the job is skipped: it is neither deleted nor moved, and the error
                ' recorded for it keeps the queue.
                If dlgResult = DialogResult.Yes Then
                    Try

                        If ObjectEditor.ResolveObjectReferences(theQueueNode.GetServerConnection.Context, theJob, Constants.TheConsole) = DialogResult.OK Then
                            theJob.Delete()
                        Else
                            errColl.Add(ErrorHandling.CreateADError("Job """ & theJob.Name & """ was not deleted.", ADErrorSeverity.adSeverityError))
                        End If

                        ' Continue For skips the move code below, so on Yes a job is never moved
                        ' even when its deletion is declined.
                        Continue For
                    Catch ex As Exception
                        errColl.Add(ErrorHandling.CreateADError("Cannot delete job """ & theJob.Name & """: " & ex.Message, ADErrorSeverity.adSeverityError))
                        Continue For
                    End Try
                End If
                ' Reached only when No was chosen.
                Try
                    theJob.JobQueue = theDefaultQueue
                    theJob.Save()
                Catch ex As Exception

                    errColl.Add(ErrorHandling.CreateADError("Cannot move job """ & theJob.Name & """: " & ex.Message, ADErrorSeverity.adSeverityError))
                End Try


            Next

            If errColl.Count > 0 Then
                ErrorHandling.ShowErrors(errColl, Me)
                ' Returning here still runs Finally, so the lock is released, the console
                ' refreshed and the hourglass cleared even though the queue is kept.
                Return
            End If
            Try
                theQueueNode.Queue.Delete()
            Catch ex As Exception
                ErrorHandling.ShowError(ex, Me)
            End Try

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(lck)
            ' The refresh runs on every exit path after the lock release, so the tree shows jobs
            ' that were already moved or deleted even when the queue deletion stops.
            Me.RefreshConsole(False)
            ShowHourglass(False)
        End Try


    End Sub

    ''' <summary>
    ''' Holding means disabling the queue. Save is called only when the state actually changes, so
    ''' holding an already held queue makes no server call. No freeze lock is taken.
    ''' </summary>
    Private Sub cmHoldQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmHoldQueue.Click
        Dim n As QueueNode
        n = GetCallingQueueNode()
        If n Is Nothing Then Return

        Try
            ShowHourglass(True)
            If n.Queue.Enabled Then
                n.Queue.Enabled = False
                n.Queue.Save()
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the hold command: it enables the queue and saves only when the queue was disabled.
    ''' </summary>
    Private Sub cmReleaseQueue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmReleaseQueue.Click
        Dim n As QueueNode

        n = GetCallingQueueNode()
        If n Is Nothing Then Return


        Try
            ShowHourglass(True)

            If Not n.Queue.Enabled Then
                n.Queue.Enabled = True
                n.Queue.Save()
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            ShowHourglass(False)
        End Try

    End Sub

    Private Sub cmNewJobInQueue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmNewJobInQueue.Click
        Dim theQueueNode As QueueNode
        theQueueNode = GetCallingQueueNode()

        If theQueueNode Is Nothing Then Return


        Try
            ' The right checked is GrantAccess, which is treated as permission to assign jobs to
            ' the queue.
            If Not theQueueNode.Queue.CanPerform(SecurityActionsEnum.adSecurityGrantAccess) Then
                ErrorHandling.ShowError("You do not have permission to assign jobs to queue """ & theQueueNode.Queue.Name & """")
                Return
            End If
            Dim newJob As Job
            Dim rs As ServerConnection = consoleTree.ContextMenuSource.GetServerConnection
            newJob = DirectCast(rs.Scheduler.CreateObject(ClassIDEnum.adJobClass), Job)
            ' The queue is set before the editor opens, so the new job starts out assigned to this
            ' queue.
            newJob.JobQueue = theQueueNode.Queue
            Dim dlgNewJob As New dlgEditJob(rs.Context, newJob)
            If dlgNewJob.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                RefreshConsole(False)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)

        End Try


    End Sub


    ''' <summary>
    ''' Only one of Hold and Release is visible, whichever would change the queue's current state.
    ''' Edit turns into View when the user can read properties but cannot modify the queue. When the
    ''' user can do neither, the item is disabled and keeps the Edit label.
    ''' </summary>
    Private Sub cmQueueNode_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmQueueNode.Popup
        Dim n As QueueNode = GetCallingQueueNode()
        If n Is Nothing Then Return

        If n.Queue.Enabled Then
            cmReleaseQueue.Visible = False
            cmHoldQueue.Visible = True
        Else
            cmReleaseQueue.Visible = True
            cmHoldQueue.Visible = False
        End If


        If n.Queue.CanPerform(SecurityActionsEnum.adSecurityDeleteObject) Then
            cmDeleteQueue.Enabled = True
        Else
            cmDeleteQueue.Enabled = False
        End If

        If n.Queue.CanPerform(SecurityActionsEnum.adSecurityModify) Then
            cmEditQueue.Enabled = True
            cmEditQueue.Text = "&Edit..."
        Else
            If n.Queue.CanPerform(SecurityActionsEnum.adSecurityReadProperty) Then
                cmEditQueue.Enabled = True
                cmEditQueue.Text = "&View..."
            Else
                cmEditQueue.Enabled = False
                cmEditQueue.Text = "&Edit..."
            End If


        End If

        ' Or evaluates both CanPerform calls. Either the ReadState right or the Modify right
        ' enables the hold and release items.
        If n.Queue.CanPerform(SecurityActionsEnum.adSecurityReadState) Or n.Queue.CanPerform(SecurityActionsEnum.adSecurityModify) Then
            cmReleaseQueue.Enabled = True
            cmHoldQueue.Enabled = True
        Else
            cmReleaseQueue.Enabled = False
            cmHoldQueue.Enabled = False
        End If

    End Sub

#End Region

#Region " HOST interface "

    Public Sub SetDebugStatusText(ByVal txt As String) Implements RenroTia.adTempus.UI.Host.SetDebugStatusText
    End Sub

    Public Sub ClearDebugStatusText() Implements RenroTia.adTempus.UI.Host.ClearDebugStatusText
        ' Empties the debug panel of the status bar.
        sbDebugInfo.Text = ""
    End Sub

    ReadOnly Property WizardsAvailable() As Boolean Implements RenroTia.adTempus.UI.Host.WizardsAvailable
        Get
            ' With zero wizard groups this reports False.
            Return theWizardManager.Groups.Count > 0
        End Get
    End Property

#End Region


    ''' <summary>
    ''' During the splash connection phase each tick lowers connectionWaitInterval by one. At zero
    ''' the wait ends whatever the actual connection state is. Example: at 2 with a server still
    ''' pending, the first tick lowers it to 1, steps the progress bar and returns. The second tick
    ''' lowers it to 0 and sets serversConnected.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If splashDuringConnect AndAlso Not serversConnected Then

            connectionWaitInterval -= 1
            If connectionWaitInterval <= 0 Then
                serversConnected = True

            Else
                ' While waiting, the early Return below also skips the clock updates for that
                ' tick.
                main.StepSplashProgressBar()
                'check for connection
                For Each n As ServerNode In ServersNode.Nodes
                    ' A server whose connection failed counts as settled, so one failure does not
                    ' hold the splash until the wait runs out.
                    If n.Server.connectOnStartup AndAlso Not n.IsConnected AndAlso Not n.Server.ConnectionFailed Then
                        Return
                    End If
                Next
                'if we get here we are connected to everything
                serversConnected = True

            End If

        End If

        Dim t As DateTime = DateTime.Now

        ' Shows the client's local time when the option is on, and otherwise leaves the panel
        ' blank.
        If options.showLocalClock Then
            sbLocalClock.Text = "Local Time: " & t.ToString
        Else
            sbLocalClock.Text = ""
        End If

        'update server time and time zone
        'if the selected item is a queue or group, find which server
        'the item is located under, and display the server time.
        Try
            Dim s As ServerNode
            ' Only ConsoleTreeNode selections update the server clock. The method returns when no
            ' server node or connection can be found.
            If TypeOf GetSelectedNode() Is ConsoleTreeNode Then
                s = DirectCast(GetSelectedNode(), ConsoleTreeNode).GetServerNode
                If s Is Nothing Then Return
                Dim rc As ServerConnection
                rc = s.GetServerConnection()
                If rc Is Nothing Then Return
                ' Cleared before ServerTime is read, so when that call throws, the swallowed
                ' exception leaves the panel empty rather than showing an old time.
                sbServerClock.Text = ""
                If rc.IsConnected Then
                    ' ServerTime is converted with CDate and formatted with the default
                    ' DateTime.ToString.
                    sbServerClock.Text = "Server Time: " & CDate(rc.Scheduler.ServerTime).ToString
                    ' The time-zone text follows the connection context's LocalizeTimes setting.
                    If rc.Context.LocalizeTimes Then
                        sbTimezone.Text = "Dates and times are in the time zone of the client"
                    Else
                        sbTimezone.Text = "Dates and times are in the time zone of the server"
                    End If
                Else
                    sbServerClock.Text = ""
                    sbTimezone.Text = ""
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Fetches a security template by a fixed object identifier while the scheduler is frozen. The
    ''' dialog opens read-only when the user lacks the modify right on the template, and the
    ''' template is saved only on OK.
    ''' </summary>
    Private Sub cmQueueSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmQueueSecurity.Click

        Dim theDlg As dlgSecuritySettings
        Dim theLock As ILock = Nothing

        If consoleTree.ContextMenuSource Is Nothing Then Return

        ' Returns without showing anything when the context node has no connection.
        Dim rc As ServerConnection = consoleTree.ContextMenuSource.GetServerConnection
        If rc Is Nothing Then Return
        Try
            theLock = rc.Scheduler.Freeze
            Dim sec As SecurityTemplate = DirectCast(rc.Scheduler.GetObject("{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{3E7F2475-BF0B-4510-AF57-4CF91D7B03D9}"), SecurityTemplate)
            theDlg = New dlgSecuritySettings(CType(sec, IADTSecuredObject), rc.Context)
            theDlg.HelpKeyword = ">Nodes/Queues/Security"
            If Not sec.CanPerform(SecurityActionsEnum.adSecurityModify) Then
                theDlg.IsReadOnly = True
            End If
            theDlg.HeaderText = "The settings specify the default permissions inherited by all new Job Queues, and control the ability of users to create new queues."
            If theDlg.ShowDialog(Me) = DialogResult.OK Then
                sec.Save()
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(theLock)
        End Try

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the queue security command, with a different template
    ''' identifier, help keyword and header text.
    ''' </summary>
    Private Sub cmNotificationSecurity_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim rightsColl As New SecurityTabRightCollection
        Dim theDlg As dlgSecuritySettings
        Dim theLock As ILock = Nothing

        If consoleTree.ContextMenuSource Is Nothing Then Return

        Dim rc As ServerConnection = consoleTree.ContextMenuSource.GetServerConnection
        If rc Is Nothing Then Return
        Try
            theLock = rc.Scheduler.Freeze
            Dim sec As SecurityTemplate = DirectCast(rc.Scheduler.GetObject("{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{606E4565-5C62-42C1-9BDA-EE50939C05EF}"), SecurityTemplate)

            rightsColl.Add(New SecurityTabRight("Full Control", SecurityActionsEnum.adSecurityFullControl))
            rightsColl.Add(New SecurityTabRight("List/Use", SecurityActionsEnum.adSecurityListObject))
            rightsColl.Add(New SecurityTabRight("View Properties", SecurityActionsEnum.adSecurityReadProperty))
            rightsColl.Add(New SecurityTabRight("Assign Recipients to Group", SecurityActionsEnum.adSecurityGrantAccess))
            rightsColl.Add(New SecurityTabRight("Create New Recipients/Groups/Providers", SecurityActionsEnum.adSecurityCreateChild))

            rightsColl.Add(New SecurityTabRight("Modify", SecurityActionsEnum.adSecurityModify))

            rightsColl.Add(New SecurityTabRight("Delete", SecurityActionsEnum.adSecurityDeleteObject))

            rightsColl.Add(New SecurityTabRight("Administer Security", SecurityActionsEnum.adSecurityAdministerSecurity))
            rightsColl.Add(New SecurityTabRight("Change Owner", SecurityActionsEnum.adSecurityChangeOwner))

            theDlg = New dlgSecuritySettings(CType(sec, IADTSecuredObject), rc.Context)
            theDlg.HelpKeyword = ">Nodes/Recipients/Security"
            ' Without the modify right the dialog is only for viewing, and saving on OK stays in
            ' place.
            If Not sec.CanPerform(SecurityActionsEnum.adSecurityModify) Then
                theDlg.IsReadOnly = True
            End If
            theDlg.HeaderText = "The settings specify the default permissions inherited by all new Notification Recipients, Groups, and Service Providers, and control the ability of users to create new objects of these types."

            If theDlg.ShowDialog(Me) = DialogResult.OK Then
                sec.Save()
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(theLock)

        End Try


    End Sub

    ''' <summary>
    ''' One handler serves five menu items, and sender is not examined. The result depends only on
    ''' the panel attached to the context node. Nothing happens unless that node is a PanelNode
    ''' whose panel is a consoleGenericObjectList.
    ''' </summary>
    Private Sub NewGenericObject(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmNewHolidaySet.Click, cmNewSharedSchedule.Click, cmNewSharedScript.Click, cmNewScriptLibrary.Click, cmNewRemoteAgent.Click
        If consoleTree.ContextMenuSource Is Nothing Then Return

        If Not TypeOf consoleTree.ContextMenuSource Is PanelNode Then Return
        Dim pn As PanelNode = DirectCast(consoleTree.ContextMenuSource, PanelNode)
        If Not TypeOf pn.AssociatedPanel Is consoleGenericObjectList Then Return
        DirectCast(pn.AssociatedPanel, consoleGenericObjectList).NewObject()
    End Sub

End Class
