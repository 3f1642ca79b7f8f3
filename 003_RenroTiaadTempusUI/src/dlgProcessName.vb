''' <summary>
''' Asks for the name of a process (for example notepad.exe) that a process trigger watches.
''' ProcessName holds the name in and out.
''' </summary>
Public Class dlgProcessName
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller sets the initial text, and Load shows it. After OK the field holds the trimmed
    ''' entry; after Cancel it keeps the caller's value.
    ''' </summary>
    Public ProcessName As String = ""
    Public isReadOnly As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgProcessName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        processNameBox.Text = ProcessName
        ' isReadOnly must be set before ShowDialog. When it is True, OK cannot be used, so the
        ' dialog cannot return OK and ProcessName stays unchanged.
        btnOK.Enabled = Not isReadOnly
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A blank or whitespace-only name keeps the dialog open and leaves ProcessName unchanged.
        If processNameBox.Text.Trim.Length = 0 Then
            ErrorHandling.ShowError("Enter the name of the process.", Me)
            Exit Sub
        End If
        ProcessName = processNameBox.Text.Trim
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents processNameBox As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        processNameBox = New TextBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgProcessName"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Process", New Size(360, 100), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Process name (for example notepad.exe):", processNameBox)
    End Sub

End Class
