' Lets the user find a job by name and jump to it in the console tree. On construction it walks
' the job list nodes under the server's job node, recursing into child nodes, and gathers every
' job the user may view into a dictionary keyed by lowercased name. Each entry holds one GroupInfo
' per group that contains a job of that name. The names feed the text box's autocomplete. Typing
' in the box or leaving it refills the location list. Choosing a location selects its tree node,
' has that node's job pane select the job, and closes the dialog with OK.
Option Compare Text
Option Strict On
Option Explicit On

Imports RenroTia

Public Class dlgGotoJob

#Region "Private declarations"
    Private theServerNode As ServerNode

    ''' <summary>
    ''' One place where a job appears: the tree node, the shared JobInfo for its name, and the job
    ''' object itself. ToString gives the list text, the group's full name, a backslash, then the
    ''' job name.
    ''' </summary>
    Private Class GroupInfo
        Inherits Object

        Public Name As String = ""
        Public Node As JobListNode
        Public JobInfo As JobInfo
        Public Job As adTempus.Client.IJob

        Public Sub New(ByVal theNode As JobListNode, ByVal parent As JobInfo, ByVal ajob As adTempus.Client.IJob)
            MyBase.New()
            Me.JobInfo = parent
            Node = theNode
            ' The group name is worked out once here, not each time the list is drawn.
            Name = adTempus.UI.utils.FullyQualifiedGroupName(Node.Group)
            Job = ajob
        End Sub

        Public Overrides Function ToString() As String
            Return Name & "\" & JobInfo.Name
        End Function

    End Class

    ''' <summary>
    ''' Holds every location of jobs whose names differ only in case.
    ''' </summary>
    Private Class JobInfo
        Inherits Object

        Public Name As String = ""
        Public Groups As New List(Of GroupInfo)
    End Class

    ''' <summary>
    ''' Keys are lowercased job names, so jobs named "Backup" in two groups share one JobInfo with
    ''' two GroupInfo entries.
    ''' </summary>
    Private Jobs As New Dictionary(Of String, JobInfo)
#End Region

#Region "Constructor"
    Public Sub New(ByVal rootNode As ServerNode)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        theServerNode = rootNode
        Me.Icon = theServerNode.Server.Context.ApplicationIcon

        adTempus.UI.help.SetHelpForControlAndChildren(Me, Me.HelpProvider1)

        ' Add any initialization after the InitializeComponent() call.
        LoadJobs()
    End Sub

#End Region

#Region "Load the list of jobs"
    Private Sub LoadJobs()
        Dim c As New AutoCompleteStringCollection
        Dim ji As JobInfo

        ' The dictionary is filled first, so the autocomplete list gets one entry per distinct
        ' name.
        LoadJobs(Me.theServerNode.JobNode)
        For Each ji In Jobs.Values
            c.Add(ji.Name)
        Next

        jobName.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        jobName.AutoCompleteSource = AutoCompleteSource.CustomSource
        jobName.AutoCompleteCustomSource = c
    End Sub

    Private Function GetJobInfo(ByVal job As adTempus.Client.IJob) As JobInfo
        ' The first job seen under a name sets the casing that JobInfo.Name keeps.
        If Jobs.ContainsKey(job.Name.ToLower) Then
            Return Jobs(job.Name.ToLower)
        End If

        Dim info As New JobInfo
        info.Name = job.Name
        Jobs.Add(job.Name.ToLower, info)

        Return info
    End Function

    Private Sub LoadJobs(ByVal node As JobListNode)
        Dim n As TreeNode, iJob As adTempus.Client.IJob, info As JobInfo

        For Each iJob In CType(node.Group, adTempus.Client.IJobGroup).Jobs
            ' Jobs the user may not view are skipped and never appear in the dialog.
            If iJob.CanPerform(adTempus.Client.SecurityActionsEnum.View) Then
                info = GetJobInfo(iJob)
                info.Groups.Add(New GroupInfo(node, info, iJob))
            End If
        Next

        ' Only child nodes that are JobListNode are searched. Other node types are ignored.
        For Each n In node.Nodes
            If TypeOf n Is JobListNode Then
                LoadJobs(DirectCast(n, JobListNode))
            End If
        Next
    End Sub
#End Region

#Region "Form events"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        JumpToLocation()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        adTempus.UI.help.ShowHelp(HelpProvider1, Me, Nothing)
    End Sub

    Private Sub jobName_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles jobName.KeyUp
        ' Enter moves focus to the list and keeps the current matches. Any other key filters the
        ' list again.
        If e.KeyCode = Keys.Enter Then
            locationList.Select()
        Else
            ShowLocations()
        End If
    End Sub

    Private Sub jobName_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles jobName.Leave
        ShowLocations()
    End Sub

    ''' <summary>
    ''' Show all possible locations that match the selected job name.
    ''' </summary>
    Private Sub ShowLocations()
        Dim info As JobInfo, group As GroupInfo

        locationList.Items.Clear()

        ' Empty text leaves the list empty with nothing selected.
        If jobName.Text.Length = 0 Then
            locationList.SelectedIndex = -1
            Return
        End If

        For Each s As String In Jobs.Keys
            ' Matching is by substring on lowercased text, so typing "back" lists every location
            ' of both "Backup" and "nightly backup".
            If s = jobName.Text.ToLower OrElse s.IndexOf(jobName.Text.ToLower) >= 0 Then
                info = Jobs(s)

                For Each group In info.Groups
                    locationList.Items.Add(group)
                Next
            End If
        Next

        ' The first match is selected so OK works at once.
        If locationList.Items.Count > 0 Then locationList.SelectedIndex = 0
    End Sub

    Private Sub locationList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles locationList.DoubleClick
        JumpToLocation()
    End Sub

    Private Sub locationList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles locationList.SelectedIndexChanged
        ' OK is enabled only while a location is selected.
        OK_Button.Enabled = (locationList.SelectedIndex >= 0)
    End Sub
#End Region

#Region "Jump to the selected location"
    Private Sub JumpToLocation()
        ' A double-click with nothing selected does nothing.
        If locationList.SelectedIndex < 0 Then Return
        Dim group As GroupInfo = DirectCast(locationList.SelectedItem, GroupInfo)

        With TheConsole.consoleTree
            .SelectedNode = group.Node
        End With

        ' The node's panel is cast to consoleJoblistPane and the job to Job, so the pane can
        ' highlight the job in its list.
        CType(CType(locationList.SelectedItem, GroupInfo).Node.AssociatedPanel, consoleJoblistPane).SelectJob(CType(group.Job, adTempus.Client.Job))

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
#End Region

End Class
