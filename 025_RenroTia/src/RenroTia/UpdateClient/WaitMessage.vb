' A dialog form: its Title property maps to the window caption, and its OK and Cancel handlers set
' DialogResult and close the form.
Namespace RenroTia.UpdateClient
Public Class WaitMessage

    ''' <summary>
    ''' Reads and writes the form's Text, so setting Title changes the caption shown.
    ''' </summary>
    Public property Title as String
        Get
            Return Me.Text
        End Get
        Set(ByVal Value as String)
            Me.Text = Value
        End Set
    End Property
    
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
End Namespace
