''' <summary>
''' A remote agent (a computer that runs jobs for this server): its name, whether it is used, and
''' its connection state. OK saves it; any other close reverts it.
''' </summary>
Public Class dlgRemoteAgent
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private agent As RemoteAgent
    ''' <summary>
    ''' Load reads this flag, so it must be set before ShowDialog. When it is True only OK is
    ''' disabled.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal r As RemoteAgent)
        MyBase.New()
        InitializeComponent()
        Connection = s
        agent = r
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgRemoteAgent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            agentName.Text = agent.Name
            agentEnabled.Checked = agent.Enabled
            status.Text = UI_Utilities.RemoteAgentStatusDescription(agent)
            ' A non-empty LastErrorMessage is added on its own line below the status description.
            ' The label is AutoSize with a maximum width of 280, so long messages wrap.
            If agent.LastErrorMessage.Length > 0 Then status.Text &= Environment.NewLine & agent.LastErrorMessage
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If agentName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter the agent computer's name.", Me)
                Exit Sub
            End If
            agent.Name = agentName.Text.Trim
            agent.Enabled = agentEnabled.Checked
            If Validation.ValidateObject(agent) <> DialogResult.OK Then Exit Sub
            ' This dialog saves the agent itself, after validation and before DialogResult is set.
            ' If Save throws, the error is shown, the dialog stays open and DialogResult is not
            ' OK. A later close then reverts an existing agent that has changes.
            agent.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgRemoteAgent_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Revert runs only for an existing agent that has changes; a new one is not reverted.
            ' Any exception from Revert is caught and ignored, and the close goes ahead.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso agent.IsDirty AndAlso Not agent.IsNew Then agent.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents agentName As TextBox
    Friend WithEvents agentEnabled As CheckBox
    Friend WithEvents status As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        agentName = New TextBox
        agentEnabled = New CheckBox
        status = New Label
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgRemoteAgent"
        agentEnabled.Text = "Enabled"
        status.AutoSize = True
        status.MaximumSize = New Size(280, 0)
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Remote Agent", New Size(400, 180), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Computer:", agentName)
        DialogLayout.AddField(t, "", agentEnabled)
        DialogLayout.AddField(t, "Status:", status)
    End Sub

End Class
