' Looks up accounts by name on the server's host computer, one lookup per Find, and builds a
' checked list that becomes SelectedItems on OK. Each account found is added already checked; the
' user can uncheck entries before confirming. Pressing Enter runs Find, because the Find button is
' the form's accept button.
Imports RenroTia.adTempus.Client

''' <summary>
''' Finds accounts of the server's computer by name: each name found is added to the list, and the
''' checked accounts are SelectedItems on OK.
''' </summary>
Public Class dlgSecEntitySearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Filled only by OK, from the checked entries; after Cancel it stays empty.
    ''' </summary>
    Public SelectedItems As New SecEntityCollection

    Private Connection As UIShared.ClientContext

    Public Sub New(ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgSecEntitySearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Me.Text = "Find Accounts on " & Connection.Scheduler.HostComputer
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        ' A blank or spaces-only name is ignored.
        If searchName.Text.Trim.Length = 0 Then Exit Sub
        Try
            ' The name box is cleared only after a successful lookup, so a failed one leaves the
            ' text in place to correct.
            Dim found As ISecEntity = Connection.Scheduler.LookupAccount(Connection.Scheduler.HostComputer, searchName.Text.Trim)
            ' The second argument adds the entry already checked; it is shown as domain\name.
            accounts.Items.Add(New ListData(found, found.Domain & "\" & found.Name), True)
            searchName.Clear()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For Each item As ListData In accounts.CheckedItems
            ' Only checked entries are returned; unchecked ones are dropped.
            SelectedItems.Add(CType(item.value, ISecEntity))
        Next
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents searchName As TextBox
    Friend WithEvents btnFind As Button
    Friend WithEvents accounts As CheckedListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        searchName = New TextBox
        btnFind = DialogLayout.NewButton("Find")
        accounts = New CheckedListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgSecEntitySearch"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Find Accounts", New Size(400, 300), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Account name:", searchName)
        DialogLayout.AddField(t, "", btnFind)
        btnFind.Dock = DockStyle.None
        AcceptButton = btnFind
        DialogLayout.AddField(t, "Accounts found:", accounts, 180)
    End Sub

End Class
