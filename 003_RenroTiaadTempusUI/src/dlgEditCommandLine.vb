' Dialog that lets the user edit a command line and closes with OK or Cancel, so a caller can read
' the edited text from CommandLine afterwards.
Option Compare Text

Public Class dlgEditCommandLine
    ''' <summary>
    ''' No backing field; it reads and writes the editor control directly.
    ''' </summary>
    Property CommandLine() As String
        Get
            Return Me.commandLineEditor.Text
        End Get

        Set(ByVal value As String)
            Me.commandLineEditor.Text = value
        End Set
    End Property

    Public Sub New(ByVal txt As String)
        InitializeComponent()

        ' This must come after InitializeComponent, which creates the editor control.
        Me.CommandLine = txt
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
