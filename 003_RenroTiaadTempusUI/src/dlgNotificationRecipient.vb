''' <summary>
''' A notification recipient (a person): the name and the addresses messages go to, each edited
''' through dlgNotificationAddress. OK writes the fields back and validates the recipient; the
''' caller saves it. Any other close reverts it.
''' </summary>
Public Class dlgNotificationRecipient
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private recipient As NotificationIndividual
    ''' <summary>
    ''' Load and btnEdit_Click read this flag, so it must be set before ShowDialog. It disables OK
    ''' and is passed on to each address dialog. Add and Remove work on recipient.Addresses directly
    ''' and do not check it.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal r As NotificationIndividual, ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        recipient = r
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgNotificationRecipient_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            recipientName.Text = recipient.Name
            RefreshAddresses()
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' The list is rebuilt from recipient.Addresses after every add, edit or remove, so the text
    ''' shown (each a.Address) follows the objects. The current selection is lost on each rebuild.
    ''' </summary>
    Private Sub RefreshAddresses()
        addressList.Items.Clear()
        For Each a As NotificationAddress In recipient.Addresses
            addressList.Items.Add(New ListData(a, a.Address))
        Next
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' The new address joins the collection before its dialog opens. It is taken out again
            ' if that dialog does not return OK, so a cancelled add leaves the collection as it
            ' was.
            Dim a As NotificationAddress = CType(Connection.Scheduler.CreateObject(ClassIDEnum.NotificationAddress), NotificationAddress)
            recipient.Addresses.Add(a)
            Dim dlg As New dlgNotificationAddress(Connection, a)
            If dlg.ShowDialog(Me) <> DialogResult.OK Then recipient.Addresses.Remove(a)
            RefreshAddresses()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click, addressList.DoubleClick
        If addressList.SelectedItem Is Nothing Then Exit Sub
        ' The selected address object is edited in place. The refresh that follows shows whatever
        ' that dialog left in it, whatever result the dialog returned.
        Dim dlg As New dlgNotificationAddress(Connection, CType(CType(addressList.SelectedItem, ListData).value, NotificationAddress))
        dlg.isReadOnly = isReadOnly
        dlg.ShowDialog(Me)
        RefreshAddresses()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If addressList.SelectedItem Is Nothing Then Exit Sub
        ' Removal changes the recipient's collection at once, not on OK. On a close other than OK,
        ' Closing calls Revert only for an existing recipient that has changes.
        recipient.Addresses.Remove(CType(addressList.SelectedItem, ListData).value)
        RefreshAddresses()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If recipientName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter the recipient's name.", Me)
                Exit Sub
            End If
            ' Only the trimmed name is written here, because address changes were applied to the
            ' collection as they were made.
            recipient.Name = recipientName.Text.Trim
            If Validation.ValidateObject(recipient) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgNotificationRecipient_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Revert runs only for an existing recipient that has changes; a new one is not
            ' reverted. Any exception from Revert is caught and ignored, and the close goes ahead.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso recipient.IsDirty AndAlso Not recipient.IsNew Then recipient.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents recipientName As TextBox
    Friend WithEvents addressList As ListBox
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnEdit As Button
    Friend WithEvents btnRemove As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        recipientName = New TextBox
        addressList = New ListBox
        btnAdd = DialogLayout.NewButton("Add...")
        btnEdit = DialogLayout.NewButton("Edit...")
        btnRemove = DialogLayout.NewButton("Remove")
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgNotificationRecipient"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Notification Recipient", New Size(420, 300), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Name:", recipientName)
        DialogLayout.AddField(t, "Addresses:", DialogLayout.ListWithButtons(addressList, btnAdd, btnEdit, btnRemove), 200)
    End Sub

End Class
