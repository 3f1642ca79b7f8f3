''' <summary>
''' An information message with a "Do not show this message again" box. When the box is ticked,
''' the message's ID is recorded as hidden in the console's settings, and callers that check
''' MessageHidden for that ID no longer show it.
''' </summary>
Public Class dlgHideableMessage
    Inherits System.Windows.Forms.Form

    Private messageID As String
    Private context As UIShared.ClientContext

    Public Sub New(ByVal id As String, ByVal title As String, ByVal message As String, ByVal theContext As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        messageID = id
        context = theContext
        Text = title
        messageText.Text = message
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If hideMessage.Checked Then context.Settings.HideMessage(messageID)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Friend WithEvents messageText As Label
    Friend WithEvents hideMessage As CheckBox
    Friend WithEvents btnOK As Button

    Private Sub InitializeComponent()
        messageText = New Label
        hideMessage = New CheckBox
        btnOK = New Button
        Name = "dlgHideableMessage"
        messageText.AutoSize = True
        messageText.MaximumSize = New Size(400, 0)
        hideMessage.Text = "Do not show this message again"
        hideMessage.AutoSize = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "", New Size(430, 190), btnOK, Nothing, Nothing)
        DialogLayout.AddField(t, "", messageText)
        DialogLayout.AddField(t, "", hideMessage)
    End Sub

End Class
