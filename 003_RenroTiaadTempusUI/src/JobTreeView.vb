' Shows a scheduler's job groups and jobs as a tree and keeps that tree in step with the server on
' each reload. A GroupNode loads its children from an IJobGroup. Later loads match existing child
' nodes by OID: it updates them, adds new ones and removes any that are gone. The outer control
' holds the single root node, null until Load, and sends its counting, selection and lookup calls
' down the tree. AfterCheck pushes a group's check state to all its descendants and uses a flag to
' block the check events those changes raise again.
Option Compare Text
Option Strict On
Option Explicit On
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client

Public Class JobTreeView

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Sorted = False
    End Sub

    ''' <summary>
    ''' A tree node for one job group. Its child group nodes and job nodes are built recursively in
    ''' Load, and its query methods walk the whole subtree below it depth-first.
    ''' </summary>
    Public Class GroupNode
        Inherits TreeNode

        Public Sub New(ByVal name As String, ByVal connection As UIShared.ClientContext, ByVal requiredPermission As SecurityActionsEnum, ByVal tree As JobTreeView)
            MyBase.New()
            Me.Text = name
            Me.isRoot = True
            Me.ImageIndex = 1
            Me.SelectedImageIndex = 1
            Me.TheTree = tree
            ' A root node keeps the name passed in, because isRoot is already True when Load runs,
            ' so Load does not overwrite Text.
            Load(connection, requiredPermission)
        End Sub

        Public Sub Load(ByVal connection As UIShared.ClientContext, ByVal requiredPermission As SecurityActionsEnum)
            ' Asks the scheduler for a fixed object identifier and casts the result to JobGroup,
            ' so this overload always reloads from the same top-level group.
            Load(CType(CType(CType(connection.Scheduler, IScheduler).GetObject("{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}"), JobGroup), IJobGroup), requiredPermission)
        End Sub

        Public Sub Load(ByVal theGroup As IJobGroup, ByVal requiredPermission As SecurityActionsEnum)
            _group = theGroup
            If Not isRoot Then
                Me.Text = theGroup.GetDescription()
            End If
            ' Without View permission the method returns after storing the group, and the existing
            ' child nodes stay as they were. It neither clears them nor refreshes them.
            If Not theGroup.CanPerform(SecurityActionsEnum.View) Then Return
            ' Groups are loaded before jobs, so on a first load the child group nodes come ahead
            ' of the job nodes.
            Me.LoadGroups(theGroup.Groups, requiredPermission)
            Me.LoadJobs(theGroup.Jobs, requiredPermission)
        End Sub

        Public Sub New(ByVal theGroup As IJobGroup, ByVal requiredPermission As SecurityActionsEnum, ByVal tree As JobTreeView)
            MyBase.New()
            Me.isRoot = False
            Me.ImageIndex = 1
            Me.SelectedImageIndex = 1
            Me.TheTree = tree
            Load(theGroup, requiredPermission)
        End Sub

        ''' <summary>
        ''' Decides whether Load replaces Text with the group's description. Only the constructor
        ''' that takes a name sets it to True.
        ''' </summary>
        Private isRoot As Boolean = False

        ''' <summary>
        ''' The owning control. Child nodes need it so LoadJobs can consult the control's exclusion
        ''' list.
        ''' </summary>
        Private TheTree As JobTreeView

        Private Sub LoadGroups(ByVal groups As IADTObjectCollection, ByVal requiredPermission As SecurityActionsEnum)
            ' existingGroups maps OID to the current child node. remainingGroups records every OID
            ' the server still returns, so the final loop can drop nodes whose groups have
            ' disappeared.
            Dim existingGroups As Hashtable = New Hashtable()
            Dim remainingGroups As Hashtable = New Hashtable()
            Dim node As TreeNode
            For Each node In Me.Nodes
                If TypeOf node Is GroupNode Then
                    Dim gNode As GroupNode = CType(node, GroupNode)
                    existingGroups.Add(gNode.Group.OID, node)
                End If
            Next
            ' Child groups are filtered by View permission only, not by requiredPermission. A
            ' group can therefore show up even when none of its jobs pass the filter.
            For Each thisGroup As IADTObject In utils.SortObjectCollection(groups, New utils.GroupSorter)
                If thisGroup.CanPerform(SecurityActionsEnum.View) Then
                    Dim newGroup As IJobGroup = CType(thisGroup, IJobGroup)
                    remainingGroups.Add(newGroup.OID, newGroup)
                    If existingGroups.ContainsKey(newGroup.OID) Then
                        Dim updateGroup As GroupNode = CType(existingGroups.Item(newGroup.OID), GroupNode)
                        updateGroup.Load(newGroup, requiredPermission)
                    Else
                        ' A new group goes to the end of Nodes while matched groups keep their
                        ' positions, so the sorted order is only certain on the first load.
                        Me.Nodes.Add(New GroupNode(CType(thisGroup, IJobGroup), requiredPermission, Me.TheTree))
                    End If
                End If
            Next
            ' This removes nodes after the loop over existingGroups has finished, so Me.Nodes is
            ' never changed while it is being enumerated.
            For Each removeGroup As DictionaryEntry In existingGroups
                If Not remainingGroups.ContainsKey(removeGroup.Key) Then
                    Me.Nodes.Remove(CType(removeGroup.Value, TreeNode))
                End If
            Next
        End Sub

        Private Sub LoadJobs(ByVal jobs As IADTObjectCollection, ByVal requiredPermission As SecurityActionsEnum)
            Dim existingJobs As Hashtable = New Hashtable()
            Dim remainingJobs As Hashtable = New Hashtable()
            Dim node As TreeNode
            For Each node In Me.Nodes
                If TypeOf node Is JobNode Then
                    Dim jNode As JobNode = CType(node, JobNode)
                    existingJobs.Add(jNode.Job.OID, node)
                End If
            Next
            For Each thisJob As IADTObject In utils.SortObjectCollection(jobs, New utils.JobSorter)
                ' A job is shown only if it is not in the control's ExcludedJobs list and the user
                ' holds requiredPermission on it.
                If Not TheTree.JobExcluded(thisJob.OID) AndAlso thisJob.CanPerform(requiredPermission) Then
                    Dim newJob As IJob = CType(thisJob, IJob)
                    remainingJobs.Add(newJob.OID, newJob)
                    If existingJobs.ContainsKey(newJob.OID) Then
                        Dim updateJob As JobNode = CType(existingJobs.Item(newJob.OID), JobNode)
                        Dim wasSelected As Boolean = updateJob.IsSelected
                        ' A matched job is replaced by a fresh JobNode rather than updated in
                        ' place. The fresh node carries over the old node's check state and,
                        ' through wasSelected, its selection.
                        Dim newNode As JobNode = New JobNode(newJob)
                        newNode.Checked = updateJob.Checked
                        ' The insert happens before the remove so the index stays valid. If the
                        ' old node is at index 3, the new one goes in at 3 and pushes the old one
                        ' to 4, then removing the old one leaves the new node at 3.
                        Me.Nodes.Insert(updateJob.Index, newNode)
                        Me.Nodes.Remove(updateJob)
                        If wasSelected AndAlso newNode.TreeView IsNot Nothing Then newNode.TreeView.SelectedNode = newNode
                    Else
                        Me.Nodes.Add(New JobNode(CType(thisJob, IJob)))
                    End If
                End If
            Next
            For Each removeJob As DictionaryEntry In existingJobs
                If Not remainingJobs.ContainsKey(removeJob.Key) Then
                    Me.Nodes.Remove(CType(removeJob.Value, TreeNode))
                End If
            Next
        End Sub

        Private _group As IJobGroup
        Public ReadOnly Property Group() As IJobGroup
            Get
                Return _group
            End Get
        End Property

        ''' <summary>
        ''' Sets this node's check state and every descendant's. Each assignment raises AfterCheck,
        ''' which the control ignores while inCheckChange is set.
        ''' </summary>
        Public Sub SetCheck(ByVal newValue As Boolean)
            Me.Checked = newValue
            For Each node As TreeNode In Me.Nodes
                If TypeOf node Is GroupNode Then
                    CType(node, GroupNode).SetCheck(newValue)
                Else
                    node.Checked = newValue
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns True on the first checked job anywhere below this node. The check state of group
        ''' nodes is ignored.
        ''' </summary>
        Public Function HasSelections() As Boolean
            For Each node As TreeNode In Me.Nodes
                If TypeOf node Is GroupNode Then
                    If CType(node, GroupNode).HasSelections Then
                        Return True
                    End If
                Else
                    If TypeOf node Is JobNode AndAlso node.Checked Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        Public Sub GetAllJobs(ByVal results As ObjectCollection)
            For Each node As TreeNode In Me.Nodes
                If TypeOf node Is GroupNode Then
                    CType(node, GroupNode).GetAllJobs(results)
                Else
                    If TypeOf node Is JobNode Then
                        results.Add(CType(node, JobNode).Job)
                    End If
                End If
            Next
        End Sub

        Public Sub GetSelectedJobs(ByVal results As ObjectCollection)
            For Each node As TreeNode In Me.Nodes
                If TypeOf node Is GroupNode Then
                    CType(node, GroupNode).GetSelectedJobs(results)
                Else
                    If TypeOf node Is JobNode AndAlso node.Checked Then
                        results.Add(CType(node, JobNode).Job)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Counts job nodes in the whole subtree, which means only jobs that passed the permission
        ''' and exclusion filters.
        ''' </summary>
        Public Function JobCount() As Int32
            Dim retVal As Int32 = 0
            Dim node As TreeNode
            For Each node In Me.Nodes
                If TypeOf node Is GroupNode Then
                    retVal += CType(node, GroupNode).JobCount()
                Else
                    If TypeOf node Is JobNode Then
                        retVal += 1
                    End If
                End If
            Next
            Return retVal
        End Function

        ''' <summary>
        ''' Counts descendant groups but not this node. Two children, one of which has a child of
        ''' its own, give (1+1)+(1+0)=3.
        ''' </summary>
        Public Function GroupCount() As Int32
            Dim retVal As Int32 = 0
            Dim node As TreeNode
            For Each node In Me.Nodes
                If TypeOf node Is GroupNode Then
                    retVal += 1 + CType(node, GroupNode).GroupCount()
                End If
            Next
            Return retVal
        End Function

        ''' <summary>
        ''' Returns True when the subtree has no job nodes at all, because nothing fails the test.
        ''' </summary>
        Public Function AllJobsSelected() As Boolean
            For Each node As TreeNode In Me.Nodes
                If TypeOf node Is GroupNode Then
                    If Not CType(node, GroupNode).AllJobsSelected() Then
                        Return False
                    End If
                Else
                    If TypeOf node Is JobNode AndAlso Not node.Checked Then
                        Return False
                    End If
                End If
            Next
            Return True
        End Function

        Public Function SelectJob(ByVal job As IJob, ByVal selected As Boolean) As Boolean
            Return SelectJob(job.OID, selected)
        End Function

        ''' <summary>
        ''' Searches depth-first and stops at the first job node whose OID matches. With Option
        ''' Compare Text the OID comparison is case-insensitive.
        ''' </summary>
        Public Function SelectJob(ByVal jobOID As String, ByVal selected As Boolean) As Boolean
            Dim nde As TreeNode
            For Each nde In Me.Nodes
                If TypeOf nde Is GroupNode Then
                    If CType(nde, GroupNode).SelectJob(jobOID, selected) Then Return True
                Else
                    If TypeOf nde Is JobNode AndAlso CType(nde, JobNode).Job.OID = jobOID Then
                        ' Checks the node only when the tree shows check boxes. This needs the
                        ' node to be attached to a TreeView.
                        If Me.TreeView.CheckBoxes Then nde.Checked = selected
                        If selected Then
                            If TypeOf nde.Parent Is GroupNode Then
                                ' Expands every ancestor group so the selected job is visible.
                                CType(nde.Parent, GroupNode).ExpandToRoot()
                            End If
                            nde.TreeView.SelectedNode = nde
                        End If
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Walks up the Parent chain through GroupNode ancestors and expands each one. It stops at
        ''' the first parent that is not a GroupNode.
        ''' </summary>
        Public Sub ExpandToRoot()
            Me.Expand()
            If Not Parent Is Nothing AndAlso TypeOf Parent Is GroupNode Then
                CType(Me.Parent, GroupNode).ExpandToRoot()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A tree node for a single job. Its Text is copied from the job name when it is built and
    ''' changes only through Refresh.
    ''' </summary>
    Public Class JobNode
        Inherits TreeNode

        Public Sub New(ByVal theJob As IJob)
            MyBase.New()
            _job = theJob
            Me.Text = Me.Job.Name
        End Sub

        Private _job As IJob
        Public ReadOnly Property Job() As IJob
            Get
                Return _job
            End Get
        End Property

        Public Sub Refresh()
            Me.Text = Me.Job.Name
        End Sub
    End Class

    ''' <summary>
    ''' The root group node. It is Nothing until the first Load and again after Clear, and every
    ''' public query checks for that before delegating to it.
    ''' </summary>
    Private JobsByGroupNode As GroupNode
    ''' <summary>
    ''' Reentrancy guard: SetCheck changes child check states, and each change raises AfterCheck
    ''' again.
    ''' </summary>
    Private inCheckChange As Boolean = False

    ''' <summary>
    ''' Any exception during the cascade is swallowed, and Finally always clears the guard so later
    ''' check events are handled.
    ''' </summary>
    Private Sub JobTreeView_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles Me.AfterCheck
        If inCheckChange Then Return
        Try
            inCheckChange = True
            If TypeOf e.Node Is GroupNode Then
                CType(e.Node, GroupNode).SetCheck(e.Node.Checked)
            End If
        Catch ex As Exception
            ' Do nothing
        Finally
            inCheckChange = False
        End Try
    End Sub

    ''' <summary>
    ''' Holds job OIDs to hide. It takes effect at the next Load, and List.Contains compares the
    ''' strings case-sensitively.
    ''' </summary>
    Private m_ExcludedJobs As List(Of String) = New List(Of String)
    Public Property ExcludedJobs() As List(Of String)
        Get
            Return m_ExcludedJobs
        End Get
        Set(ByVal Value As List(Of String))
            m_ExcludedJobs = Value
        End Set
    End Property

    Private Function JobExcluded(ByVal oid As String) As Boolean
        ' ExcludedJobs may be set to Nothing, which means no job is excluded.
        If m_ExcludedJobs Is Nothing Then Return False
        Return m_ExcludedJobs.Contains(oid)
    End Function

    ''' <summary>
    ''' Dropping the root reference makes the next Load build a new root node instead of reconciling
    ''' the old one.
    ''' </summary>
    Public Sub Clear()
        JobsByGroupNode = Nothing
        Me.Nodes.Clear()
    End Sub

    Public Sub Load(ByVal connection As UIShared.ClientContext, ByVal requiredPermission As SecurityActionsEnum)
        ' Sorting is turned off so the order from the utils sorters is kept.
        Me.Sorted = False
        ' The first Load creates and adds the root node. Later loads reconcile the existing tree,
        ' which keeps user check states and expanded nodes.
        If Me.JobsByGroupNode Is Nothing Then
            Me.JobsByGroupNode = New GroupNode("Jobs", connection, requiredPermission, Me)
            Me.Nodes.Add(JobsByGroupNode)
        Else
            Me.JobsByGroupNode.Load(connection, requiredPermission)
        End If
        Me.JobsByGroupNode.Expand()
    End Sub

    ''' <summary>
    ''' Sets only the top-level nodes directly. Because the root is a GroupNode, AfterCheck then
    ''' passes the value down to every job.
    ''' </summary>
    Public Sub SelectAllNodes(ByVal bValue As Boolean)
        Dim node As TreeNode
        For Each node In Nodes
            node.Checked = bValue
        Next node
    End Sub

    Public Function GetAllJobs() As ObjectCollection
        Dim retVal As ObjectCollection = New ObjectCollection()
        If JobsByGroupNode Is Nothing Then
            Return retVal
        End If
        JobsByGroupNode.GetAllJobs(retVal)
        Return retVal
    End Function

    Public Function GetSelectedJobs() As ObjectCollection
        Dim retVal As ObjectCollection = New ObjectCollection()
        If JobsByGroupNode Is Nothing Then
            Return retVal
        End If
        ' In check-box mode the selection is every checked job. Otherwise it is the single
        ' selected node, and only if that node is a job.
        If Me.CheckBoxes Then
            JobsByGroupNode.GetSelectedJobs(retVal)
        Else
            If TypeOf Me.SelectedNode Is JobNode Then
                retVal.Add(CType(Me.SelectedNode, JobNode).Job)
            End If
        End If
        Return retVal
    End Function

    Public Function HasSelections() As Boolean
        If Not JobsByGroupNode Is Nothing Then
            Return JobsByGroupNode.HasSelections()
        End If
        Return False
    End Function

    Public Function JobCount() As Int32
        If Not JobsByGroupNode Is Nothing Then
            Return JobsByGroupNode.JobCount()
        End If
        Return 0
    End Function

    Public Function GroupCount() As Int32
        If Not JobsByGroupNode Is Nothing Then
            Return JobsByGroupNode.GroupCount()
        End If
        Return 0
    End Function

    Public Function SelectJob(ByVal job As IJob, ByVal selected As Boolean) As Boolean
        If Not JobsByGroupNode Is Nothing Then
            Return JobsByGroupNode.SelectJob(job, selected)
        End If
        Return False
    End Function

    Public Function AllJobsSelected() As Boolean
        If Not JobsByGroupNode Is Nothing Then
            Return JobsByGroupNode.AllJobsSelected()
        End If
        ' Returns False when nothing is loaded, unlike GroupNode.AllJobsSelected, which returns
        ' True for an empty subtree.
        Return False
    End Function

    Public Property SelectedJob() As IJob
        Get
            ' This property is only meaningful for single selection, so it throws when check boxes
            ' are in use.
            If Me.CheckBoxes Then
                Throw New InvalidOperationException("This operation is invalid for a TreeView that uses check boxes")
            End If
            ' Selecting a group node also returns Nothing, because only a JobNode maps to a job.
            If SelectedNode Is Nothing Then Return Nothing
            If TypeOf Me.SelectedNode Is JobNode Then
                Return CType(Me.SelectedNode, JobNode).Job
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As IJob)
            If Me.CheckBoxes Then
                Throw New InvalidOperationException("This operation is invalid for a TreeView that uses check boxes")
            End If
            If Value Is Nothing Then
                Me.SelectedNode = Nothing
            Else
                JobsByGroupNode.SelectJob(Value, True)
            End If
        End Set
    End Property

    Public Property SelectedJobOID() As String
        Get
            ' The getter goes through SelectedJob, so it throws in check-box mode, while the
            ' setter just returns. The getter returns an empty string when there is no selection.
            Dim retVal As IJob = SelectedJob()
            If retVal Is Nothing Then
                Return ""
            Else
                Return retVal.OID
            End If
        End Get
        Set(ByVal Value As String)
            If Me.CheckBoxes Then Return
            ' Nothing or an empty string clears the selection. Any other value is looked up by
            ' OID, and the selection is left alone if no job matches.
            If Value Is Nothing OrElse Value.Length = 0 Then
                Me.SelectedNode = Nothing
            Else
                JobsByGroupNode.SelectJob(Value, True)
            End If
        End Set
    End Property
End Class
