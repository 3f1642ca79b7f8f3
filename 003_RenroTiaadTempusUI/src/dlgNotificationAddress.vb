''' <summary>
''' One address of a notification recipient: the address (e-mail address, instant messenger ID
''' or pager number), the service provider that delivers to it (none for e-mail) and whether it
''' is used. OK writes the fields back, validates the address and saves it unless it belongs to a
''' recipient that is saved with it; any other close reverts it.
''' </summary>
Public Class dlgNotificationAddress
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private address As NotificationAddress
    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal a As NotificationAddress)
        MyBase.New()
        InitializeComponent()
        Connection = s
        address = a
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgNotificationAddress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            addressText.Text = address.Address
            addressEnabled.Checked = address.Enabled
            ' The first entry carries Nothing and stands for e-mail delivery, which needs no
            ' provider. It stays selected unless a provider has the OID of the address's current
            ' one.
            provider.Items.Add(New ListData(Nothing, "E-mail"))
            provider.SelectedIndex = 0
            For Each p As IMessagingServiceProvider In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.MessagingServiceProvider)
                provider.Items.Add(New ListData(p, p.Name))
                If address.Provider IsNot Nothing AndAlso address.Provider.OID = p.OID Then provider.SelectedIndex = provider.Items.Count - 1
            Next
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' A blank address is rejected before any field is written, so the object stays
            ' unchanged.
            If addressText.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter the address.", Me)
                Exit Sub
            End If
            address.Address = addressText.Text.Trim
            address.Enabled = addressEnabled.Checked
            ' Picking "E-mail" stores Nothing as the provider.
            address.Provider = CType(CType(provider.SelectedItem, ListData).value, MessagingServiceProvider)
            If Validation.ValidateObject(address) <> DialogResult.OK Then Exit Sub
            ' The address is saved here only when it has no parent object; one that has a parent
            ' is left unsaved, for its recipient to save along with it.
            If address.ParentObject Is Nothing Then address.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgNotificationAddress_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' A changed address is reverted on any close without OK, including one left unsaved
            ' because it has a parent; errors are swallowed.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso address.IsDirty Then address.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents addressText As TextBox
    Friend WithEvents provider As ComboBox
    Friend WithEvents addressEnabled As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        addressText = New TextBox
        provider = New ComboBox
        addressEnabled = New CheckBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgNotificationAddress"
        provider.DropDownStyle = ComboBoxStyle.DropDownList
        addressEnabled.Text = "Enabled"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Notification Address", New Size(400, 160), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Address:", addressText)
        DialogLayout.AddField(t, "Delivered by:", provider)
        DialogLayout.AddField(t, "", addressEnabled)
    End Sub

End Class
