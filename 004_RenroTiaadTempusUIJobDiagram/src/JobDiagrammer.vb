' Builds a diagram of adTempus jobs and the links between them in a GoDiagram view, then arranges
' it with layered layouts. DrawJobs first scans every job the user may browse and records each
' local job condition and job-control action as a LinkInfo in jobdependencies, keyed by the OID of
' the job being watched or acted on. It then creates one JobSubGraph per requested job through
' GetJobNode, which caches nodes in jobGraphs. Last, it asks each node to draw its external links.
' The scan runs first so the table is filled before any JobSubGraph, which receives this
' diagrammer, is created. The layout methods run a layered digraph over the document and move its
' top-left corner to the origin, and inLayout keeps RearrangeView from adding a layout while
' ExpandJobs is running.
Imports System.Drawing
Imports Northwoods.Go
Imports System.Collections
Imports System.Windows.Forms

Imports RenroTia.adTempus.Client
Imports Northwoods.Go.Layout

Public Class JobDiagrammer

    ''' <summary>
    ''' Cache of job nodes keyed by job OID, so each job is created and added to the document at
    ''' most once, however many jobs link to it.
    ''' </summary>
    Private jobGraphs As New JobSubGraphDictionary()
    Private images As ImageList
    Private scheduler As IScheduler
    Private theView As GoView
    ''' <summary>
    ''' Keyed by target job OID; one JobDependents per job holds the LinkInfo records of every
    ''' condition that waits on that job and every action that acts on it.
    ''' </summary>
    Private jobdependencies As New JobDependentsDictionary()
    ''' <summary>
    ''' True only while ExpandJobs runs, so RearrangeView skips its own layout and a single layout
    ''' runs at the end.
    ''' </summary>
    Private inLayout As Boolean = False

    ''' <summary>
    ''' Read each time a layout object is created, so a change takes effect on the next layout call.
    ''' </summary>
    Public layoutDirection As GoLayoutDirection = GoLayoutDirection.Right
    Public linkStyle As GoStrokeStyle = GoStrokeStyle.RoundedLine

    Public Sub New(ByVal view As GoView, ByVal s As IScheduler, ByVal _imagelist As ImageList)
        images = _imagelist
        scheduler = s
        theView = view
    End Sub


    ''' <summary>
    ''' The order matters: the dependency table must be complete before nodes are built, and all
    ''' nodes must exist before external links are drawn.
    ''' </summary>
    Public Sub DrawJobs(ByVal jobs As IADTObjects)

        FindJobConditionsAndActions()

        BuildDiagram(jobs)

        AddComments()

    End Sub

    Public Sub AddObject(ByVal obj As GoObject)
        theView.Document.Add(obj)
    End Sub


    ''' <summary>
    ''' Returns Nothing for a job that no recorded condition or action targets.
    ''' </summary>
    Public Function GetDependentsForJob(ByVal oid As String) As JobDependents
        If jobdependencies.Contains(oid) Then
            Return jobdependencies(oid)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The cache is checked first. If the scheduler lookup throws, the result is Nothing and
    ''' nothing is cached, so a later call tries the lookup again.
    ''' </summary>
    Public Function GetJobNode(ByVal oid As String) As JobSubGraph
        If jobGraphs.Contains(oid) Then Return jobGraphs(oid)

        Dim ijob As IJob

        Try
            ijob = scheduler.GetObject(oid)
        Catch ex As Exception
            Return Nothing
        End Try

        ' The node is added to the document and to the cache before DrawObjects runs. A lookup of
        ' the same OID made while drawing then gets this node instead of building a second one.
        Dim newJobGraph As New JobSubGraph(Me, ijob, images)

        theView.Document.Add(newJobGraph)
        jobGraphs.Add(ijob.OID, newJobGraph)

        newJobGraph.DrawObjects()
        Return newJobGraph
    End Function

    ''' <summary>
    ''' Two passes. Every requested job gets its node before any links are drawn, so links between
    ''' jobs in the list find both ends already present.
    ''' </summary>
    Private Sub BuildDiagram(ByVal jobs As IADTObjects)
        Dim i As Integer
        Dim iJob As IJob
        Dim jobNode As JobSubGraph = Nothing
        For i = 0 To jobs.Count - 1
            iJob = jobs.Item(i)
            ' A job whose lookup fails gives Nothing here and is skipped without error.
            jobNode = GetJobNode(iJob.OID)
        Next

        Dim de As DictionaryEntry

        For Each de In jobGraphs
            jobNode = CType(de.Value, JobSubGraph)
            jobNode.DrawExternalLinks()
        Next de
    End Sub

    ''' <summary>
    ''' Scans every job in the scheduler, not only the ones being drawn, so links from unlisted jobs
    ''' into drawn jobs are still known. Jobs the user may not browse add nothing.
    ''' </summary>
    Private Sub FindJobConditionsAndActions()
        Dim jobs As IADTObjects = scheduler.GetObjectsForClass(ClassIDEnum.JobClassID)
        Dim i As Integer
        Dim job As IJob
        For i = 0 To jobs.Count - 1
            job = CType(jobs.Item(i), IJob)
            If job.CanPerform(SecurityActionsEnum.Browse) Then
                AddJobConditionsAndActions(job)
            End If
        Next
    End Sub

    ''' <summary>
    ''' An empty step OID marks a condition or response that belongs to the job itself rather than
    ''' to one of its steps.
    ''' </summary>
    Private Sub AddJobConditionsAndActions(ByVal job As IJob)
        AddJobConditions(job.OID, "", job.Conditions)
        AddJobActions(job.OID, "", job.Responses)
        Dim i As Integer
        Dim step1 As JobStep
        For i = 0 To job.Steps.Count - 1
            step1 = job.Steps.Item(i)
            AddJobConditions(job.OID, step1.OID, step1.Conditions)
            AddJobActions(job.OID, step1.OID, step1.Responses)
        Next
    End Sub

    ''' <summary>
    ''' Only conditions with an empty target computer are recorded. For example, if job B has a
    ''' condition on job A, an entry is stored under A's OID with A on the left and B (and its step,
    ''' if any) on the right.
    ''' </summary>
    Private Sub AddJobConditions(ByVal dependentJobOID As String, ByVal dependentStepOID As String, ByVal conditions As IConditions)
        Dim i As Integer
        Dim condition As ICondition
        Dim dependents As JobDependents

        For i = 0 To conditions.Count - 1
            condition = conditions.Item(i)
            If TypeOf condition Is IJobCondition Then
                Dim jcond As IJobCondition = CType(condition, IJobCondition)
                If jcond.targetComputer.Length = 0 Then
                    If jobdependencies.Contains(jcond.TargetJobOID) Then
                        dependents = jobdependencies(jcond.TargetJobOID)
                    Else
                        dependents = New JobDependents()
                        dependents.targetOID = jcond.TargetJobOID
                        jobdependencies.Add(jcond.TargetJobOID, dependents)
                    End If
                    Dim linkInfo As New LinkInfo()
                    linkInfo.leftJobOID = jcond.TargetJobOID
                    linkInfo.rightJobOID = dependentJobOID
                    linkInfo.rightStepOID = dependentStepOID
                    linkInfo.type = LinkInfoType.jobcondition
                    linkInfo.eventDescription = jcond.GetDescription()
                    dependents.dependencies.Add(linkInfo)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Unlike conditions, the acting job is on the left and the target on the right, but the entry
    ''' is still keyed by the target job. Only the actions on local jobs that JobSubGraph draws as
    ''' links to the other job (start, terminate, enable, disable, update its condition) are recorded.
    ''' </summary>
    Private Sub AddJobActions(ByVal dependentJobOID As String, ByVal dependentStepOID As String, ByVal responses As IResponses)
        Dim i As Integer
        Dim j As Integer
        Dim action As IAction
        Dim dependents As JobDependents

        For i = 0 To responses.Count - 1
            Dim response As IResponse = responses.Item(i)
            For j = 0 To response.actions.Count - 1
                action = response.actions.Item(j)
                If TypeOf action Is IJobControlAction Then
                    Dim jaction As IJobControlAction = CType(action, IJobControlAction)
                    ' Actions aimed at another computer, or of any other control type, add
                    ' nothing.
                    If jaction.targetComputer.Length = 0 AndAlso (jaction.ControlType = JobControlActionsEnum.jcStartJob Or jaction.ControlType = JobControlActionsEnum.jcTerminateJob Or jaction.ControlType = JobControlActionsEnum.jcEnableJob Or jaction.ControlType = JobControlActionsEnum.jcDisableJob Or jaction.ControlType = JobControlActionsEnum.jcUpdateJobCondition) Then
                        If jobdependencies.Contains(jaction.TargetJobOID) Then
                            dependents = jobdependencies(jaction.TargetJobOID)
                        Else
                            dependents = New JobDependents()
                            dependents.targetOID = jaction.TargetJobOID
                            jobdependencies.Add(jaction.TargetJobOID, dependents)
                        End If
                        Dim linkInfo As New LinkInfo()
                        linkInfo.rightJobOID = jaction.TargetJobOID
                        linkInfo.leftJobOID = dependentJobOID
                        linkInfo.leftStepOID = dependentStepOID
                        linkInfo.type = LinkInfoType.jobaction
                        linkInfo.eventDescription = jaction.GetDescription()
                        ' Only action links carry the action's OID. Condition links leave it
                        ' unset.
                        linkInfo.actionOID = jaction.OID
                        dependents.dependencies.Add(linkInfo)
                    End If
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Returns without doing anything while ExpandJobs is in progress.
    ''' </summary>
    Public Sub RearrangeView()
        If inLayout Then
            Return
        End If


        DoLayeredLayout()
    End Sub

    ''' <summary>
    ''' First lays out the top-level document, then lays out the contents of every subgraph, then
    ''' resets the document origin.
    ''' </summary>
    Public Sub LayoutAll()
        Dim layout As New Northwoods.Go.Layout.GoLayoutLayeredDigraph()
        layout.DirectionOption = layoutDirection
        layout.Network = Nothing
        layout.Document = theView.Document
        layout.PerformLayout()

        LayoutContents(theView.Document, layout)
        AdjustDocSize()
    End Sub

    ''' <summary>
    ''' Recurses into nested subgraphs first, so inner contents are arranged before the enclosing
    ''' collection. Each level gets a network built only from that collection's own objects.
    ''' </summary>
    Private Sub LayoutContents(ByVal doc As IGoCollection, ByVal l As GoLayout)
        Dim obj As GoObject
        For Each obj In doc
            If TypeOf obj Is GoSubGraph Then
                Dim graph As GoSubGraph = CType(obj, GoSubGraph)
                LayoutContents(graph, l)
            End If
        Next
        l.Network = New GoLayoutNetwork(doc)
        l.PerformLayout()
    End Sub

    ''' <summary>
    ''' Only top-level subgraphs are expanded or collapsed. Nested ones keep their state.
    ''' </summary>
    Public Sub ExpandJobs(ByVal doExpand As Boolean)
        inLayout = True
        Dim obj As GoObject
        Dim job As GoSubGraph
        For Each obj In theView.Document
            If TypeOf obj Is GoSubGraph Then
                job = CType(obj, GoSubGraph)
                If doExpand Then
                    job.Expand()
                Else
                    job.Collapse()
                End If
            End If
        Next
        DoLayeredLayout()

        inLayout = False
    End Sub

    Private Sub DoLayeredLayout()
        Dim layout As New Northwoods.Go.Layout.GoLayoutLayeredDigraph()
        layout.DirectionOption = layoutDirection
        ' The network is cleared so the layout is built from the whole document set on the next
        ' line.
        layout.Network = Nothing
        layout.Document = theView.Document
        layout.PerformLayout()
        AdjustDocSize()
    End Sub

    ''' <summary>
    ''' Job nodes toggle the labels of links they contain. Link objects that sit directly in the
    ''' document are toggled one by one.
    ''' </summary>
    Public Sub ShowLinkLabels(ByVal bShow As Boolean)
        Dim obj As GoObject
        Dim jobNode As JobSubGraph
        Dim link As IADTLink
        For Each obj In theView.Document
            If TypeOf obj Is JobSubGraph Then
                jobNode = CType(obj, JobSubGraph)
                jobNode.ShowLinkLabels(bShow)
            ElseIf TypeOf obj Is IADTLink Then
                link = CType(obj, IADTLink)
                link.ShowLabel(bShow)
            End If
        Next
    End Sub

    Private Sub AddComments()
    End Sub


    ''' <summary>
    ''' Moves the whole document so its top-left corner lands at (0, 0) after a layout has shifted
    ''' its contents.
    ''' </summary>
    Private Sub AdjustDocSize()
        ' Changing document's origin
        Dim docbounds As RectangleF = GoDocument.ComputeBounds(theView.Document, theView)
        Dim x As Single = 0
        Dim y As Single = 0
        theView.Document.TopLeft = New PointF(x, y)
    End Sub
End Class
