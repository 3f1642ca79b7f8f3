''' <summary>
''' Shown when the server cannot resolve an account name: the user corrects theName and chooses
''' Retry, or chooses Skip to leave the name out.
''' </summary>
Public Class dlgResolveNameError
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller sets this to the unresolved name before ShowDialog. After Retry it holds the
    ''' trimmed corrected text, which can be empty because Retry does not check it.
    ''' </summary>
    Public theName As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgResolveNameError_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        ' The message is built once at load from the name as the caller passed it.
        message.Text = "The name """ & theName & """ could not be found. Correct it and choose Retry, or choose Skip to leave it out."
        nameBox.Text = theName
    End Sub

    Private Sub btnRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetry.Click
        theName = nameBox.Text.Trim
        ' The caller tells Retry apart from Skip by DialogResult; this handler sets Retry.
        DialogResult = System.Windows.Forms.DialogResult.Retry
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents message As Label
    Friend WithEvents nameBox As TextBox
    Friend WithEvents btnRetry As Button
    Friend WithEvents btnSkip As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        message = New Label
        nameBox = New TextBox
        btnRetry = New Button
        btnSkip = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgResolveNameError"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Name Not Found", New Size(400, 130), btnRetry, btnSkip, btnHelp)
        btnRetry.Text = "Retry"
        btnSkip.Text = "Skip"
        message.AutoSize = True
        message.MaximumSize = New Size(380, 0)
        DialogLayout.AddField(t, "", message)
        DialogLayout.AddField(t, "Name:", nameBox)
    End Sub

End Class
