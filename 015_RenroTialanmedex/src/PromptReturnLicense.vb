''' <summary>
''' Asks whether to return a license, with optional auto-close: the constructor starts a countdown
''' and each tick decrements it and refreshes the label, while Yes or No stop the timer and close
''' with that result.
''' </summary>
Public Class PromptReturnLicense

    Private countdown As Integer

    Public Sub New(ByVal timeLimit As Integer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' A zero or negative limit leaves the timer off, so only a button closes the dialog.
        If (timeLimit > 0) Then
            countdown = timeLimit
            Timer1.Start()
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        countdown -= 1
        ' With a limit of 3, the third tick closes the form without setting DialogResult.
        If (countdown = 0) Then
            Timer1.Stop()
            Me.Close()
        End If
        Label4.Text = String.Format("Continuing without returning license in {0} seconds", countdown.ToString())
    End Sub

    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
        ' Stopping first keeps further ticks from running.
        Timer1.Stop()
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
        Timer1.Stop()
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()
    End Sub
End Class
