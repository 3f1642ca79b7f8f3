''' <summary>
''' The job variables a step can use in its command line or script (written %name%): the job's own
''' and those of the job's group and of each group above it, nearest first, with where they come from.
''' </summary>
Public Class JobVariableList
    Inherits UserControl

    Private variables As New ListView

    Public Sub New()
        variables.View = View.Details
        variables.FullRowSelect = True
        variables.Columns.Add("Variable", 150)
        variables.Columns.Add("Value", 200)
        variables.Columns.Add("Defined in", 150)
        variables.Dock = DockStyle.Fill
        Controls.Add(variables)
    End Sub

    Public Sub Initialize(ByVal context As UIShared.ClientContext, ByVal jobStep As IJobStep, ByVal job As IJob)
        variables.Items.Clear()
        For Each v As JobVariable In job.JobVariables
            variables.Items.Add(New ListViewItem(New String() {v.Name, v.Value, "Job"}))
        Next
        Dim g As IJobGroup = job.Group
        While g IsNot Nothing
            For Each v As JobVariable In g.JobVariables
                variables.Items.Add(New ListViewItem(New String() {v.Name, v.Value, "Group " & g.Name}))
            Next
            g = g.ParentGroup
        End While
    End Sub
End Class
