''' <summary>
''' A form that shows a status line and a progress bar, which callers advance by explicit steps or
''' let a timer advance after StartProgressBar. Status text goes through a delegate run on the
''' form's thread.
''' </summary>
Public Class splash
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Icon = New System.Drawing.Icon(GetType(dlgConsole), "adtempus.ico")

        'Add any initialization after the InitializeComponent() call
        DoStatusUpdate = AddressOf StatusUpdateProc

    End Sub

#End Region

    Public Delegate Sub StatusUpdateDelegate(ByVal txt As String)
    Dim DoStatusUpdate As StatusUpdateDelegate


    Private Sub StatusUpdateProc(ByVal txt As String)
        statusText.Text = txt
        statusText.Refresh()
    End Sub

    ''' <summary>
    ''' Invoke waits until StatusUpdateProc has run on the form's thread, so the label is updated
    ''' before this returns.
    ''' </summary>
    Public Sub ShowStatus(ByVal txt As String)
        ' Perform this operation on the form thread
        Invoke(DoStatusUpdate, New Object() {txt})
    End Sub

    ''' <summary>
    ''' Each call restarts the bar from zero, and each step adds tickSize: for example, barSize 100
    ''' and tickSize 10 fill it in ten steps.
    ''' </summary>
    Public Sub ShowProgressBar(ByVal barSize As Integer, ByVal tickSize As Integer)
        ProgressBar1.Value = 0
        ProgressBar1.Maximum = barSize
        ProgressBar1.Step = tickSize
        ProgressBar1.Visible = True
    End Sub

    Public Sub HideProgressBar()
        ProgressBar1.Visible = False
        ' Stopping the timer here keeps a hidden bar from being stepped.
        Timer1.Stop()
    End Sub

    Public Sub StepProgressBar()
        ProgressBar1.PerformStep()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ProgressBar1.PerformStep()
    End Sub

    Public Sub StartProgressBar()
        Timer1.Start()
    End Sub
End Class
