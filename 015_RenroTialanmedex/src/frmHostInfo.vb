''' <summary>
''' Shows this computer's host ID, which licences are locked to, so that it can be copied.
''' </summary>
Friend Class frmHostInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents hostID As New TextBox
    Friend WithEvents btnOK As New Button

    Public Sub New(ByVal id As String)
        MyBase.New()
        Text = "Host Information"
        ClientSize = New Size(360, 100)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent

        Dim caption As New Label With {.Text = "Host ID of this computer:", .Location = New Point(8, 12), .AutoSize = True}
        hostID.Text = id
        ' Read-only lets the ID be selected and copied while the user cannot alter it.
        hostID.ReadOnly = True
        hostID.Location = New Point(8, 32)
        hostID.Size = New Size(344, 20)
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnOK.Location = New Point(277, 66)
        ' OK is both the accept and the cancel button, so Enter and Esc each close the dialog, and
        ' both return DialogResult.OK.
        AcceptButton = btnOK
        CancelButton = btnOK
        Controls.AddRange(New Control() {caption, hostID, btnOK})
    End Sub
End Class
