' Runs a web console page over an adTempus scheduler session, with a tree of three fixed views
' ("Job Monitor", "Alerts", "Failed Jobs") plus the job group hierarchy, and a panel for whichever
' node is selected. Page_Load must obtain the session into Connection before anything else runs.
' On the first request it reads the refresh interval, builds the tree, and selects the node named
' by the query string. Node clicks, timer ticks and the refresh button all go through
' OnNodeSelected. OnNodeSelected hides every panel, shows the one matching the node's Value, and
' raises NodeSelected.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Client.Collections
Imports RenroTia.adTempus.Shared
Imports Telerik.Web.UI
Imports System.Collections.Generic
Imports System.Configuration

Public Class console
    Inherits System.Web.UI.Page


#Region "Page Life Cycle & Loading"
    ''' <summary>
    ''' Scheduler session for this request, set in Page_Load; ShowGroup and LoadGroups read server
    ''' data through it.
    ''' </summary>
    Private Connection As Scheduler

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim sm As SiteMaster = Me.Master
        sm.BodyElement.Attributes.Add("class", "Console")
        Connection = SessionManagement.GetSession
        ' With no session, the page redirects to login and stops before any tree or panel code can
        ' use the empty Connection.
        If Connection Is Nothing Then
            util.RedirectToLogin()
            Exit Sub
        End If

        Me.Title = Connection.ServerAddress & " - adTempus Console"

        ' Only the first request loads settings and builds the tree. Postback handlers work from
        ' the tree's current selection instead.
        If Not IsPostBack Then
            LoadSettings()
            LoadTree()
        End If
    End Sub

    Private Sub LoadSettings()
        Dim itvString As String = ConfigurationManager.AppSettings.Get("ConsoleRefreshInterval")
        Dim configInterval As Int32 = 0
        ' The setting is in seconds; blank, non-numeric or values under 10 are ignored, leaving
        ' the timer's own interval. Example: "30" gives 30000 ms, "5" is ignored.
        If Not String.IsNullOrEmpty(itvString) AndAlso Int32.TryParse(itvString, configInterval) Then
            If configInterval >= 10 Then
                Me.Timer1.Interval = configInterval * 1000
            End If
        End If
    End Sub
#End Region

#Region "General Methods"

    ''' <summary>
    ''' Node Values come in two forms: fixed keys such as "Alerts", or "OID:" plus a group OID. A
    ''' lost session or no selection leaves every panel hidden. An OID whose class is not JobGroup
    ''' shows nothing, but the event is still raised.
    ''' </summary>
    Private Sub OnNodeSelected()
        HidePanels()
        Dim session As Scheduler = SessionManagement.GetSession
        If session Is Nothing Then
            Exit Sub
        End If
        Me.serverTime.Text = session.ServerTime.DateTime.ToString
        Dim selectedNode As RadTreeNode = Me.RadTreeView1.SelectedNode
        If selectedNode Is Nothing Then
            Exit Sub
        End If

        Dim targetOID As OID = Nothing
        If (selectedNode.Value.StartsWith("OID:")) Then
            ' Substring(4) drops the four-character "OID:" prefix before parsing.
            targetOID = OID.ParseOID(selectedNode.Value.Substring(4))
        End If
        ' Stores the node's full tree path in ViewState so it survives postbacks.
        SelectedNodeName = selectedNode.FullPath

        If targetOID Is Nothing Then
            ' Under Option Compare Text these Case matches ignore letter case.
            Select Case selectedNode.Value
                Case "Alerts"
                    ShowAlerts()
                Case "FailedJobs"
                    ShowFailedJobs()
                Case "JobMonitor"
                    ShowJobMonitor()
            End Select
        Else
            Select Case targetOID.ClassID
                Case ClassID.JobGroup
                    ShowGroup(targetOID)
            End Select

        End If

        ' Raised after the panels are updated; targetOID is Nothing for the fixed views.
        RaiseEvent NodeSelected(Me, selectedNode, targetOID)
    End Sub

    Private Sub ShowAlerts()
        Me.alertsPanel.Visible = True
        Me.alertsPanel.ShowAlerts(SessionManagement.GetSession)
    End Sub

    Private Sub ShowFailedJobs()
        Me.failedJobsPanel.Visible = True
        Me.failedJobsPanel.ShowFailedJobs(SessionManagement.GetSession)
    End Sub
    Private Sub ShowJobMonitor()
        Me.jobMonitorPanel.Visible = True
        Me.jobMonitorPanel.FetchData()
    End Sub

    ''' <summary>
    ''' Every panel is hidden first, so at most one is visible after a selection.
    ''' </summary>
    Private Sub HidePanels()
        Me.joblist1.Visible = False
        Me.alertsPanel.Visible = False
        Me.failedJobsPanel.Visible = False
        Me.jobMonitorPanel.Visible = False
    End Sub

    Private Sub ShowGroup(ByVal groupOID As OID)
        Me.joblist1.Visible = True
        ' The group is fetched from the server on every selection rather than taken from
        ' LoadedGroups.
        Dim grp As JobGroup = Connection.ReadOnlyDataContext.GetJobTree(groupOID, False, False, True)
        If grp Is Nothing Then
            ' A group that cannot be read clears the job list instead of leaving stale jobs shown.
            Me.joblist1.SetJobs(Nothing)
            Exit Sub
        End If

        Me.joblist1.SetJobs(grp.GetJobs(RenroTia.adTempus.Shared.ObjectFetchOptions.PartialObject, False))

    End Sub

#End Region

#Region "Tree Related Items"
    ''' <summary>
    ''' Instance field, so it only prevents a second build within the same request.
    ''' </summary>
    Private treeLoaded As Boolean = False

    Public Property SelectedNodeName As String
        Get
            Return CStr(ViewState("SelectedNodeName"))
        End Get
        Set(value As String)
            ViewState("SelectedNodeName") = value
        End Set
    End Property

    Public Sub LoadTree()
        If treeLoaded Then
            Exit Sub
        End If

        Dim tn As New RadTreeNode
        tn.Text = "Job Monitor"
        tn.Value = "JobMonitor"
        Me.RadTreeView1.Nodes.Add(tn)

        tn = New RadTreeNode
        tn.Text = "Alerts"
        tn.Value = "Alerts"
        Me.RadTreeView1.Nodes.Add(tn)

        tn = New RadTreeNode
        tn.Text = "Failed Jobs"
        tn.Value = "FailedJobs"
        Me.RadTreeView1.Nodes.Add(tn)

        Dim n As RadTreeNode = LoadGroups()
        n.Expanded = True

        ' Selects the node at the path given by the "node" query value, defaulting to the "Jobs"
        ' root.
        SelectNode(util.GetQueryString("node", "Jobs"))


        treeLoaded = True
    End Sub

    Private Function AddTreeNode(ByVal name As String, ByVal value As String, ByVal url As String) As RadTreeNode
        Dim tn As New RadTreeNode
        tn.Text = name
        tn.Value = value
        Return tn
    End Function

    Private Function LoadGroups() As RadTreeNode
        Dim rootGroup As JobGroup = Connection.ReadOnlyDataContext.GetJobTree(WellKnownOIDs.RootGroup, True, True, False)
        Return AddNodeForGroup(Nothing, rootGroup)
    End Function

    ''' <summary>
    ''' Builds the subtree depth-first. The root is always labelled "Jobs", whatever its name. A
    ''' child the user may not view is skipped together with all its descendants.
    ''' </summary>
    Private Function AddNodeForGroup(ByVal parentNode As RadTreeNode, ByVal group As JobGroup) As RadTreeNode
        Dim tn As New RadTreeNode
        If group.IsRootGroup OrElse parentNode Is Nothing Then
            tn.Text = "Jobs"
            Me.RadTreeView1.Nodes.Add(tn)
        Else
            tn.Text = group.Name
            parentNode.Nodes.Add(tn)
        End If
        tn.Value = "OID:" & group.OID.ToString

        Dim children As JobGroupCollection = group.GetGroups(RenroTia.adTempus.Shared.ObjectFetchOptions.PartialObject, False)
        For Each child As JobGroup In children
            If child.CanPerform(SecurityPermission.ViewObject) Then
                AddNodeForGroup(tn, child)
            End If
        Next

        ' Each group is recorded after its children. Dictionary.Add rejects a repeated OID, so
        ' each group may appear only once in the tree.
        LoadedGroups.Add(group.OID, group)
        Return tn
    End Function

    ''' <summary>
    ''' Filled only by AddNodeForGroup during LoadTree, which runs on the first request, so on a
    ''' postback it is empty.
    ''' </summary>
    Private m_Groups As New Dictionary(Of OID, JobGroup)
    Public ReadOnly Property LoadedGroups As Dictionary(Of OID, JobGroup)
        Get
            Return m_Groups
        End Get
    End Property

    Private Function SelectNode(ByVal nodePath As String) As Boolean
        If String.IsNullOrEmpty(nodePath) Then
            Return False
        End If

        ' Both '/' and '\' separate levels: "Jobs/Sub" becomes "Jobs" then "Sub". A trailing
        ' separator leaves an empty last part that matches no node.
        Dim items As New Queue(Of String)(nodePath.Split("\/".ToCharArray))
        Dim node As RadTreeNode = FindNode(Nothing, items)
        If node Is Nothing Then
            Return False
        End If

        node.Selected = True
        node.Expanded = True
        ' Parents are expanded so the selected node is visible; OnNodeSelected then shows its
        ' panel.
        node.ExpandParentNodes()

        OnNodeSelected()
        Return True
    End Function

    ''' <summary>
    ''' Consumes one queued name per level and follows the first child whose Text matches,
    ''' case-insensitively under Option Compare Text. There is no backtracking, so with duplicate
    ''' sibling names only the first is searched. An empty queue returns the node reached.
    ''' </summary>
    Private Function FindNode(ByVal parent As RadTreeNode, ByVal nameParts As Queue(Of String)) As RadTreeNode
        If nameParts.Count = 0 Then
            Return parent
        End If

        Dim currentName As String = nameParts.Dequeue
        If parent Is Nothing Then
            For Each oNode As RadTreeNode In Me.RadTreeView1.Nodes
                If oNode.Text = currentName Then
                    Return FindNode(oNode, nameParts)
                End If

            Next
        Else
            For Each oNode As RadTreeNode In parent.Nodes
                If oNode.Text = currentName Then
                    Return FindNode(oNode, nameParts)
                End If

            Next
        End If
        Return Nothing
    End Function
#End Region

#Region "Public Methods & Events"

    Public Delegate Sub NodeSelectedEventHandler(ByVal sender As Object, ByVal node As RadTreeNode, ByVal targetOID As OID)
    Public Event NodeSelected As NodeSelectedEventHandler

    Public Function GetGroup(ByVal oidString As String) As JobGroup
        ' An unparseable string yields Nothing before any lookup.
        Dim parsedOID As OID = OID.ParseOID(oidString)
        If parsedOID Is Nothing Then
            Return Nothing
        Else
            Return GetGroup(parsedOID)
        End If
    End Function

    Public Function GetGroup(ByVal groupOID As OID) As JobGroup
        Dim g As JobGroup = Nothing
        ' Only groups placed in LoadedGroups by the tree build are found.
        If LoadedGroups.TryGetValue(groupOID, g) Then
            Return g
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Page element events"

    Private Sub RadTreeView1_NodeClick(sender As Object, e As RadTreeNodeEventArgs) Handles RadTreeView1.NodeClick
        ' Click, timer tick and refresh all re-render the current selection with fresh server
        ' data.
        OnNodeSelected()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        OnNodeSelected()
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        OnNodeSelected()
    End Sub

#End Region

End Class
