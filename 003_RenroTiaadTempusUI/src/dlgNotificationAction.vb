''' <summary>
''' A notification action of a response: the recipients and groups that are notified, ticked in
''' the list of the server's notification recipients. OK writes the recipients back and validates
''' the action; any other close reverts it.
''' </summary>
Public Class dlgNotificationAction
    Inherits System.Windows.Forms.Form

    Protected Connection As UIShared.ClientContext
    Protected job As IJob
    Protected action As NotificationAction
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob, ByVal a As NotificationAction)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
        action = a
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgNotificationAction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            ' Groups are listed before individuals, and each group's caption is prefixed with
            ' "Group: " to tell the two apart.
            For Each cid As ClassIDEnum In New ClassIDEnum() {ClassIDEnum.NotificationGroup, ClassIDEnum.NotificationIndividual}
                For Each r As IADTObject In Connection.Scheduler.GetObjectsForClass(cid)
                    Dim caption As String = If(cid = ClassIDEnum.NotificationGroup, "Group: ", "") & r.GetDescription
                    ' An entry starts ticked when its OID is already among the action's
                    ' recipients.
                    recipientList.Items.Add(New ListData(r, caption), action.Recipients.Contains(r.OID))
                Next
            Next
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' At least one entry must be ticked; otherwise nothing is written to the action.
            If recipientList.CheckedItems.Count = 0 Then
                ErrorHandling.ShowError("Select at least one recipient.", Me)
                Exit Sub
            End If
            ' The recipients are rebuilt rather than merged: the list is cleared, then each ticked
            ' entry's object is added in list order, so unticked entries drop out.
            action.Recipients.RemoveAll()
            For Each item As ListData In recipientList.CheckedItems
                action.Recipients.Add(item.value)
            Next
            ' The action is not saved here; a failed validation leaves the new recipients in place
            ' until a Cancel reverts them.
            If Validation.ValidateObject(action) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgNotificationAction_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' A changed action is reverted on any close without OK, and errors are swallowed.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso action.IsDirty Then action.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents recipientList As CheckedListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        recipientList = New CheckedListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgNotificationAction"
        recipientList.CheckOnClick = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Notification Action", New Size(400, 320), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Notify:", recipientList, 260)
    End Sub

End Class
