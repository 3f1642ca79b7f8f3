''' <summary>
''' A file capture action of a response: the files that are captured into the job's history, each
''' a file specification edited through dlgFileCaptureSpec. OK writes the list back and validates
''' the action; any other close reverts it.
''' </summary>
Public Class dlgFileCaptureAction
    Inherits System.Windows.Forms.Form

    Protected Connection As UIShared.ClientContext
    Protected job As IJob
    ''' <summary>
    ''' The action being edited. Its Files collection changes only in OK, while the specs inside it
    ''' may be edited in place by dlgFileCaptureSpec.
    ''' </summary>
    Protected action As FileCaptureAction
    ''' <summary>
    ''' Disables OK here and is passed on to each spec dialog, so set it before showing the form.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob, ByVal a As FileCaptureAction)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
        action = a
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgFileCaptureAction_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            For Each spec As FileCaptureSpec In action.Files
                fileList.Items.Add(New ListData(spec, spec.Filespec))
            Next
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            Dim spec As FileCaptureSpec = CType(Connection.Scheduler.CreateObject(ClassIDEnum.FileCaptureSpec), FileCaptureSpec)
            Dim dlg As New dlgFileCaptureSpec(Connection, spec)
            dlg.isReadOnly = isReadOnly
            ' A new spec is created through the scheduler and listed only if its dialog returns
            ' OK; otherwise it is simply left out.
            If dlg.ShowDialog(Me) = DialogResult.OK Then fileList.Items.Add(New ListData(spec, spec.Filespec))
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Also runs on double-click. The selected spec is edited in place, and after OK the list text
    ''' is refreshed from its new Filespec.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEdit.Click, fileList.DoubleClick
        If fileList.SelectedItem Is Nothing Then Exit Sub
        Dim item As ListData = CType(fileList.SelectedItem, ListData)
        Dim dlg As New dlgFileCaptureSpec(Connection, CType(item.value, FileCaptureSpec))
        dlg.isReadOnly = isReadOnly
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            item.displayName = CType(item.value, FileCaptureSpec).Filespec
            UI_Utilities.RefreshListText(fileList)
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' Removing only drops the entry from the list. The action keeps the spec until OK rewrites
        ' Files.
        If fileList.SelectedIndex >= 0 Then fileList.Items.RemoveAt(fileList.SelectedIndex)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If fileList.Items.Count = 0 Then
                ErrorHandling.ShowError("Add at least one file to capture.", Me)
                Exit Sub
            End If
            ' Files is cleared and refilled in list order, so additions, removals and the
            ' on-screen order all reach the action together.
            action.Files.RemoveAll()
            For Each item As ListData In fileList.Items
                action.Files.Add(item.value)
            Next
            ' If validation fails, the dialog stays open with Files already rewritten, and a later
            ' Cancel lets the Closing handler revert it.
            If Validation.ValidateObject(action) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgFileCaptureAction_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any close without OK reverts the action if it has changes. Errors here are ignored
            ' so closing is never blocked.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso action.IsDirty Then action.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents fileList As ListBox
    Friend WithEvents btnAdd As Button
    Friend WithEvents btnEdit As Button
    Friend WithEvents btnRemove As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        fileList = New ListBox
        btnAdd = DialogLayout.NewButton("Add...")
        btnEdit = DialogLayout.NewButton("Edit...")
        btnRemove = DialogLayout.NewButton("Remove")
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgFileCaptureAction"
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "File Capture Action", New Size(420, 300), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Files to capture:", DialogLayout.ListWithButtons(fileList, btnAdd, btnEdit, btnRemove), 240)
    End Sub

End Class
