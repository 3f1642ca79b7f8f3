''' <summary>
''' Takes a licence certificate pasted as text; the caller reads license.Text after OK.
''' </summary>
Friend Class frmPasteLicense
    Inherits System.Windows.Forms.Form

    Friend WithEvents license As New TextBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    Public Sub New()
        MyBase.New()
        Text = "Enter License"
        ClientSize = New Size(480, 320)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent

        Dim prompt As New Label With {.Text = "Paste the license certificate you received:", .Location = New Point(8, 8), .AutoSize = True}
        ' Multiline without word wrap, and with both scroll bars, keeps each pasted certificate
        ' line on its own row; long lines scroll sideways rather than wrapping.
        license.Multiline = True
        license.ScrollBars = ScrollBars.Both
        license.WordWrap = False
        license.Location = New Point(8, 28)
        license.Size = New Size(464, 248)
        btnOK.Text = "OK"
        ' Clicking OK or Cancel closes the dialog with that result, so the caller reads
        ' license.Text only when the result is OK.
        btnOK.DialogResult = DialogResult.OK
        btnOK.Location = New Point(316, 286)
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(397, 286)
        ' Because the box does not accept Return, Enter inside it triggers OK instead of adding a
        ' line, and Esc cancels.
        AcceptButton = btnOK
        CancelButton = btnCancel
        Controls.AddRange(New Control() {prompt, license, btnOK, btnCancel})
    End Sub
End Class
