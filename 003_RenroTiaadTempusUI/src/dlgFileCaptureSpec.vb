''' <summary>
''' One file specification: a file name or wildcard pattern, whether subfolders are searched,
''' and (when ShowOptions is set) whether a missing file is an error. The spec is edited in
''' place; any close other than OK reverts it.
''' </summary>
Public Class dlgFileCaptureSpec
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The caller must set these public fields before ShowDialog, because Load reads them.
    ''' </summary>
    Public Connection As UIShared.ClientContext
    Public spec As FileCaptureSpec
    ''' <summary>
    ''' This only disables OK. The controls stay editable, and closing reverts any change.
    ''' </summary>
    Public isReadOnly As Boolean = False
    ''' <summary>
    ''' When False, the Required box is hidden and OK does not write it, so spec.Required keeps its
    ''' earlier value.
    ''' </summary>
    Public ShowOptions As Boolean = True
    Public HelpTopic As String = ""

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal theSpec As FileCaptureSpec)
        MyBase.New()
        InitializeComponent()
        Connection = s
        spec = theSpec
    End Sub

    Private Sub dlgFileCaptureSpec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
            ' A HelpTopic that is Nothing or empty attaches help without a topic.
            If HelpTopic Is Nothing OrElse HelpTopic.Length = 0 Then
                help.SetHelpForControlAndChildren(Me, HelpProvider1)
            Else
                help.SetHelpForControlAndChildren(Me, HelpProvider1, HelpTopic)
            End If
            fileSpec.Text = spec.Filespec
            includeSubdirectories.Checked = spec.IncludeSubdirectories
            required.Checked = spec.Required
            required.Visible = ShowOptions
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' A remote connection uses the remote browser, because OpenFileDialog shows only this
        ' computer's files.
        If Not Connection.IsLocalComputer Then
            Dim remote As New dlgRemoteFileBrowse(Connection)
            If remote.ShowDialog(Me) = DialogResult.OK Then fileSpec.Text = remote.FileName
            remote.Dispose()
            Exit Sub
        End If
        Using dlg As New OpenFileDialog
            ' Turning the check off lets a wildcard pattern, or a file that does not exist yet, be
            ' returned.
            dlg.CheckFileExists = False
            dlg.FileName = fileSpec.Text
            If dlg.ShowDialog(Me) = DialogResult.OK Then fileSpec.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If fileSpec.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter the file name or pattern.", Me)
                Exit Sub
            End If
            ' The spec is changed before validation. If validation fails, the dialog stays open
            ' with the spec already changed, and a later cancel undoes it in Closing.
            spec.Filespec = fileSpec.Text.Trim
            spec.IncludeSubdirectories = includeSubdirectories.Checked
            If ShowOptions Then spec.Required = required.Checked
            If Validation.ValidateObject(spec) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgFileCaptureSpec_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any close that is not OK, including the window's close box, reverts unsaved edits.
            ' Exceptions from Revert are swallowed so that they cannot block the close.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso spec.IsDirty Then spec.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents fileSpec As TextBox
    Friend WithEvents btnBrowse As Button
    Friend WithEvents includeSubdirectories As CheckBox
    Friend WithEvents required As CheckBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        fileSpec = New TextBox
        btnBrowse = DialogLayout.NewButton("Browse...")
        includeSubdirectories = New CheckBox
        required = New CheckBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgFileCaptureSpec"
        includeSubdirectories.Text = "Include subfolders"
        includeSubdirectories.AutoSize = True
        required.Text = "Report an error if no file is found"
        required.AutoSize = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "File Specification", New Size(440, 190), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "File or pattern:", fileSpec)
        DialogLayout.AddField(t, "", btnBrowse)
        DialogLayout.AddField(t, "", includeSubdirectories)
        DialogLayout.AddField(t, "", required)
    End Sub

End Class
