' Builds, inside one Go subgraph, the flow diagram of a single job: fixed Start, Success, Failure
' and End nodes, trigger nodes feeding Start, condition nodes, step nodes chained in order, and
' action nodes for responses. DrawObjects must run first; it fills objectNodes with step and
' action nodes keyed by OID and queues links that cross into another job's subgraph as LinkInfo
' records in externalLinks. DrawExternalLinks later resolves those records through the diagrammer,
' once the other jobs' subgraphs exist, and adds the resulting links to the diagrammer rather than
' to this subgraph. JobSubGraphDictionary is a typed Hashtable of subgraphs keyed by string.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Northwoods.Go
Imports Northwoods.Go.Layout

Imports RenroTia.adTempus.Client

Public Class JobSubGraph
	Inherits GoSubGraph

	''' <summary>
	''' Start, Success and Failure are public so that another job's subgraph can attach its
	''' cross-job links to them in DrawExternalLink.
	''' </summary>
	Public startNode As goBasicNode
	Public successNode As goBasicNode
	Public failureNode As goBasicNode
	''' <summary>
	''' Private, yet DrawExternalLink reads it on other JobSubGraph instances, which Visual Basic
	''' allows because access is checked per class, not per instance.
	''' </summary>
	Private endNode As goBasicNode

	Public job As IJob

	Private images As ImageList
	''' <summary>
	''' Maps step OIDs and generic action OIDs to their nodes. Hashtable.Add throws on a duplicate
	''' key, so AddStep fails if two steps share an OID, while DrawGenericAction checks Contains
	''' first and reuses the node.
	''' </summary>
	Private objectNodes As New Hashtable
	''' <summary>
	''' LinkInfo records for links to or from other jobs, held until DrawExternalLinks runs.
	''' </summary>
	Private externalLinks As New Collection

	Private diagrammer As JobDiagrammer

	''' <summary>
	''' The subgraph's text is the job description, and both the subgraph and its label are made
	''' read-only so the user cannot rename it.
	''' </summary>
	Public Sub New(ByVal _diagrammer As JobDiagrammer, ByVal _job As IJob, ByVal _imagelist As ImageList)

		MyBase.new()

		images = _imagelist
		job = _job
		Me.Text = job.GetDescription

		diagrammer = _diagrammer

		Me.Editable = False
		Me.Label.Editable = False

	End Sub

	''' <summary>
	''' Lets other subgraphs find a step node of this job by OID; an unknown OID yields Nothing
	''' instead of throwing.
	''' </summary>
	Public Function GetNodeFor(ByVal oid As String) As IADTNode
		If Not objectNodes.Contains(oid) Then
			Return Nothing
		Else
			Return CType(objectNodes.Item(oid), IADTNode)
		End If
	End Function

	''' <summary>
	''' Cross-job links go to the diagrammer rather than into this subgraph, because their ends lie
	''' in two different subgraphs.
	''' </summary>
	Private Sub AddExternalLink(ByVal o As IGoLink)
		diagrammer.AddObject(CType(o, GoObject))
	End Sub

	''' <summary>
	''' Links added here become children of this subgraph and are reached by ShowLinkLabels.
	''' </summary>
	Private Sub AddLink(ByVal o As IGoLink)
		MyBase.Add(CType(o, GoObject))
	End Sub

	Private Sub AddNode(ByVal o As IGoNode)
		MyBase.Add(CType(o, GoObject))
	End Sub

	''' <summary>
	''' Order matters: the fixed nodes must exist before anything links to them, and job conditions
	''' are drawn into the Start node's port.
	''' </summary>
	Public Sub DrawObjects()

		CreateInitialNodes()
		DrawTriggers()
		DrawConditions(Nothing, job.Conditions, startNode.Port, "")
		DrawJobResponses()
		DrawSteps()
		GetDependentJobs()

	End Sub

	''' <summary>
	''' Call only after every job's subgraph has run DrawObjects, since each record needs the other
	''' job's subgraph and nodes; records whose target is not found draw nothing.
	''' </summary>
	Public Sub DrawExternalLinks()
		Dim li As LinkInfo
		For Each li In externalLinks
			DrawExternalLink(li)
		Next
	End Sub

	''' <summary>
	''' For a jobaction record, this job's response points at another job: the link ends at that
	''' job's step node when a step OID is given, otherwise at its Start node. For a jobcondition
	''' record, this job waits on another job, and the link leaves that job's Start, Success,
	''' Failure or End node according to the condition type.
	''' </summary>
	Private Sub DrawExternalLink(ByVal li As LinkInfo)

		Dim subGraph As JobSubGraph = Nothing

		Dim node As IADTNode = Nothing
		Dim port As IGoPort = Nothing
		Dim link As goActionLink = Nothing
		Dim cndLink As goConditionLink = Nothing
		Dim jc As JobCondition = Nothing

		Select Case li.type
			Case LinkInfoType.jobaction
				subGraph = diagrammer.GetJobNode(li.rightJobOID)
				If Not subGraph Is Nothing Then

					' An empty step OID means the action targets the whole job, so the link ends
					' at its Start node.
					If li.rightStepOID.Length > 0 Then
						node = subGraph.GetNodeFor(li.rightStepOID)
						If Not node Is Nothing Then port = node.GetInPort
					Else
						port = subGraph.startNode.Port
					End If

					If Not port Is Nothing Then
						link = New goActionLink(li.leftPort, port, li.eventDescription, li.actionDescription, li.theEvent, job, li.theStep, CType(li.theObject, IResponse), diagrammer.linkStyle)
						Me.AddExternalLink(link)
					End If

				End If

			Case LinkInfoType.jobcondition
				subGraph = diagrammer.GetJobNode(li.leftJobOID)
				If Not subGraph Is Nothing Then
					jc = CType(li.theObject, JobCondition)
					' ReadyToRun and Complete both come from End, which gathers the Success and
					' Failure outcomes.
					If jc.ConditionType = JobConditionTypeEnum.jctReadyToRun Or jc.ConditionType = JobConditionTypeEnum.jctComplete Then
						cndLink = New goConditionLink(subGraph.endNode.Port, li.rightPort, li.eventDescription, job, li.theStep, CType(li.theObject, ICondition), diagrammer.linkStyle)
					ElseIf jc.ConditionType = JobConditionTypeEnum.jctStarted Then
						cndLink = New goConditionLink(subGraph.startNode.Port, li.rightPort, li.eventDescription, job, li.theStep, CType(li.theObject, ICondition), diagrammer.linkStyle)
					ElseIf jc.ConditionType = JobConditionTypeEnum.jctFailed Then
						cndLink = New goConditionLink(subGraph.failureNode.Port, li.rightPort, li.eventDescription, job, li.theStep, CType(li.theObject, ICondition), diagrammer.linkStyle)
					ElseIf jc.ConditionType = JobConditionTypeEnum.jctSucceeded Then
						cndLink = New goConditionLink(subGraph.successNode.Port, li.rightPort, li.eventDescription, job, li.theStep, CType(li.theObject, ICondition), diagrammer.linkStyle)
					End If

					Me.AddExternalLink(cndLink)

				End If

		End Select

	End Sub

	''' <summary>
	''' The four fixed nodes cannot be edited, deleted or copied. Success and Failure each get an
	''' unlabeled jeDoNothing link to End, so End stands for the job finishing either way.
	''' </summary>
	Private Sub CreateInitialNodes()

		startNode = New goBasicNode
		startNode.Brush = Brushes.Blue
		startNode.Label = goUtil.MakeText("Start")
		startNode.Editable = False
		startNode.Deletable = False
		startNode.Copyable = False
		AddNode(startNode)

		successNode = New goBasicNode
		successNode.Brush = Brushes.Green
		successNode.Label = goUtil.MakeText("Success")
		successNode.Editable = False
		successNode.Deletable = False
		successNode.Copyable = False
		AddNode(successNode)

		failureNode = New goBasicNode
		failureNode.Brush = Brushes.Red
		failureNode.Label = goUtil.MakeText("Failure")
		failureNode.Editable = False
		failureNode.Deletable = False
		failureNode.Copyable = False
		AddNode(failureNode)

		endNode = New goBasicNode
		endNode.Brush = Brushes.Blue
		endNode.Label = goUtil.MakeText("End")
		endNode.Editable = False
		endNode.Deletable = False
		endNode.Copyable = False
		AddNode(endNode)

           ' Empty event and action texts and no step or response mark this as a structural link
           ' rather than a configured response.
           Dim link As goActionLink = New goActionLink(successNode.Port, endNode.Port, "", "", JobEventEnum.jeDoNothing, job, Nothing, Nothing, diagrammer.linkStyle)
           AddLink(link)

           link = New goActionLink(failureNode.Port, endNode.Port, "", "", JobEventEnum.jeDoNothing, job, Nothing, Nothing, diagrammer.linkStyle)
           AddLink(link)

       End Sub

       ''' <summary>
       ''' Each trigger gets its own node feeding Start; trigger nodes are not registered in
       ''' objectNodes.
       ''' </summary>
       Private Sub DrawTriggers()
           Dim i As Integer
           For i = 0 To job.Triggers.Count - 1
               Dim t As ITrigger = job.Triggers.Item(i)
               Dim node As goTriggerNode = New goTriggerNode(t, images, job, Nothing)
               AddNode(node)
               Dim link As goTriggerLink = New goTriggerLink(node.GetOutPort, startNode.Port, job, diagrammer.linkStyle)
               AddLink(link)
           Next
       End Sub

       ''' <summary>
       ''' Two passes: every step node is created first so that the second pass can link to the next
       ''' step and to skip targets wherever they sit in the list. With three steps, pass two pairs
       ''' step 0 with step 1, step 1 with step 2 and step 2 with Nothing.
       ''' </summary>
       Private Sub DrawSteps()

           Dim i As Integer

           ' draw the nodes
           For i = 0 To job.Steps.Count - 1
               AddStep(job.Steps(i))
           Next

           ' draw responses to failures, and the flow from step to step
           Dim js As IJobStep
           Dim nextStep As IJobStep

           For i = 0 To job.Steps.Count - 1
               js = job.Steps(i)
               ' The last step gets Nothing as its next step, which DrawStep uses to route to the
               ' Success or Failure nodes instead.
               If i < job.Steps.Count - 1 Then
                   nextStep = job.Steps(i + 1)
               Else
                   nextStep = Nothing
               End If
               DrawStep(js, nextStep)

               ' Only the first step is linked from Start; a job with no steps has no link out of
               ' Start here.
               If i = 0 Then
                   AddLink(New goActionLink(startNode.Port, CType(objectNodes.Item(js.OID), IADTNode).GetInPort, "", "", JobEventEnum.jeDoNothing, job, Nothing, Nothing, diagrammer.linkStyle))
               End If
           Next

       End Sub

       ''' <summary>
       ''' Registers the node by step OID so that DrawStep, skip-to-step actions and GetNodeFor can
       ''' find it.
       ''' </summary>
       Private Sub AddStep(ByVal js As IJobStep)
           Dim sn As goStepNode = New goStepNode(js, images, job)
           AddNode(sn)
           objectNodes.Add(js.OID, sn)
       End Sub

       ''' <summary>
       ''' Step conditions flow into the step's in-port and its responses leave from its out-port,
       ''' with labels prefixed "Step n: ". The default flow links are then drawn from
       ''' StepExecutionRule, skipped wherever the step has an explicit handler that restarts the
       ''' job or repeats the step.
       ''' </summary>
       Private Sub DrawStep(ByVal thisStep As IJobStep, ByVal nextStep As IJobStep)

           Dim nodeThis As goStepNode = Nothing
           Dim nodeNext As goStepNode = Nothing
           Dim link As goActionLink = Nothing

           nodeThis = CType(objectNodes.Item(thisStep.OID), goStepNode)
           If Not nextStep Is Nothing Then nodeNext = CType(objectNodes.Item(nextStep.OID), goStepNode)

           ' draw conditions and responses
           DrawConditions(Nothing, nodeThis.GetStep.Conditions, nodeThis.GetInPort, "Step " & thisStep.StepNumber & ": ")
           DrawResponses(Nothing, thisStep.Responses, nodeThis.GetOutPort, nodeThis, "Step " & thisStep.StepNumber & ": ")

           ' draw straightline links from step to step and to start/end nodes

           Select Case job.StepExecutionRule
               ' Continue on failure: the last step routes success to Success and failure to
               ' Failure unless handled. For other steps, one unhandled outcome gets its own link
               ' to the next step, neither handled gives one "Regardless of outcome" link, and
               ' both handled gives none.
               Case StepExecutionSequenceEnum.seqContinueOnFailure
                   If nextStep Is Nothing Then
                       If Not HasExplicitSuccessHandler(thisStep) Then
                           link = New goActionLink(nodeThis.GetOutPort, successNode.Port, "If step succeeds", "Job succeeds", JobEventEnum.jeStepSucceeded, job, Nothing, Nothing, diagrammer.linkStyle)
                           AddLink(link)
                       End If
                       If Not HasExplicitFailureHandler(thisStep) Then
                           link = New goActionLink(nodeThis.GetOutPort, failureNode.Port, "If step fails", "Job fails", JobEventEnum.jeStepFailed, job, Nothing, Nothing, diagrammer.linkStyle)
                           AddLink(link)
                       End If
                   Else
                       If HasExplicitFailureHandler(thisStep) Then
                           If Not HasExplicitSuccessHandler(thisStep) Then
                               link = New goActionLink(nodeThis.GetOutPort, nodeNext.GetInPort, "If step succeeds", "Go to next step", JobEventEnum.jeStepSucceeded, job, Nothing, Nothing, diagrammer.linkStyle)
                               AddLink(link)
                           End If
                       ElseIf HasExplicitSuccessHandler(thisStep) Then
                           link = New goActionLink(nodeThis.GetOutPort, nodeNext.GetInPort, "If step fails", "Go to next step", JobEventEnum.jeStepFailed, job, Nothing, Nothing, diagrammer.linkStyle)
                           AddLink(link)
                       Else
                           link = New goActionLink(nodeThis.GetOutPort, nodeNext.GetInPort, "Regardless of outcome", "Go to next step", JobEventEnum.jeDoNothing, job, Nothing, Nothing, diagrammer.linkStyle)
                           AddLink(link)
                       End If
                   End If
               ' Stop on failure: success goes to the next step, or to Success for the last step,
               ' and failure always goes to Failure unless the step handles it explicitly.
               Case StepExecutionSequenceEnum.seqStopOnFailure
                   If Not HasExplicitSuccessHandler(thisStep) Then
                       If Not nextStep Is Nothing Then
                           link = New goActionLink(nodeThis.GetOutPort, nodeNext.GetInPort, "If step succeeds", "Go to next step", JobEventEnum.jeStepSucceeded, job, Nothing, Nothing, diagrammer.linkStyle)
                           AddLink(link)
                       Else
                           link = New goActionLink(nodeThis.GetOutPort, successNode.Port, "If step succeeds", "Job succeeds", JobEventEnum.jeStepSucceeded, job, Nothing, Nothing, diagrammer.linkStyle)
                           AddLink(link)
                       End If
                   End If
                   If Not HasExplicitFailureHandler(thisStep) Then
                       link = New goActionLink(nodeThis.GetOutPort, failureNode.Port, "If step fails", "Job fails", JobEventEnum.jeStepFailed, job, Nothing, Nothing, diagrammer.linkStyle)
                       AddLink(link)
                   End If
           End Select

       End Sub

       ''' <summary>
       ''' A job condition with a non-empty targetComputer is drawn as a local condition node. One
       ''' without is queued as an external link from the other job's subgraph into toPort. Any
       ''' other condition gets its own node linked into toPort.
       ''' </summary>
       Private Sub DrawConditions(ByVal theStep As IJobStep, ByVal conditions As IConditions, ByVal toPort As IGoPort, ByVal descriptionPrefix As String)
           Dim i As Integer
           For i = 0 To conditions.Count - 1
               Dim c As ICondition = conditions.Item(i)
               If TypeOf c Is IJobCondition Then
                   Dim jc As IJobCondition = CType(c, IJobCondition)
                   If jc.targetComputer.Length > 0 Then
                       Dim cn As goConditionNode = New goConditionNode(c, images, job, theStep)
                       AddNode(cn)
                       Dim link As goConditionLink = New goConditionLink(cn.GetOutPort, toPort, descriptionPrefix & c.GetDescription, job, theStep, c, diagrammer.linkStyle)
                       AddLink(link)
                   Else
                       Dim li As LinkInfo = New LinkInfo()
                       li.type = LinkInfoType.jobcondition
                       li.rightPort = toPort
                       li.leftJobOID = jc.TargetJobOID
                       li.eventDescription = descriptionPrefix & jc.GetDescription
                       li.theJob = job
                       li.theStep = theStep
                       li.theObject = c
                       externalLinks.Add(li)
                       ' The result is unused here; DrawExternalLink looks the job up again
                       ' through the same call.
                       diagrammer.GetJobNode(jc.TargetJobOID)
                   End If
               Else
                   Dim cn As goConditionNode = New goConditionNode(c, images, job, theStep)
                   AddNode(cn)
                   Dim link As goConditionLink = New goConditionLink(cn.GetOutPort, toPort, descriptionPrefix & c.GetDescription, job, theStep, c, diagrammer.linkStyle)
                   AddLink(link)
               End If
           Next
       End Sub

       ''' <summary>
       ''' Job-level responses have no port of their own, so each event's source is one of the fixed
       ''' nodes.
       ''' </summary>
       Private Sub DrawJobResponses()
           Dim i As Integer
           For i = 0 To job.Responses.Count - 1
               DrawJobResponse(job.Responses.Item(i))
           Next
       End Sub

       ''' <summary>
       ''' Draws every event and action pair. A response with 2 events and 3 actions makes 6
       ''' DrawAction calls, all starting at the node GetNodeForEvent picks for each event.
       ''' </summary>
       Private Sub DrawJobResponse(ByVal response As IResponse)
           Dim i As Integer
           Dim j As Integer
           For i = 0 To response.Events.Count - 1
               Dim e As IJobEventFilter = response.Events.Item(i)
               Dim n As goBasicNode = GetNodeForEvent(e.Event)
               For j = 0 To response.actions.Count - 1
                   DrawAction(Nothing, response, e.GetDescription, e.Event, response.actions.Item(j), n.Port, n, "")
               Next
           Next
       End Sub

       ''' <summary>
       ''' Maps a job-level event to its source node: jeStarted to Start, the listed failure,
       ''' timeout and not-runnable events to Failure, jeJobSucceeded to Success, and every other
       ''' event, including jeStepSucceeded, to End.
       ''' </summary>
       Private Function GetNodeForEvent(ByVal ev As JobEventEnum) As goBasicNode
           Select Case ev
               Case JobEventEnum.jeStarted
                   Return startNode
               Case JobEventEnum.jeJobFailed, JobEventEnum.jeStepNotReady, JobEventEnum.jeSubJobFailed, JobEventEnum.jeJobTimedOut, JobEventEnum.jeStepNotRunnable, JobEventEnum.jeStepTimedOut, JobEventEnum.jeJobNotRunnable
                   Return failureNode
               Case JobEventEnum.jeJobSucceeded
                   Return successNode
               Case Else
                   Return endNode
           End Select
       End Function

       ''' <summary>
       ''' Step-level counterpart of DrawJobResponses; the caller supplies the step node and its
       ''' out-port as the source.
       ''' </summary>
       Private Sub DrawResponses(ByVal theStep As IJobStep, ByVal responses As IResponses, ByVal port As IGoPort, ByVal sourceNode As IGoNode, ByVal descriptionPrefix As String)
           Dim i As Integer
           For i = 0 To responses.Count - 1
               DrawResponse(theStep, responses.Item(i), port, sourceNode, descriptionPrefix)
           Next
       End Sub

       ''' <summary>
       ''' Same event-by-action cross product as DrawJobResponse, with every link starting at the
       ''' given port.
       ''' </summary>
       Private Sub DrawResponse(ByVal theStep As IJobStep, ByVal response As IResponse, ByVal port As IGoPort, ByVal sourceNode As IGoNode, ByVal descriptionPrefix As String)
           Dim i As Integer
           Dim j As Integer
           For i = 0 To response.Events.Count - 1
               Dim ev As IJobEventFilter = response.Events.Item(i)
               For j = 0 To response.actions.Count - 1
                   DrawAction(theStep, response, ev.GetDescription, ev.Event, response.actions.Item(j), port, sourceNode, descriptionPrefix)
               Next
           Next
       End Sub

       ''' <summary>
       ''' Job-control actions can become links to Start, to steps or to other jobs; all other
       ''' actions become nodes.
       ''' </summary>
       Private Sub DrawAction(ByVal theStep As IJobStep, ByVal response As IResponse, ByVal eventDescription As String, ByVal theEvent As JobEventEnum, ByVal action As IAction, ByVal port As IGoPort, ByVal sourceNode As IGoNode, ByVal descriptionPrefix As String)
           If TypeOf action Is IJobControlAction Then
               DrawJobControlAction(theStep, response, eventDescription, theEvent, CType(action, IJobControlAction), port, sourceNode, descriptionPrefix)
           Else
               DrawGenericAction(theStep, response, eventDescription, theEvent, action, port, sourceNode, descriptionPrefix)
           End If
       End Sub

       ''' <summary>
       ''' One node per action OID: an action reached by several events gets a single node with one
       ''' incoming link per event, labelled with the prefix and "If " plus the event text.
       ''' </summary>
       Private Sub DrawGenericAction(ByVal theStep As IJobStep, ByVal response As IResponse, ByVal eventDescription As String, ByVal ev As JobEventEnum, ByVal action As IAction, ByVal port As IGoPort, ByVal sourceNode As IGoNode, ByVal descriptionPrefix As String)
           Dim link As goActionLink
           Dim n As goActionNode
           If objectNodes.Contains(action.OID) Then
               n = CType(objectNodes.Item(action.OID), goActionNode)
           Else
               n = New goActionNode(action, images, job, theStep)
               objectNodes.Add(action.OID, n)
               AddNode(n)
           End If
           link = New goActionLink(port, n.GetInPort, descriptionPrefix & "If " & eventDescription, action.GetDescription, ev, job, theStep, response, diagrammer.linkStyle)
           AddLink(link)
       End Sub

       ''' <summary>
       ''' A non-empty targetComputer first draws the action as a node. The Select below still runs
       ''' afterwards, so a restart, repeat, skip or cross-job control type also draws its own link.
       ''' </summary>
       Private Sub DrawJobControlAction(ByVal theStep As IJobStep, ByVal response As IResponse, ByVal eventDescription As String, ByVal theEvent As JobEventEnum, ByVal action As IJobControlAction, ByVal port As IGoPort, ByVal sourceNode As IGoNode, ByVal descriptionPrefix As String)

           If action.targetComputer.Length > 0 Then
               DrawGenericAction(theStep, response, eventDescription, theEvent, action, port, sourceNode, descriptionPrefix)
           End If

           Dim link As goActionLink

           Select Case action.ControlType

               ' Restarting the job is drawn as a link back to this job's Start node.
               Case JobControlActionsEnum.jcRestartCurrentJob
                   link = New goActionLink(port, startNode.Port, descriptionPrefix & "If " & eventDescription, action.GetDescription, theEvent, job, theStep, response, diagrammer.linkStyle)
                   AddLink(link)

               Case JobControlActionsEnum.jcRepeatCurrentStep
                   ' Only a step node can be repeated; job-level responses pass a goBasicNode as
                   ' source, so they draw no link here.
                   If TypeOf sourceNode Is goStepNode Then
                       Dim theStepNode As goStepNode = CType(sourceNode, goStepNode)
                       link = New goActionLink(port, theStepNode.GetInPort, descriptionPrefix & "If " & eventDescription, action.GetDescription, theEvent, job, theStep, response, diagrammer.linkStyle)
                       AddLink(link)
                   End If

               Case JobControlActionsEnum.jcSkipToStep
                   ' Skips to a step only if that step's node is already registered in
                   ' objectNodes; otherwise nothing is drawn.
                   If objectNodes.Contains(action.TargetStepOID) Then
                       Dim theStepNode As goStepNode = CType(objectNodes.Item(action.TargetStepOID), goStepNode)
                       link = New goActionLink(port, theStepNode.GetInPort, descriptionPrefix & "If " & eventDescription, action.GetDescription, theEvent, job, theStep, response, diagrammer.linkStyle)
                       AddLink(link)
                   End If

               ' These outcomes get no link of their own; the default flow from DrawStep covers
               ' them.
               Case JobControlActionsEnum.jcFailJob, JobControlActionsEnum.jcFailStep, JobControlActionsEnum.jcSucceedJob, JobControlActionsEnum.jcSucceedStep

               Case JobControlActionsEnum.jcTerminateStep

               ' Actions aimed at another job are queued for DrawExternalLinks. The target step
               ' OID may be empty, in which case the link ends at the target job's Start node.
               Case JobControlActionsEnum.jcStartJob, JobControlActionsEnum.jcTerminateJob, JobControlActionsEnum.jcEnableJob, JobControlActionsEnum.jcDisableJob, JobControlActionsEnum.jcUpdateJobCondition
                   Dim li As LinkInfo = New LinkInfo()
                   li.type = LinkInfoType.jobaction
                   li.leftPort = port
                   li.rightJobOID = action.TargetJobOID
                   li.rightStepOID = action.TargetStepOID
                   li.eventDescription = descriptionPrefix & "If " & eventDescription
                   li.actionDescription = action.GetDescription
                   li.theEvent = theEvent
                   li.theObject = response
                   externalLinks.Add(li)
                   diagrammer.GetJobNode(action.TargetJobOID)

               Case Else
                   ' Any other control type is drawn as an ordinary action node.
                   DrawGenericAction(theStep, response, eventDescription, theEvent, action, port, sourceNode, descriptionPrefix)

           End Select

       End Sub

       ''' <summary>
       ''' For jobs recorded by the diagrammer as depending on this one, asks for their subgraphs: a
       ''' jobcondition record names the dependent job on its right side and a jobaction record on
       ''' its left. Nothing is done when no dependents are recorded.
       ''' </summary>
       Private Sub GetDependentJobs()
           Dim jd As JobDependents = diagrammer.GetDependentsForJob(job.OID)
           If jd Is Nothing Then Return
           Dim li As LinkInfo
           For Each li In jd.dependencies
               If li.type = LinkInfoType.jobcondition Then
                   diagrammer.GetJobNode(li.rightJobOID)
               ElseIf li.type = LinkInfoType.jobaction Then
                   diagrammer.GetJobNode(li.leftJobOID)
               End If
           Next
       End Sub

       ''' <summary>
       ''' Collapsing or expanding changes the subgraph's size, so the diagrammer is asked to
       ''' rearrange the whole view.
       ''' </summary>
       Public Overrides Sub Collapse()
           MyBase.Collapse()
           diagrammer.RearrangeView()
       End Sub

       Public Overrides Sub Expand()
           MyBase.Expand()
           diagrammer.RearrangeView()
       End Sub

       ''' <summary>
       ''' Reaches only links that are children of this subgraph; cross-job links added to the
       ''' diagrammer are not visited by this loop.
       ''' </summary>
       Public Sub ShowLinkLabels(ByVal bShow As Boolean)
           Dim link As IADTLink
           Dim o As GoObject
           For Each o In Me
               If TypeOf o Is IADTLink Then
                   link = CType(o, IADTLink)
                   link.ShowLabel(bShow)
               End If
           Next
       End Sub

       ''' <summary>
       ''' True only if some response that fires on jeStepFailed also contains a restart-job or
       ''' repeat-step action; failure responses with other actions still leave the default failure
       ''' link in place. Each event filter is cast to the concrete JobEventFilter class, so any
       ''' other implementation makes the cast throw.
       ''' </summary>
       Private Function HasExplicitFailureHandler(ByVal theStep As IJobStep) As Boolean
           Dim i As Integer
           Dim j As Integer
           Dim bHas As Boolean
           Dim eventFilter As JobEventFilter
           Dim response As IResponse
           For i = 0 To theStep.Responses.Count - 1
               bHas = False
               response = theStep.Responses.Item(i)
               For j = 0 To response.Events.Count - 1
                   eventFilter = CType(response.Events.Item(j), JobEventFilter)
                   If eventFilter.Event = JobEventEnum.jeStepFailed Then
                       bHas = True
                       Exit For
                   End If
               Next
               If bHas Then
                   If HasControlTransfer(response) Then
                       Return True
                   End If
               End If
           Next
           Return False
       End Function

       ''' <summary>
       ''' Same test as HasExplicitFailureHandler, but a response counts when it fires on
       ''' jeJobSucceeded or jeStepSucceeded.
       ''' </summary>
       Private Function HasExplicitSuccessHandler(ByVal theStep As IJobStep) As Boolean
           Dim i As Integer
           Dim j As Integer
           Dim bHas As Boolean
           Dim eventFilter As JobEventFilter
           Dim response As IResponse
           For i = 0 To theStep.Responses.Count - 1
               bHas = False
               response = theStep.Responses.Item(i)
               For j = 0 To response.Events.Count - 1
                   eventFilter = CType(response.Events.Item(j), JobEventFilter)
                   If eventFilter.Event = JobEventEnum.jeJobSucceeded Or eventFilter.Event = JobEventEnum.jeStepSucceeded Then
                       bHas = True
                       Exit For
                   End If
               Next
               If bHas Then
                   If HasControlTransfer(response) Then
                       Return True
                   End If
               End If
           Next
           Return False
       End Function

	''' <summary>
	''' Only restart-current-job and repeat-current-step count as a transfer of control; a response
	''' whose actions are, say, skip-to-step plus a notification returns False.
	''' </summary>
	Private Function HasControlTransfer(ByVal response As IResponse) As Boolean
		Dim i As Integer
		Dim action As IAction
		For i = 0 To response.actions.Count - 1
			action = CType(response.actions.Item(i), IAction)
			If TypeOf action Is JobControlAction Then
				Dim jca As JobControlAction = CType(action, JobControlAction)
				If jca.ControlType = JobControlActionsEnum.jcRestartCurrentJob Or jca.ControlType = JobControlActionsEnum.jcRepeatCurrentStep Then Return True
			End If
		Next
		Return False
	End Function

End Class

''' <summary>
''' Typed wrapper over Hashtable for job subgraphs keyed by string; Item returns Nothing for a
''' missing key, because Hashtable does and CType passes Nothing through.
''' </summary>
Public Class JobSubGraphDictionary

       Inherits System.Collections.Hashtable

       Public Overloads Sub Add(ByVal key As String, ByVal value As JobSubGraph)
		MyBase.Add(key, value)
	End Sub

	Public Overloads ReadOnly Property Item(ByVal key As String) As JobSubGraph
		Get
               Return CType(MyBase.Item(key), JobSubGraph)
		End Get
	End Property

	''' <summary>
	''' Tests keys only, unlike the base Contains overload, which is also key-based but takes an
	''' Object.
	''' </summary>
	Public Overloads Function Contains(ByVal key As String) As Boolean
		Return MyBase.ContainsKey(key)
	End Function

End Class
