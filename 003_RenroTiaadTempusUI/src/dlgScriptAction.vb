''' <summary>
''' A script action of a response: the script that runs, chosen or written through the script
''' selector. OK writes the script back and validates the action; any other close reverts it.
''' </summary>
Public Class dlgScriptAction
    Inherits System.Windows.Forms.Form

    Protected Connection As UIShared.ClientContext
    Protected job As IJob
    Protected action As ScriptAction
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob, ByVal a As ScriptAction)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
        action = a
        DialogLayout.SetHelp(Me, HelpProvider1)
        ' Set here, before Load passes the connection and the script to the selector.
        ScriptSelector1.CodeTemplateID = "task"
    End Sub

    Private Sub dlgScriptAction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            ScriptSelector1.Connection = Connection
            ScriptSelector1.CreateShared = False
            ScriptSelector1.Script = action.Script
            ScriptSelector1.IsReadOnly = isReadOnly
            ' Load reads isReadOnly once, so the caller must set it before the form is shown; OK
            ' is then disabled and the action cannot be written.
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' A missing script keeps the dialog open without touching the action.
            If ScriptSelector1.Script Is Nothing Then
                ErrorHandling.ShowError("Select or write the script to run.", Me)
                Exit Sub
            End If
            ' The script is written into the action before validation so ValidateObject checks the
            ' new value; if validation fails, the dialog stays open with the action already
            ' changed.
            action.Script = ScriptSelector1.Script
            If Validation.ValidateObject(action) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgScriptAction_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any close other than OK, including the title-bar close, reverts a dirty action,
            ' which undoes a script written by an OK attempt that failed validation; errors from
            ' Revert are swallowed so they cannot block closing.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso action.IsDirty Then action.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents ScriptSelector1 As scriptSelector
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        ScriptSelector1 = New scriptSelector
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgScriptAction"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Script Action", New Size(440, 160), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Script:", ScriptSelector1)
    End Sub

End Class
