Imports System.Reflection
Imports System.Windows.Forms
Imports ADTConsole
Imports Northwoods.Go
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.UI.JobDiagram

' The job diagram (004), opened as the console's job list opens it, on a chain of three jobs over a store of the
' test's own: Extract starts Transform when it succeeds (a job control action), Load waits for Transform to
' succeed (a job condition).
Public Class JobDiagramTests
    Implements IDisposable

    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), "diagram-" & Guid.NewGuid().ToString("N") & ".xml")
    Private ReadOnly connection As ServerConnection
    Private ReadOnly dialog As dlgJobDiagram

    Public Sub New()
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store)
        connection = New ConnectionManager(Nothing, Nothing).NewConnection()
        connection.Connect(New RenroTia.adTempus.Client.Application())
        Dim transform As Job = NewJob("Transform", 2)
        Dim load As Job = NewJob("Load", 1)
        Dim condition As JobCondition = connection.Scheduler.CreateObject(ClassIDEnum.JobCondition)
        condition.ConditionType = JobConditionTypeEnum.jctSucceeded
        condition.TargetJobOID = transform.OID
        load.Conditions.Add(condition)
        load.Save()
        Dim extract As Job = NewJob("Extract", 1)
        extract.Triggers.Add(connection.Scheduler.CreateObject(ClassIDEnum.ScheduleTrigger))
        Dim start As JobControlAction = connection.Scheduler.CreateObject(ClassIDEnum.JobControlAction)
        start.ControlType = JobControlActionsEnum.jcStartJob
        start.TargetJobOID = transform.OID
        Respond(extract, JobEventEnum.jeJobSucceeded, start)
        Respond(extract, JobEventEnum.jeJobFailed, connection.Scheduler.CreateObject(ClassIDEnum.NotificationAction))
        extract.Save()
        TheConsole = New dlgConsole()
        Dim pane As New consoleJoblistPane(connection)
        pane.listView.Handle.ToString() ' Mono's list view selects an item only once it has its handle.
        pane.listView.Items.Add(New ListViewJobItem(connection.Context, connection.Scheduler.GetObject(transform.OID))).Selected = True
        pane.cmJobDiagram.PerformClick()
        dialog = System.Windows.Forms.Application.OpenForms.OfType(Of dlgJobDiagram)().Single()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialog.Dispose()
        TheConsole.Dispose()
        TheConsole = Nothing
        File.Delete(store)
    End Sub

    Private Function NewJob(name As String, steps As Integer) As Job
        Dim job As Job = connection.Scheduler.CreateObject(ClassIDEnum.Job)
        job.Name = name
        For i As Integer = 1 To steps
            Dim jobStep As JobStep = connection.Scheduler.CreateObject(ClassIDEnum.JobStep)
            jobStep.Task = connection.Scheduler.CreateObject(ClassIDEnum.ProgramExecutionTask)
            job.Steps.Add(jobStep)
        Next
        job.Save()
        Return job
    End Function

    Private Sub Respond(job As Job, ev As JobEventEnum, action As IAction)
        Dim response As Response = connection.Scheduler.CreateObject(ClassIDEnum.Response)
        Dim filter As JobEventFilter = connection.Scheduler.CreateObject(ClassIDEnum.JobEventFilter)
        filter.Event = ev
        response.Events.Add(filter)
        response.actions.Add(action)
        job.Responses.Add(response)
    End Sub

    Private Function Graphs() As IEnumerable(Of JobSubGraph)
        Return dialog.goView1.Document.OfType(Of JobSubGraph)()
    End Function

    Private Function Graph(name As String) As JobSubGraph
        Return Graphs().Single(Function(g) g.job.Name = name)
    End Function

    Private Function Links() As IEnumerable(Of LinkBase)
        Return dialog.goView1.Document.Concat(Graphs().SelectMany(Function(g) g)).OfType(Of LinkBase)()
    End Function

    Private Function DiagramWidth() As Single
        Return GoDocument.ComputeBounds(dialog.goView1.Document, dialog.goView1).Width
    End Function

    ' Each job with its markers, trigger, steps and the node of its notification action; the job control action
    ' and the job condition link the markers of the jobs, which stand left to right in the order they run.
    <Fact>
    Public Sub DrawsTheJobWithItsPartsAndTheJobsLinkedToIt()
        Dim extract As JobSubGraph = Graph("Extract"), transform As JobSubGraph = Graph("Transform"), load As JobSubGraph = Graph("Load")
        Assert.Equal(3, Graphs().Count())
        Assert.Equal({"goActionNode", "goBasicNode", "goBasicNode", "goBasicNode", "goBasicNode", "goStepNode", "goTriggerNode"},
                     extract.OfType(Of IGoNode)().Select(Function(n) n.GetType().Name).OrderBy(Function(n) n))
        Assert.Equal(2, transform.OfType(Of goStepNode)().Count())
        Assert.Contains(Links(), Function(l) TypeOf l Is goActionLink AndAlso l.FromPort.Node Is extract.successNode AndAlso l.ToPort.Node Is transform.startNode)
        Assert.Contains(Links(), Function(l) TypeOf l Is goConditionLink AndAlso l.FromPort.Node Is transform.successNode AndAlso l.ToPort.Node Is load.startNode AndAlso l.GetFullDescription() = "Job Transform has succeeded")
        Assert.True(extract.Bounds.Right < transform.Bounds.Left AndAlso transform.Bounds.Right < load.Bounds.Left)
    End Sub

    ' Collapsed jobs are laid out closer together; expanded again, they take their room back.
    <Fact>
    Public Sub CollapsesAndExpandsAllJobs()
        Dim width As Single = DiagramWidth()
        dialog.btnCollapse.PerformClick()
        Assert.All(Graphs(), Sub(g) Assert.False(g.IsExpanded))
        Assert.True(DiagramWidth() < width / 2)
        dialog.btnExpand.PerformClick()
        Assert.All(Graphs(), Sub(g) Assert.True(g.IsExpanded))
        Assert.Equal(width, DiagramWidth(), 1)
    End Sub

    ' The labels of the links inside the jobs and between them.
    <Fact>
    Public Sub HidesAndShowsTheLinkLabels()
        Dim labels As GoObject() = Links().Select(Function(l) l.MidLabel).Where(Function(l) l IsNot Nothing).ToArray()
        Assert.True(labels.Length > 10)
        dialog.btnLabels.PerformClick()
        Assert.All(labels, Sub(l) Assert.False(l.Visible))
        dialog.btnLabels.PerformClick()
        Assert.All(labels, Sub(l) Assert.True(l.Visible))
    End Sub

    ' Laid out again without the labels, the diagram no longer keeps their room.
    <Fact>
    Public Sub RearrangesTheDiagram()
        dialog.btnLabels.PerformClick()
        Dim width As Single = DiagramWidth()
        dialog.btnLayout.PerformClick()
        Assert.True(DiagramWidth() < width)
    End Sub

    ' A double click on a step opens the step's dialog, read-only.
    <Fact>
    Public Sub OpensTheObjectOfANode()
        Dim box As Drawing.RectangleF = Graph("Extract").OfType(Of goStepNode)().Single().Bounds
        Dim opened As Form = Nothing
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                opened = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                If opened Is Nothing Then Return
                timer.Stop()
                opened.Close()
            End Sub
        timer.Start()
        Dim click As New MouseEventArgs(MouseButtons.Left, 2, CInt(box.X + box.Width / 2) + 10, CInt(box.Y + 5) + 10, 0)
        GetType(GoView).GetMethod("OnMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog.goView1, {click})
        timer.Dispose()
        Assert.True(CType(opened, dlgProgramExecutionTask).isReadOnly)
    End Sub
End Class
