''' <summary>
''' Shows the message that the user asked to look up and opens the product's lookup page for it in
''' the default browser.
''' </summary>
Public Class dlgMessageLookup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read both by the constructor, for the text shown, and by the link handler, for the lookup
    ''' address.
    ''' </summary>
    Private info As MessageLookupInfo
    Private details As New TextBox()
    Private WithEvents lookupLink As New LinkLabel()
    Private btnClose As New Button()

    Public Sub New(ByVal lookupInfo As MessageLookupInfo)
        info = lookupInfo
        Me.Text = "Message Lookup"
        Me.ClientSize = New Drawing.Size(420, 220)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent

        details.Multiline = True
        details.ReadOnly = True
        details.TabStop = False
        details.ScrollBars = ScrollBars.Vertical
        details.SetBounds(12, 12, 396, 140)
        ' Shows the code, text, product ID and version; LookupURL and Source are used only in the
        ' link's address.
        details.Text = "Message Number: " & info.MessageCode & vbCrLf & "Message: " & info.MessageText & vbCrLf & vbCrLf & info.ProductID & vbCrLf & info.ProductVersion
        lookupLink.Text = "Look up this message on the support site"
        lookupLink.SetBounds(12, 162, 300, 20)
        btnClose.Text = "Close"
        btnClose.DialogResult = DialogResult.Cancel
        btnClose.SetBounds(333, 186, 75, 25)
        ' Esc closes through btnClose with DialogResult.Cancel; the dialog has no accept button.
        Me.CancelButton = btnClose
        Me.Controls.AddRange(New Control() {details, lookupLink, btnClose})
    End Sub

    Private Sub lookupLink_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lookupLink.LinkClicked
        ' A LookupURL that already contains "?" gets "&product=..." appended, and otherwise
        ' "?product=...". Each value passes through Uri.EscapeDataString, so a version "5.0 beta"
        ' is sent as "5.0%20beta" and an "&" inside a value cannot split the query.
        Try
            ' The product, version, message code and source go to the lookup page as query values.
            Dim address As String = info.LookupURL & If(info.LookupURL.Contains("?"), "&", "?") & "product=" & Uri.EscapeDataString(info.ProductID) & _
                "&version=" & Uri.EscapeDataString(info.ProductVersion) & "&code=" & Uri.EscapeDataString(info.MessageCode) & _
                "&source=" & Uri.EscapeDataString(info.Source)
            ' UseShellExecute lets the shell open the address in the default browser instead of
            ' starting it as a program.
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {.FileName = address, .UseShellExecute = True})
        Catch ex As Exception
            ' Any failure to open the address is reported in a message box and goes no further
            ' than this handler.
            MsgBox("Cannot open the lookup page: " & ex.Message)
        End Try
    End Sub
End Class
