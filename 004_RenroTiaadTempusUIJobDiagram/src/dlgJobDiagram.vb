' Shows one job as a diagram in a Northwoods Go view, drawn by JobDiagrammer. Load creates the
' diagrammer over goView1, the connection's scheduler and the images list, then draws the job and
' lays it out. Each toolbar handler calls the diagrammer and then invalidates the view so that the
' change is repainted. A double click finds the scheduler object behind the clicked element and
' passes it to JobObjectEditor. The toolbar handlers use the diagrammer that Load creates, so they
' depend on Load having run first.
Imports Northwoods.Go
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI

''' <summary>
''' The console's diagram of a job and the jobs that its job conditions and job control actions link
''' it to. The toolbar expands or collapses every job, shows or hides the links' labels and lays the
''' diagram out again; a double click on a job, node or link opens its object, read-only.
''' </summary>
Public Class dlgJobDiagram
    Inherits System.Windows.Forms.Form

    Private Context As UIShared.ClientContext
    Private job As IJob
    Friend diagrammer As JobDiagrammer

    Public Sub New(ByVal theContext As UIShared.ClientContext, ByVal _job As IJob)
        MyBase.New()
        InitializeComponent()
        Context = theContext
        job = _job
    End Sub

    Private Sub dlgJobDiagram_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Text = "Job Diagram - " & job.Name
            ' The diagrammer draws with the images list, which holds one placeholder per
            ' ImageIndexesEnum value.
            diagrammer = New JobDiagrammer(goView1, Context.Scheduler, images)
            ' DrawJobs takes a collection, so the single job is wrapped in one; LayoutAll then
            ' arranges what was drawn.
            Dim jobs As New ObjectCollection()
            jobs.Add(job)
            diagrammer.DrawJobs(jobs)
            diagrammer.LayoutAll()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnExpand_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        diagrammer.ExpandJobs(True)
        ' Invalidate makes the view repaint after the diagrammer has changed the diagram.
        goView1.Invalidate()
    End Sub

    Private Sub btnCollapse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollapse.Click
        diagrammer.ExpandJobs(False)
        goView1.Invalidate()
    End Sub

    Private Sub btnLabels_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLabels.Click
        ' CheckOnClick toggles Checked before Click runs, so the new state is passed on. The
        ' button starts checked, so labels are shown first.
        diagrammer.ShowLinkLabels(btnLabels.Checked)
        goView1.Invalidate()
    End Sub

    Private Sub btnLayout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLayout.Click
        diagrammer.LayoutAll()
        goView1.Invalidate()
    End Sub

    Private Sub goView1_ObjectDoubleClicked(ByVal sender As Object, ByVal e As GoObjectEventArgs) Handles goView1.ObjectDoubleClicked
        Dim node As IADTNode = TryCast(e.GoObject, IADTNode)
        Dim link As IADTLink = TryCast(e.GoObject, IADTLink)
        ' Job subgraphs are tested first. Nodes and links are opened with their own job and step
        ' so that the editor shows the object in context, and elements with no object do nothing.
        If TypeOf e.GoObject Is JobSubGraph Then
            Dim theJob As IJob = CType(e.GoObject, JobSubGraph).job
            JobObjectEditor.EditObject(Context, theJob, Nothing, True, theJob, Me)
        ElseIf Not node Is Nothing AndAlso Not node.GetObject Is Nothing Then
            JobObjectEditor.EditObject(Context, node.GetJob, node.GetStep, True, node.GetObject, Me)
        ElseIf Not link Is Nothing AndAlso Not link.GetObject Is Nothing Then
            JobObjectEditor.EditObject(Context, link.GetJob, link.GetStep, True, link.GetObject, Me)
        End If
    End Sub

    Friend WithEvents goView1 As GoView
    Friend WithEvents toolBar1 As ToolStrip
    Friend WithEvents btnExpand As ToolStripButton
    Friend WithEvents btnCollapse As ToolStripButton
    Friend WithEvents btnLabels As ToolStripButton
    Friend WithEvents btnLayout As ToolStripButton
    ''' <summary>
    ''' One blank placeholder icon for each value of ImageIndexesEnum, in its order.
    ''' </summary>
    Friend images As ImageList

    Private Sub InitializeComponent()
        goView1 = New GoView()
        toolBar1 = New ToolStrip()
        btnExpand = New ToolStripButton("Expand All")
        btnCollapse = New ToolStripButton("Collapse All")
        btnLabels = New ToolStripButton("Link Labels")
        btnLayout = New ToolStripButton("Rearrange")
        images = New ImageList()
        For Each i As ImageIndexesEnum In [Enum].GetValues(GetType(ImageIndexesEnum))
            images.Images.Add(New Bitmap(16, 16))
        Next
        btnLabels.Checked = True
        btnLabels.CheckOnClick = True
        toolBar1.Items.AddRange(New ToolStripItem() {btnExpand, btnCollapse, btnLabels, btnLayout})
        goView1.Dock = DockStyle.Fill
        Me.Controls.Add(goView1)
        Me.Controls.Add(toolBar1)
        Me.ClientSize = New Size(900, 600)
        Me.Name = "dlgJobDiagram"
        Me.ShowInTaskbar = True
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub

End Class
