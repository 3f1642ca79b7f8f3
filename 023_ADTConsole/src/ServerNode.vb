' Represents one server connection as a node in the console tree, together with the child nodes
' and panels for that server. Until a connection exists, the node holds a placeholder child, and
' CanExpand either waits for a pending connection or asks the user to connect. When the connection
' raises ServerConnected, OnConnect is run on the console's thread through TheConsole.Invoke and
' rebuilds all child nodes. The job list pane is created once and reused on every reconnect, while
' the other child panels are removed and recreated. Refresh updates the job, queue, failed-job and
' alert nodes, then forwards the refresh to the selected node if it belongs to this server.
Option Compare Text

Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client

Public Class ServerNode
    Inherits PanelNode

    ''' <summary>
    ''' Declared WithEvents so that Server_ServerConnected can handle its ServerConnected event; the
    ''' constructor assigns it before any handler can run.
    ''' </summary>
    Public WithEvents Server As ServerConnection


    ''' <summary>
    ''' Created on the first OnConnect and then kept, so later reconnects reuse the same pane;
    ''' RemoveChildPanels skips it so its panel stays registered with the console.
    ''' </summary>
    Private joblist As consoleJoblistPane
    Public JobNode As JobListNode
    Public QueuesNode As QueuesNode
    Public ReportsNode As PanelNode
    Public HistoryNode As PanelNode
    Public MessageLogNode As PanelNode
    Public FailedJobNode As PanelNode
    Public AlertsNode As PanelNode

    ''' <summary>
    ''' Built once in the constructor and passed to TheConsole.Invoke, so OnConnect runs on the
    ''' console's thread rather than the thread that raised ServerConnected.
    ''' </summary>
    Private DoOnConnect As OnConnectDelegate
    ''' <summary>
    ''' Set only at the end of an OnConnect that completes without error, so IsConnected stays False
    ''' until the child nodes exist, even if the server itself is connected.
    ''' </summary>
    Private initialConnectionMade As Boolean = False
    ''' <summary>
    ''' Cleared on the first AfterExpand so the remote-agent warning is shown at most once for each
    ''' node.
    ''' </summary>
    Private firstExpansion As Boolean = True

    Public Sub New(ByVal connection As ServerConnection)
        MyBase.New(Nothing, connection.DisplayName, New BrowserPanel(connection, TheConsole.HTMLFileURI("servernode.htm"), ""))
        Me.Server = connection
        HelpKeyword = ">Nodes/Server"
        ContextMenu = TheConsole.cmServerNode
        ' A dummy child makes the tree show an expand marker before connecting; OnConnect clears
        ' it together with any older children.
        Me.Nodes.Add(New Windows.Forms.TreeNode("Placeholder"))
        ImageIndex = MainConsoleTree.ImageIndexes.DisconnectedServer
        DoOnConnect = New OnConnectDelegate(AddressOf OnConnect)
    End Sub

    Public Sub OnConnect()
        Try
            UI_Utilities.ShowHourglass(True)
            ' Panels must be removed while the old children can still be reached; after
            ' Nodes.Clear the tree no longer points to them and their panels would stay in the
            ' console.
            RemoveChildPanels(Me.Nodes)
            Me.Nodes.Clear()

            ' Create Job list node
            If joblist Is Nothing Then
                joblist = New consoleJoblistPane(Server)
                TheConsole.AddPanel(joblist)
            End If
            JobNode = New JobListNode(Me, joblist, Nothing)
            JobNode.HelpKeyword = ">Nodes/Jobs"
            JobNode.ContextMenu = TheConsole.cmJobsNode
            Nodes.Add(JobNode)

            ' Create Queue List node
            QueuesNode = New QueuesNode(joblist, Me, "Queues", New BrowserPanel(Server, TheConsole.HTMLFileURI("queuesnode.htm"), ""), "", Nothing)
            QueuesNode.HelpKeyword = ">Nodes/Queues"
            QueuesNode.ContextMenu = TheConsole.cmQueuesNode
            QueuesNode.ExpandedImageIndex = 3
            QueuesNode.CollapsedImageIndex = 2
            Nodes.Add(QueuesNode)

            ' Create Notification Recipients Node
            Dim pn As New PanelNode(Me, "Notification Recipients", New NotificationRecipientPanel(Server))
            pn.HelpKeyword = ">Nodes/Recipients"
            ' Unlike the other nodes, this one takes its context menu from its own panel's
            ' ActionMenu instead of a shared console menu.
            pn.ContextMenu = CType(pn.AssociatedPanel, NotificationRecipientPanel).ActionMenu
            pn.ImageIndex = MainConsoleTree.ImageIndexes.Notification
            Nodes.Add(pn)

            'Create Shared Schedules node
            pn = New PanelNode(Me, "Shared Schedules", New consoleGenericObjectList(Server, New StandardObjectProvider(Server.Context, StandardObjectProvider.ProviderTypeEnum.Schedules, False)))
            pn.HelpKeyword = ">Nodes/SharedSchedules"
            pn.ContextMenu = TheConsole.cmSchedulesNode
            pn.ImageIndex = MainConsoleTree.ImageIndexes.Calendar
            Nodes.Add(pn)

            ' Create Holiday Definitions node
            pn = New PanelNode(Me, "Holiday Definitions", New consoleGenericObjectList(Server, New StandardObjectProvider(Server.Context, StandardObjectProvider.ProviderTypeEnum.Holidays, False)))
            pn.HelpKeyword = ">Nodes/Holidays"
            pn.ContextMenu = TheConsole.cmHolidaysNode
            pn.ImageIndex = MainConsoleTree.ImageIndexes.Holidays
            Nodes.Add(pn)

            ' Create Scripts node
            pn = New PanelNode(Me, "Scripts", New BrowserPanel(Server, TheConsole.HTMLFileURI("scripts.htm"), ""))
            pn.HelpKeyword = ">Nodes/Scripts"
            pn.ImageIndex = MainConsoleTree.ImageIndexes.Script
            pn.ContextMenu = TheConsole.cmScriptsNode
            Nodes.Add(pn)

            Dim script As PanelNode
            ' The two script nodes are children of the Scripts node just created (pn), not of the
            ' server node.
            script = New PanelNode(pn, "Shared Scripts", New consoleGenericObjectList(Server, New StandardObjectProvider(Server.Context, StandardObjectProvider.ProviderTypeEnum.Scripts, False)))
            script.HelpKeyword = ">Nodes/Scripts/SharedScripts"
            script.ContextMenu = TheConsole.cmScriptNode
            script.ImageIndex = MainConsoleTree.ImageIndexes.Script
            pn.Nodes.Add(script)

            script = New PanelNode(pn, "Script Libraries", New consoleGenericObjectList(Server, New StandardObjectProvider(Server.Context, StandardObjectProvider.ProviderTypeEnum.ScriptLibraries, False)))
            script.HelpKeyword = ">Nodes/Scripts/ScriptLibraries"
            script.ContextMenu = TheConsole.cmScriptLibraryNode
            script.ImageIndex = MainConsoleTree.ImageIndexes.ScriptLibrary
            pn.Nodes.Add(script)

            ' The Remote Agents node is added only when the server reports that it is a master; on
            ' other servers no node or panel is created.
            If Server.IsMaster() Then
                ' Create Remote Agents node
                pn = New PanelNode(Me, "Remote Agents", New RemoteAgentPanel(Server, New StandardObjectProvider(Server.Context, StandardObjectProvider.ProviderTypeEnum.RemoteAgents, False)))
                pn.HelpKeyword = ">Nodes/RemoteAgents"
                pn.ContextMenu = TheConsole.cmRemoteAgentsNode
                pn.ImageIndex = MainConsoleTree.ImageIndexes.Agents

                Nodes.Add(pn)
            End If
            ' Create Failed Jobs node
            pn = New PanelNode(Me, "Failed Jobs", New FailedJobPanel(Me, Server), "views/history/Failed_Jobs_Query.htm")
            pn.HelpKeyword = ">Nodes/FailedJobs"
            pn.ImageIndex = MainConsoleTree.ImageIndexes.FailedJobPanelInactive
            Me.Nodes.Add(pn)
            FailedJobNode = pn

            ' Create Alerts node
            pn = New PanelNode(Me, "Alerts", New Alerts(Me, Server), "views/history/alerts.htm")
            pn.HelpKeyword = ">Nodes/Alerts"
            pn.ImageIndex = MainConsoleTree.ImageIndexes.Alerts
            Me.Nodes.Add(pn)
            AlertsNode = pn


            ' Create History Node
            pn = New PanelNode(Me, "Execution History Query", New HistoryQueryPanel(Server), "views/history/Job_History_Query.htm")
            pn.HelpKeyword = ">Nodes/ExecutionHistoryQuery"
            pn.ImageIndex = MainConsoleTree.ImageIndexes.Query
            Me.Nodes.Add(pn)
            HistoryNode = pn

            ' Create Log Events Node
            pn = New PanelNode(Me, "Message Log Query", New MessageLogPanel(Server), "views/eventlog/Log_Events_Query.htm")
            pn.HelpKeyword = ">Nodes/EventLogQuery"
            pn.ImageIndex = MainConsoleTree.ImageIndexes.Log
            Me.Nodes.Add(pn)
            MessageLogNode = pn

            ' When reporting is not installed, no node is added and ReportsNode is left unchanged,
            ' so it may still be Nothing.
            If TheConsole.IsReportingInstalled() Then
                ' Create Report node
                pn = New PanelNode(Me, "Reports", New ReportPanel(Server, TheConsole.ReportManager))
                pn.HelpKeyword = ">Nodes/Reports"
                pn.ImageIndex = MainConsoleTree.ImageIndexes.Reports
                Me.Nodes.Add(pn)
                ReportsNode = pn
            End If

            ' The connected icon and initialConnectionMade are set only after every child is
            ' built, so a failure part way leaves the disconnected icon and IsConnected False.
            Me.ImageIndex = MainConsoleTree.ImageIndexes.ConnectedServer
            Me.SelectedImageIndex = MainConsoleTree.ImageIndexes.ConnectedServer
            initialConnectionMade = True
        Catch ex As Exception
            ' Any failure while building is only reported; children added before the error stay in
            ' the tree.
            MsgBox("Could not load the contents of server """ + Server.DisplayName + """: " + ex.Message, MsgBoxStyle.Exclamation, "Connection Error")
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True at once if connected. If a connection is pending, it calls
    ''' WaitForConnection(10000) and gives up if that fails. Otherwise the user must answer Yes to
    ''' connect. In both of these cases the final result comes from TheConsole.ConnectServer.
    ''' </summary>
    Public Overrides Function CanExpand() As Boolean
        If Server.IsConnected() Then Return True
        If Server.IsConnecting() Then
            If Not Server.WaitForConnection(10000) Then
                MsgBox("The server is taking too long to connect. Please try again.", MsgBoxStyle.Exclamation, "Connection Error")
                Return False
            End If
        Else
            If MsgBox("A connection has not been made to """ + Server.DisplayName + """. Connect now?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "No Connection") <> MsgBoxResult.Yes Then
                Return False
            End If
        End If
        If TheConsole.ConnectServer(Me) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public ReadOnly Property IsConnected() As Boolean
        Get
            ' Checked first, so a server that is connected but whose children were never built
            ' still counts as not connected.
            If Not initialConnectionMade Then Return False
            If Server Is Nothing Then Return False
            Return Server.IsConnected()
        End Get
    End Property
    Public Function IsSelectedServer() As Boolean
        ' A ServerNode returns itself from GetServerNode, so this is also True when this node
        ' itself is selected.
        If TypeOf TheConsole.GetSelectedNode() Is ConsoleTreeNode Then
            If CType(TheConsole.GetSelectedNode(), ConsoleTreeNode).GetServerNode Is Me Then
                Return True
            End If
        End If
        Return False
    End Function

    Public Overrides Sub BackgroundRefresh(ByVal forceRefresh As Boolean)
        ' Nothing is refreshed while disconnected; unlike Refresh, the icon is not updated here.
        If Not Server.IsConnected() Then Exit Sub
        Dim currentnode As Windows.Forms.TreeNode = TheConsole.GetSelectedNode()

        ' Do background refresh on selected node if it belongs to this server
        If TypeOf currentnode Is ServerNode Then Exit Sub
        If TypeOf currentnode Is ConsoleTreeNode Then
            Dim refreshNode As ConsoleTreeNode = CType(currentnode, ConsoleTreeNode)
            ' Only the selected node is refreshed in the background, and only if it belongs to
            ' this server.
            If refreshNode.GetServerNode Is Me Then refreshNode.BackgroundRefresh(forceRefresh)
        End If

    End Sub

    Public Overrides Sub Refresh(ByVal forceRefresh As Boolean)
        Try
            ' Only the icon changes when the connection drops; the child nodes stay until the next
            ' OnConnect rebuilds them.
            If Not Server.IsConnected() Then
                ImageIndex = MainConsoleTree.ImageIndexes.DisconnectedServer
                SelectedImageIndex = MainConsoleTree.ImageIndexes.DisconnectedServer
            End If

            If Not Server.IsConnected() Then Exit Sub


            ' The scheduler's objects are refreshed only when it is not frozen; the child trees
            ' are refreshed either way.
            If Not Server.Scheduler.IsFrozen() Then
                Server.Scheduler.RefreshObjects(0)
            End If

            If Not JobNode Is Nothing Then JobNode.RefreshTree(forceRefresh)

            If Not QueuesNode Is Nothing Then QueuesNode.RefreshTree(forceRefresh)


            If Not FailedJobNode Is Nothing Then FailedJobNode.Refresh(forceRefresh)
            If Not AlertsNode Is Nothing Then AlertsNode.Refresh(forceRefresh)
            ' Do refresh on selected node if it belongs to this server

            Dim currentnode As Windows.Forms.TreeNode = TheConsole.GetSelectedNode()

            ' The same recursion guard as in BackgroundRefresh: a selected ServerNode has already
            ' been refreshed by its own Refresh call.
            If TypeOf currentnode Is ServerNode Then Exit Sub
            If TypeOf currentnode Is ConsoleTreeNode Then
                Dim refreshNode As ConsoleTreeNode = CType(currentnode, ConsoleTreeNode)
                If refreshNode.GetServerNode Is Me Then refreshNode.Refresh(forceRefresh)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Function GetServerNode() As ServerNode
        ' Ends the chain of GetServerNode calls from descendant nodes, which resolve to the server
        ' node they sit under.
        Return Me
    End Function

    ' Removes from the console the panels of the nodes of an earlier connect, but the job list,
    ' which is kept.
    Private Sub RemoveChildPanels(ByVal children As TreeNodeCollection)
        ' Walks the tree depth first, so panels of nested nodes such as the script nodes under
        ' Scripts are removed too.
        For Each child As TreeNode In children
            RemoveChildPanels(child.Nodes)
            Dim pn As PanelNode = TryCast(child, PanelNode)
            If pn IsNot Nothing AndAlso pn.AssociatedPanel IsNot joblist Then TheConsole.RemovePanel(pn.AssociatedPanel)
        Next
    End Sub

    Private Sub Server_ServerConnected() Handles Server.ServerConnected
        ' Invoke blocks this handler until OnConnect has finished on the console's thread.
        TheConsole.Invoke(DoOnConnect)
    End Sub

    Public Overrides Sub AfterExpand()
        MyBase.AfterExpand()
        ' Refreshes the server each time the node is expanded, before the one-time
        ' restricted-agent check.
        Me.Refresh(False)
        If firstExpansion Then
            firstExpansion = False
            If utils.IsRestrictedAgent(Server.Scheduler) Then
                ErrorHandling.ShowMessage("Server """ + Server.DisplayName + """ is configured or licensed to function as a Remote Agent only. You can view jobs on this server but cannot make changes directly. All changes must be made through the Master server.", ADErrorSeverity.Warning, "", TheConsole)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Has no parameters, matching OnConnect, so it can be used with TheConsole.Invoke.
    ''' </summary>
    Delegate Sub OnConnectDelegate()
End Class
