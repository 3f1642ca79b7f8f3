''' <summary>
''' The job's relations as an outline: its steps, triggers, conditions and responses, with the
''' other jobs that its job conditions and job control actions name. The drawn diagram comes
''' later (step 7); this window shows the same relations as a tree.
''' </summary>
Public Class dlgJobDiagram
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private job As IJob

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
    End Sub

    Private Sub dlgJobDiagram_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Text = "Job Diagram - " & job.Name
            diagram.BeginUpdate()
            Dim root As TreeNode = diagram.Nodes.Add(utils.FullyQualifiedJobName(job))
            AddObjects(root, "Triggers", job.Triggers)
            AddObjects(root, "Conditions", job.Conditions)
            Dim steps As TreeNode = root.Nodes.Add("Steps")
            For Each st As IJobStep In job.Steps
                Dim n As TreeNode = steps.Nodes.Add(st.StepNumber & ". " & st.Name)
                AddObjects(n, "Conditions", st.Conditions)
                AddObjects(n, "Responses", st.Responses)
            Next
            AddObjects(root, "Responses", job.Responses)
            diagram.ExpandAll()
            diagram.EndUpdate()
        Catch ex As Exception
            diagram.EndUpdate()
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>Adds a node for each object; job conditions and job control actions name their target job.</summary>
    Private Sub AddObjects(ByVal parent As TreeNode, ByVal caption As String, ByVal objects As IADTObjects)
        If objects.Count = 0 Then Exit Sub
        Dim group As TreeNode = parent.Nodes.Add(caption)
        For Each o As IADTObject In objects
            Dim n As TreeNode = group.Nodes.Add(o.GetDescription)
            Dim targetOID As String = ""
            If TypeOf o Is IJobCondition Then targetOID = CType(o, IJobCondition).TargetJobOID
            If TypeOf o Is IJobControlAction Then targetOID = CType(o, IJobControlAction).TargetJobOID
            If targetOID.Length > 0 Then
                Try
                    n.Nodes.Add("Job: " & utils.FullyQualifiedJobName(CType(Connection.Scheduler.GetObject(targetOID), IJob)))
                Catch ex As Exception
                    n.Nodes.Add("Job: " & targetOID)
                End Try
            End If
            If TypeOf o Is IResponse Then
                For Each a As IADTObject In CType(o, IResponse).actions
                    n.Nodes.Add(a.GetDescription)
                Next
            End If
        Next
    End Sub

    Friend WithEvents diagram As TreeView
    Friend WithEvents btnClose As Button

    Private Sub InitializeComponent()
        diagram = New TreeView
        btnClose = New Button
        Name = "dlgJobDiagram"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Job Diagram", New Size(500, 460), Nothing, btnClose, Nothing)
        btnClose.Text = "Close"
        ShowInTaskbar = True
        DialogLayout.AddField(t, "", diagram, 400)
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Close()
    End Sub

End Class
