' Represents the container node that lists every queue the user may view, with one QueueNode child
' each, kept in label order. RefreshTree fetches the queue list from the server and drops children
' whose queue is gone or no longer viewable. It then refreshes the remaining children, adds nodes
' for new queues, and sets this node's icon from the most severe state found across all queues.
Option Compare Text

Imports RenroTia

Public Class QueuesNode
    Inherits PanelNode

    Public Sub New(ByVal _joblist As consoleJoblistPane, _
            ByVal parent As ConsoleTreeNode, _
            ByVal name As String, _
            ByVal panel As ConsolePanel, _
            Optional ByVal _HelpKeyword As String = "", _
            Optional ByVal _ContextMenu As ContextMenu = Nothing)

        MyBase.New(parent, name, panel, _HelpKeyword, _ContextMenu)
        ' Must be stored before RefreshTree runs, because every QueueNode created there receives
        ' this pane.
        Me.joblist = _joblist
        RefreshTree(True)
    End Sub

    Public Sub RefreshTree(ByVal forceRefresh As Boolean)
        Dim errorsFound As Boolean = False
        Dim warningsFound As Boolean = False
        Dim activeFound As Boolean = False
        Dim children As adTempus.Client.IADTObjects = GetServerNode.Server.GetObjectsForClass(adTempus.Client.ClassIDEnum.ADTClassQueue, forceRefresh, adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW)
        If children Is Nothing Then Return
        Dim existing As adTempus.UI.ObjectSet = New adTempus.UI.ObjectSet()
        Dim i As Integer
        ' Walks backwards so that Remove does not shift the indices still to be visited.
        For i = Nodes.Count - 1 To 0 Step -1
            Dim child As QueueNode = CType(Nodes.Item(i), QueueNode)
            existing.Add(child.GetQueue())
            If children.Contains(child.GetQueue.OID) AndAlso child.GetQueue.CanPerform(adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW) Then
                child.RefreshTree()
            Else
                child.Remove()
            End If
        Next
        Dim child2 As adTempus.Client.JobQueue
        For Each child2 In children
            If (Not existing.Contains(child2.OID) And child2.CanPerform(CType(1, adTempus.Client.SecurityActionsEnum))) Then
                Me.InsertQueueNode(New QueueNode(Me, joblist, child2))
            End If
            ' Sets the summary icon with precedence errors, warnings, active, plain. Once a level
            ' is found, less severe queues no longer change it, but a more severe one still can.
            ' Example: queues in the order active, warnings, plain leave the warning icons. With
            ' no queues, the indices stay unchanged.
            If (Not errorsFound) Then
                If QueueNode.QueueHasErrors(child2) Then
                    errorsFound = True
                    ExpandedImageIndex = 24
                    CollapsedImageIndex = 26
                ElseIf (Not warningsFound) Then
                    If QueueNode.QueueHasWarnings(child2) Then
                        warningsFound = True
                        ExpandedImageIndex = 23
                        CollapsedImageIndex = 25
                    ElseIf (Not activeFound) Then
                        If QueueNode.QueueHasActiveInstances(child2) Then
                            activeFound = True
                            ExpandedImageIndex = 27
                            CollapsedImageIndex = 28
                        Else
                            ExpandedImageIndex = 3
                            CollapsedImageIndex = 2
                        End If
                    End If
                End If
            End If
        Next
        UpdateImage()
    End Sub

    ''' <summary>
    ''' Same sorted insertion as JobListNode.InsertNode, comparing labels case-insensitively.
    ''' </summary>
    Private Sub InsertQueueNode(ByVal newNode As QueueNode)
        Dim existingNode As QueueNode
        For Each existingNode In Nodes
            If existingNode.Text > newNode.Text Then
                Nodes.Insert(existingNode.Index, newNode)
                Return
            End If
        Next
        Nodes.Add(newNode)
    End Sub

    ''' <summary>
    ''' Job list pane handed to each QueueNode this node creates.
    ''' </summary>
    Private joblist As consoleJoblistPane

End Class
