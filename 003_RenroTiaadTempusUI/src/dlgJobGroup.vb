''' <summary>
''' A job group's properties: its name, the group it sits in and, for an existing group, the jobs
''' and groups it holds. OK saves the group; any other close reverts it.
''' </summary>
Public Class dlgJobGroup
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private group As JobGroup
    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal g As JobGroup)
        MyBase.New()
        InitializeComponent()
        Connection = s
        group = g
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgJobGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            Text = If(group.IsNew, "New Job Group", "Job Group Properties - " & group.Name)
            groupName.Text = group.Name
            ' The parent is shown by its fully qualified name; a group with no parent leaves the
            ' label blank.
            If group.ParentGroup IsNot Nothing Then parentName.Text = utils.FullyQualifiedGroupName(group.ParentGroup)
            ' Contents are listed only for a saved group: the child groups first, then the jobs,
            ' each prefixed with its kind.
            If Not group.IsNew Then
                For Each g As JobGroup In group.Groups
                    contents.Items.Add("Group: " & g.Name)
                Next
                For Each j As IJob In group.Jobs
                    contents.Items.Add("Job: " & j.Name)
                Next
            End If
            ' OK is disabled when the form is read-only, or when the group is saved and the user
            ' lacks Modify rights; a new group can be saved unless the form is read-only.
            If isReadOnly OrElse Not (group.IsNew OrElse group.CanPerform(SecurityActionsEnum.Modify)) Then btnOK.Enabled = False
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' A blank or all-space name is rejected before anything is written to the group, so
            ' nothing needs reverting.
            If groupName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter a name for the group.", Me)
                Exit Sub
            End If
            group.Name = groupName.Text.Trim
            If Validation.ValidateObject(group) <> DialogResult.OK Then Exit Sub
            group.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgJobGroup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Only a saved, changed group is reverted; errors are swallowed so that closing always
            ' goes ahead.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso group.IsDirty AndAlso Not group.IsNew Then group.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents groupName As TextBox
    Friend WithEvents parentName As Label
    Friend WithEvents contents As ListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        groupName = New TextBox
        parentName = New Label
        contents = New ListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgJobGroup"
        parentName.AutoSize = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Job Group", New Size(400, 300), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Name:", groupName)
        DialogLayout.AddField(t, "Parent group:", parentName)
        DialogLayout.AddField(t, "Contents:", contents, 170)
    End Sub

End Class
