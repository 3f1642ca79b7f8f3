' Shows the scheduler's job groups as a Telerik tree and reports which group the user picks.
' LoadTree reads the whole group tree from the session's scheduler connection, then
' AddNodeForGroup adds one node per readable group by recursing down from a top node labelled
' "Jobs". Each group is also stored by OID in LoadedGroups so GetGroup can return it later. After
' building, the node named by the "node" query-string path is selected, and a click raises
' NodeSelected with the OID parsed from the node's value.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

Public Class NavigationTree
    Inherits System.Web.UI.UserControl

    Private connection As Scheduler

    Public Sub New()
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            LoadTree()
        End If
    End Sub

    Private treeLoaded As Boolean
    Public Sub LoadTree()
        ' LoadTree is public, so this guard stops a second call from adding duplicate nodes and
        ' from hitting a duplicate key in LoadedGroups.
        If treeLoaded = True Then Exit Sub
        connection = SessionManagement.GetSession
        ' With no session the tree stays empty and treeLoaded stays False, so a later call can try
        ' again.
        If connection Is Nothing Then Exit Sub

        Dim tnRoot As RadTreeNode = LoadGroups()
        tnRoot.Expanded = True

        ' Selection must come after the nodes are built, because FindNode only walks nodes that
        ' already exist.
        SelectNode(util.GetQueryString("node", ""))

        treeLoaded = True
    End Sub

    Private Function AddTreeNode(ByVal name As String, ByVal value As String, ByVal url As String) As RadTreeNode
        Dim tn As New RadTreeNode

        tn.Text = name
        tn.Value = value
        If UseNavigateUrl = True Then
            tn.NavigateUrl = url
        End If

        Return tn
    End Function

    Private Function LoadGroups() As RadTreeNode
        Dim g As JobGroup = connection.ReadOnlyDataContext.GetJobTree(WellKnownOIDs.RootGroup, True, True, False)

        Return AddNodeForGroup(Nothing, g)
    End Function

    Private Function AddNodeForGroup(ByVal parentNode As RadTreeNode, ByVal group As JobGroup) As RadTreeNode
        Dim tn As New RadTreeNode
        ' The top group is labelled "Jobs", so every node path begins with "Jobs".
        If group.IsRootGroup OrElse parentNode Is Nothing Then
            tn.Text = "Jobs"
            RadTreeView1.Nodes.Add(tn)
        Else
            tn.Text = group.Name
            parentNode.Nodes.Add(tn)
        End If

        If UseNavigateUrl = True Then
            ' The URL carries the node's FullPath, which SelectNode splits back into names on a
            ' later request.
            tn.NavigateUrl = util.BuildPageURL("jobs.aspx", New KeyValuePair(Of String, String)("node", tn.FullPath))
        End If
        tn.Value = "OID:" & group.OID.ToString

        Dim groups As Collections.JobGroupCollection = group.GetGroups(ObjectFetchOptions.FullObject, False)

        With groups
            For Each g In groups
                ' A group the user cannot read is skipped along with its whole subtree.
                If g.CanPerform(SecurityPermission.Read) = True Then
                    AddNodeForGroup(tn, g)
                End If
            Next
        End With

        ' Added after its children, so LoadedGroups holds exactly the groups that got a node.
        LoadedGroups.Add(group.OID, group)

        Return tn
    End Function

    Private m_Groups As New Dictionary(Of OID, JobGroup)
    Public ReadOnly Property LoadedGroups() As Dictionary(Of OID, JobGroup)
        Get
            Return m_Groups
        End Get
    End Property

    Private Function SelectNode(ByVal nodePath As String) As Boolean
        If String.IsNullOrEmpty(nodePath) Then Return False

        ' For example, "Jobs/Daily/Reports" becomes the queue Jobs, Daily, Reports, which is
        ' matched one level at a time from the top.
        Dim nodeParts As New Queue(Of String)(nodePath.Split("\"c, "/"c))
        Dim node As RadTreeNode = FindNode(Nothing, nodeParts)
        If node Is Nothing Then Return False

        node.Selected = True
        node.Expanded = True
        node.ExpandParentNodes()

        m_SelectedNode = node
        Return True
    End Function

    Private m_SelectedNode As RadTreeNode
    Public ReadOnly Property SelectedNode() As RadTreeNode
        Get
            Return m_SelectedNode
        End Get
    End Property

    ''' <summary>
    ''' Dequeues one name per level and follows the first child whose Text matches,
    ''' case-insensitively because of Option Compare Text. Returns the last matched node once the
    ''' queue is empty, or Nothing on any miss.
    ''' </summary>
    Private Function FindNode(ByVal parent As RadTreeNode, ByVal nameParts As Queue(Of String)) As RadTreeNode
        If nameParts.Count = 0 Then
            Return parent
        End If

        Dim nodeName As String = nameParts.Dequeue

        If parent Is Nothing Then
            For Each n As RadTreeNode In RadTreeView1.Nodes
                If n.Text = nodeName Then
                    Return FindNode(n, nameParts)
                End If
            Next
        Else
            For Each n As RadTreeNode In parent.Nodes
                If n.Text = nodeName Then
                    Return FindNode(n, nameParts)
                End If
            Next
        End If

        Return Nothing
    End Function

    Public Event NodeSelected(ByVal sender As Object, ByVal node As RadTreeNode, ByVal targetOID As OID)

    Private Sub RadTreeView1_NodeClick(ByVal sender As Object, ByVal e As Telerik.Web.UI.RadTreeNodeEventArgs) Handles RadTreeView1.NodeClick
        If e.Node.Value.StartsWith("OID:") = True Then
            Try
                ' Substring(4) removes the four-character "OID:" prefix set in AddNodeForGroup.
                Dim targetOID As OID = OID.ParseOID(e.Node.Value.Substring(4))

                RaiseEvent NodeSelected(Me, e.Node, targetOID)
            Catch ex As Exception
                'probably not an OID and can be ignored
            End Try
        Else
            ' Nodes without an OID value still raise the event, with Nothing as the OID.
            RaiseEvent NodeSelected(Me, e.Node, Nothing)
        End If
    End Sub

    Public Function GetGroup(ByVal oidString As String) As JobGroup
        Dim groupOID As OID = OID.ParseOID(oidString)
        If groupOID Is Nothing Then Return Nothing

        Return GetGroup(groupOID)
    End Function

    Public Function GetGroup(ByVal groupOID As OID) As JobGroup
        Dim g As JobGroup = Nothing
        ' Only groups loaded by LoadTree on this instance can be found. On a postback Page_Load
        ' does not rebuild the tree, so this is empty unless LoadTree is called.
        If LoadedGroups.TryGetValue(groupOID, g) = True Then
            Return g
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' This is read while nodes are built, so it must be set before LoadTree runs.
    ''' </summary>
    Public Property UseNavigateUrl() As Boolean = False
End Class
