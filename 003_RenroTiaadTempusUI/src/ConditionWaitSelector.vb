''' <summary>
''' How long a job waits for a condition to be met: not at all (0), a number of seconds, or
''' without limit (-1).
''' </summary>
Public Class ConditionWaitSelector
    Inherits UserControl

    Private WithEvents noWait As New RadioButton
    Private WithEvents waitFor As New RadioButton
    Private WithEvents waitForever As New RadioButton
    Private seconds As New NumericUpDown

    Public Sub New()
        noWait.Text = "Do not wait"
        waitFor.Text = "Wait up to (seconds):"
        waitForever.Text = "Wait indefinitely"
        ' Raising the maximum lets the WaitLimit setter assign any positive Integer to
        ' seconds.Value without an out-of-range exception.
        seconds.Maximum = Integer.MaxValue
        Dim flow As New FlowLayoutPanel
        flow.Dock = DockStyle.Fill
        flow.FlowDirection = FlowDirection.TopDown
        For Each c As Control In New Control() {noWait, waitFor, seconds, waitForever}
            c.AutoSize = True
            flow.Controls.Add(c)
        Next
        Controls.Add(flow)
        Height = 110
        ' Going through the setter starts the control on Do not wait with the seconds box
        ' disabled.
        WaitLimit = 0
    End Sub

    Public Property WaitLimit() As Integer
        Get
            If waitForever.Checked Then Return -1
            If waitFor.Checked Then Return CInt(seconds.Value)
            Return 0
        End Get
        Set(ByVal value As Integer)
            ' Any negative value selects Wait indefinitely, not only -1. Exactly one button ends
            ' up checked for every input.
            noWait.Checked = (value = 0)
            waitFor.Checked = (value > 0)
            waitForever.Checked = (value < 0)
            ' The seconds box keeps its previous number unless the value is positive. For example,
            ' 45 checks waitFor, shows 45 and enables the box.
            If value > 0 Then seconds.Value = value
            seconds.Enabled = waitFor.Checked
        End Set
    End Property

    Private Sub waitFor_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles waitFor.CheckedChanged
        seconds.Enabled = waitFor.Checked
    End Sub
End Class
