''' <summary>
''' The details of one log message: when, what kind, where, for which job, instance and step, and
''' the full message text. Shown only; nothing is changed.
''' </summary>
Public Class dlgEventDetail
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The client connection, used only to turn the event's job identifier into a readable job
    ''' name.
    ''' </summary>
    Private Connection As UIShared.ClientContext
    Private ev As ILogEvent

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal theEvent As ILogEvent)
        MyBase.New()
        InitializeComponent()
        Connection = s
        ev = theEvent
        ' Help is wired in the constructor, after InitializeComponent has created HelpProvider1.
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgEventDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        ' All rows share one Try, so an exception stops the list at the row that failed and shows
        ' the error, while rows added before it stay.
        Try
            AddDetail("Time", CStr(ev.MessageTimestamp))
            AddDetail("Type", GetMessageTypeDescription(ev.MessageType))
            AddDetail("Computer", ev.ComputerName)
            ' The Job, Instance and Step rows are added only when the event names a job; a Nothing
            ' or empty JobOID skips all three.
            If ev.JobOID IsNot Nothing AndAlso ev.JobOID.Length > 0 Then
                Dim jobName As String
                Try
                    jobName = utils.FullyQualifiedJobName(CType(Connection.Scheduler.GetObject(ev.JobOID), IJob))
                Catch ex As Exception
                    jobName = ev.JobOID
                End Try
                AddDetail("Job", jobName)
                AddDetail("Instance", CStr(ev.instanceID))
                AddDetail("Step", CStr(ev.StepNumber))
            End If
            AddDetail("Message ID", CStr(ev.MessageID))
            messageText.Text = ev.Message
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Each row has two cells, caption then value, matching the two unlabeled columns built in
    ''' InitializeComponent.
    ''' </summary>
    Private Sub AddDetail(ByVal caption As String, ByVal value As String)
        details.Items.Add(New ListViewItem(New String() {caption, value}))
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Clipboard.SetText(messageText.Text)
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents details As ListView
    Friend WithEvents messageText As TextBox
    Friend WithEvents btnCopy As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        details = New ListView
        messageText = New TextBox
        btnCopy = DialogLayout.NewButton("Copy message")
        btnClose = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgEventDetail"
        details.View = View.Details
        details.FullRowSelect = True
        details.Columns.Add("", 110)
        details.Columns.Add("", 300)
        messageText.Multiline = True
        messageText.ReadOnly = True
        messageText.ScrollBars = ScrollBars.Vertical
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Message Details", New Size(460, 400), Nothing, btnClose, btnHelp)
        btnClose.Text = "Close"
        DialogLayout.AddField(t, "", details, 160)
        DialogLayout.AddField(t, "", messageText, 150)
        DialogLayout.AddField(t, "", btnCopy)
    End Sub

End Class
