''' <summary>
''' A dialog that shows the page at `filename` in an embedded browser next to link labels for
''' activating, requesting a temporary license or evaluating. Callers set `filename` and the three
''' visibility properties before showing it. They read `SelectedButton` once it closes. Each link
''' handler records its choice, sets DialogResult to OK and closes the form, so an OK result always
''' comes with a non-None selection.
''' </summary>
Public Class ActivateOrEvaluate

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Despite the name, this shows or hides the link rather than enabling it.
    ''' </summary>
    Property ActivateButtonEnabled() As Boolean
        Get
            Return Me.btnActivateSoftware.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnActivateSoftware.Visible = Value
        End Set
    End Property
    Property EvaluateButtonEnabled() As Boolean
        Get
            Return Me.btnEvaluate.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnEvaluate.Visible = Value
        End Set
    End Property
    Property TempLicenseButtonEnabled() As Boolean
        Get
            Return Me.btnTempLicense.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.btnTempLicense.Visible = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The values are distinct bits, but each handler here assigns exactly one of them.
    ''' </summary>
    <Flags()> _
    Enum SelectedButtonEnum
        None = 0
        Activate = 1
        RequestTemporary = 2
        Evaluate = 4
    End Enum

    Private Sub btnEvaluate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns Yes instead of OK and leaves `SelectedButton` at None.
    ''' </summary>
    Private Sub btnActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    ''' <summary>
    ''' The path or URL passed to the browser on load; the empty default gives no page to show.
    ''' </summary>
    Public filename As String = ""
    Public SelectedButton As SelectedButtonEnum = SelectedButtonEnum.None


    Private Sub ActivateOrEvaluate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A hidden evaluate link is shown relabelled as "Cancel" so the user still has a way
            ' out, but clicking it still records Evaluate.
            If btnEvaluate.Visible = False Then
                btnEvaluate.Visible = True
                btnEvaluate.Text = "Cancel"
            End If
            ' Any exception from navigation is ignored, so the dialog stays open without the page.
            WebBrowser1.Navigate(filename)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnActivateSoftware_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnActivateSoftware.LinkClicked
        SelectedButton = SelectedButtonEnum.Activate
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnEvaluate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnEvaluate.LinkClicked
        SelectedButton = SelectedButtonEnum.Evaluate
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnTempLicense_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnTempLicense.LinkClicked
        SelectedButton = SelectedButtonEnum.RequestTemporary
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
