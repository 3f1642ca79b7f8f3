' Represents one job queue as a tree node that feeds the queue's jobs to the job list pane. Its
' icon reflects the state of the queue's jobs, found by shared status scans that QueuesNode also
' uses for its summary icon. The label is the queue name, and SetText appends a held suffix while
' the queue is disabled. Refresh and RefreshTree both recompute the label and icon, and Refresh
' also refreshes the panel.
Option Compare Text

Imports RenroTia
Imports RenroTia.adTempus.Client

Public Class QueueNode
    Inherits JobListPanelNode

    Public Queue As adTempus.Client.JobQueue

    Public Sub New( _
        ByVal parent As ConsoleTreeNode, _
        ByVal _panel As consoleJoblistPane, _
        ByVal theQueue As adTempus.Client.JobQueue)

        MyBase.New(parent, _panel)
        Me.Queue = theQueue
        ' The held suffix is not applied here; it first appears when SetText runs through Refresh
        ' or RefreshTree.
        Text = theQueue.Name
        Me.HelpKeyword = ">Nodes/Queues"
        Me.ContextMenu = TheConsole.cmQueueNode
        SetImage()

    End Sub

    ''' <summary>
    ''' Returns True at the first job whose status has errors, and False for an empty queue. Any
    ''' exception during the scan is swallowed and also gives False. The warning and active-instance
    ''' scans below follow the same pattern.
    ''' </summary>
    Friend Shared Function QueueHasErrors(ByVal queue As adTempus.Client.JobQueue) As Boolean
        Try
            For Each job As adTempus.Client.Job In queue.Jobs
                Dim status As adTempus.Client.JobStatus = job.GetStatus(False)
                If status.ErrorCount > 0 Then Return True
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    Friend Shared Function QueueHasWarnings(ByVal queue As adTempus.Client.JobQueue) As Boolean
        Try
            For Each job As adTempus.Client.Job In queue.Jobs
                Dim status As adTempus.Client.JobStatus = job.GetStatus(False)
                If status.WarningCount > 0 Then Return True
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    Friend Shared Function QueueHasActiveInstances(ByVal queue As adTempus.Client.JobQueue) As Boolean
        Try
            For Each job As adTempus.Client.Job In queue.Jobs
                Dim status As adTempus.Client.JobStatus = job.GetStatus(False)
                If status.ActiveInstances > 0 Then Return True
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Uses the same precedence as group nodes (errors, then warnings, then active, then plain),
    ''' but sets all five indices in every case.
    ''' </summary>
    Private Sub SetImage()

        If QueueHasErrors(Me.Queue) Then
            Me.ExpandedImageIndex = 26
            Me.CollapsedImageIndex = 26
            Me.ImageIndex = 26
            Me.SelectedImageIndex = 24
            Me.ExpandedSelectedImageIndex = 24
        ElseIf QueueHasWarnings(Me.Queue) Then
            Me.ExpandedImageIndex = 25
            Me.CollapsedImageIndex = 25
            Me.ImageIndex = 25
            Me.SelectedImageIndex = 23
            Me.ExpandedSelectedImageIndex = 23
        ElseIf QueueHasActiveInstances(Me.Queue) Then
            Me.ExpandedImageIndex = 28
            Me.CollapsedImageIndex = 28
            Me.ImageIndex = 28
            Me.SelectedImageIndex = 27
            Me.ExpandedSelectedImageIndex = 27
        Else
            Me.ExpandedImageIndex = 2
            Me.CollapsedImageIndex = 2
            Me.ImageIndex = 2
            Me.SelectedImageIndex = 3
            Me.ExpandedSelectedImageIndex = 3
        End If

    End Sub

    ''' <summary>
    ''' Example: a disabled queue named "Nightly" becomes "Nightly (Held)".
    ''' </summary>
    Private Sub SetText()
        Dim newText As String = Me.Queue.Name
        If Not Me.Queue.Enabled Then
            newText = newText + " (Held)"
        End If
        If Text <> newText Then
            Text = newText
        End If
    End Sub

    Public Sub RefreshTree()
        SetText()
        SetImage()
    End Sub

    Public Overrides Sub Refresh(ByVal forceRefresh As Boolean)
        MyBase.Refresh(forceRefresh)
        Me.SetText()
        Me.SetImage()
    End Sub

    Public Overrides Function GetQueue() As adTempus.Client.JobQueue
        Return Me.Queue
    End Function

    Public Overrides Function GetJobs( _
        ByVal forceRefresh As Boolean, _
        ByVal waitTime As Integer _
        ) As adTempus.Client.IADTObjectCollection

        Return Me.Queue.Jobs
    End Function

End Class
