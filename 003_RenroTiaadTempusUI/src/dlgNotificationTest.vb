''' <summary>
''' Asks for the address that a test notification is sent to. After OK, recipient holds it.
''' </summary>
Public Class dlgNotificationTest
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stays "" unless OK succeeds, so the caller should read it only after ShowDialog returns OK.
    ''' It holds the trimmed text.
    ''' </summary>
    Public recipient As String = ""

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A blank or whitespace-only entry keeps the dialog open. Otherwise the text is trimmed
        ' before it is stored, so an entry with leading or trailing spaces comes back without
        ' them.
        If address.Text.Trim.Length = 0 Then
            ErrorHandling.ShowError("Enter the address to send the test message to.", Me)
            Exit Sub
        End If
        recipient = address.Text.Trim
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents address As TextBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        address = New TextBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgNotificationTest"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Send Test Message", New Size(380, 110), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Send the test message to:", address)
    End Sub

End Class
