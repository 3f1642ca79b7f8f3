' Shows one message's formatted code, text and additional properties in a dialog, and lets the
' user copy them, open links in them, or ask the owning viewer for a lookup or help. The
' constructor stores the message and viewer that the Load handler and every click handler later
' read, so both must be set before the form is shown. Icon, help-button availability and
' lookup-link visibility all come from the viewer.
Option Explicit On
Option Infer Off
Option Strict On

Imports RenroTia.adTempus.Shared

Friend Class MessageDetail
    Inherits System.Windows.Forms.Form

    Private message As Message
    ''' <summary>
    ''' Owning viewer; it supplies display settings and carries out the lookup and help actions.
    ''' </summary>
    Private viewer As MessageViewer

#Region " Constructors "

    Public Sub New(ByVal parent As MessageViewer, ByVal m As Message)
        InitializeComponent()

        Me.message = m
        Me.viewer = parent
        Me.Icon = Me.viewer.Icon

        ' Help is enabled only when both conditions hold; a message with an empty HelpContext
        ' keeps it disabled even if the viewer shows help.
        Me.btnHelp.Enabled = parent.ShowHelpButton AndAlso Not String.IsNullOrEmpty(m.HelpContext)
    End Sub

#End Region

#Region " Form Events "

#Region " Normal Form Events "

    '------------------------------------------------------------------------------
    ' Event: Form close
    ' Closes the form
    '------------------------------------------------------------------------------
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub MessageDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.messageNumber.Text = Me.message.FormattedMessageCode
        Me.messageText.Text = Me.message.Text
        Me.additionalInfo.Text = Me.message.AdditionalPropertiesList()

        ' Visibility is read from the viewer once, at load time.
        Me.errorLookupLink.Visible = Me.viewer.ErrorLinkEnabled
    End Sub

#End Region

#Region " Link Events "

    '------------------------------------------------------------------------------
    ' Event: LinkClicked
    ' Opens the default browser with the associated url
    '------------------------------------------------------------------------------
    Private Sub additionalInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles additionalInfo.LinkClicked
        Try
            ' With UseShellExecute the shell opens the link text with its associated program, such
            ' as the default browser for a URL; any failure is swallowed so the dialog stays open.
            System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo() With {.FileName = e.LinkText, .UseShellExecute = True})
        Catch ex As Exception
            ' ignore it, not sure what they are doing here and they should be more specific here
        End Try
    End Sub

    '------------------------------------------------------------------------------
    ' Event: Copy to clipboard
    '------------------------------------------------------------------------------
    Private Sub copyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles copyToClipboard.Click
        Dim info As System.Text.StringBuilder = New System.Text.StringBuilder()
        info.AppendLine("Message Number: " & Me.message.FormattedMessageCode)
        info.AppendLine("Message: " & Me.message.Text)
        ' With no additional properties, the clipboard holds only the number and message lines.
        If Me.message.AdditionalProperties.Count > 0 Then
            info.AppendLine("Additional Information:")
            info.AppendLine(Me.message.AdditionalPropertiesList())
        End If
        Clipboard.SetText(info.ToString())
    End Sub

#End Region

    Private Sub errorLookupLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles errorLookupLink.LinkClicked
        ' Passes this form so the viewer can use it as the lookup's owner.
        Me.viewer.ShowLookup(Me, Me.message)
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Me.viewer.ShowHelpForMessage(Me.message)
    End Sub

#End Region

End Class
