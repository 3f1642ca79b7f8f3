''' <summary>
''' A notification group: its name and its members, ticked in the list of the server's recipients
''' and other groups. OK writes the fields back and validates the group; the caller saves it. Any
''' other close reverts it.
''' </summary>
Public Class dlgNotificationGroup
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private group As NotificationGroup
    ''' <summary>
    ''' Load reads this flag, so the caller must set it after construction and before ShowDialog.
    ''' When it is True only OK is disabled; the name box and the ticks can still be changed, but
    ''' they are never written back.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal g As NotificationGroup, ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        group = g
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgNotificationGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            groupName.Text = group.Name
            ' Members are matched to list entries by OID rather than by object. This lets the
            ' ticks show membership even when the scheduler returns different instances of the
            ' same recipient.
            Dim memberOIDs As New List(Of String)
            For Each m As INotificationGroupMember In group.Members
                ' A member entry whose Recipient is Nothing is skipped and so matches no row.
                If m.Recipient IsNot Nothing Then memberOIDs.Add(m.Recipient.OID)
            Next
            ' Individuals are listed first, then groups, and each group is prefixed "Group: ". For
            ' example, an individual named Ops and a group named Night appear as "Ops" and "Group:
            ' Night".
            For Each cid As ClassIDEnum In New ClassIDEnum() {ClassIDEnum.NotificationIndividual, ClassIDEnum.NotificationGroup}
                For Each r As INotificationRecipient In Connection.Scheduler.GetObjectsForClass(cid)
                    ' The group being edited is left out of the list, so it cannot be ticked as a
                    ' member of itself.
                    If r.OID = group.OID Then Continue For
                    memberList.Items.Add(New ListData(r, If(cid = ClassIDEnum.NotificationGroup, "Group: ", "") & r.Name), memberOIDs.Contains(r.OID))
                Next
            Next
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If groupName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter the group's name.", Me)
                Exit Sub
            End If
            group.Name = groupName.Text.Trim
            ' Membership is rebuilt from scratch. Every old member entry is removed and one new
            ' member object is created for each ticked row. Unticking a row therefore drops that
            ' member and ticking a row adds one, with no comparison against the old list.
            group.Members.RemoveAll()
            For Each item As ListData In memberList.CheckedItems
                Dim m As INotificationGroupMember = CType(Connection.Scheduler.CreateObject(ClassIDEnum.NotificationGroupMember), INotificationGroupMember)
                m.Recipient = CType(item.value, INotificationRecipient)
                group.Members.Add(m)
            Next
            ' When validation does not return OK, the dialog stays open with the new name and
            ' members already written into the group.
            If Validation.ValidateObject(group) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgNotificationGroup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Revert runs only for an existing group that has changes; a new group is not
            ' reverted. Any exception from Revert is caught and ignored, and the close goes ahead.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso group.IsDirty AndAlso Not group.IsNew Then group.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents groupName As TextBox
    Friend WithEvents memberList As CheckedListBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        groupName = New TextBox
        memberList = New CheckedListBox
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgNotificationGroup"
        memberList.CheckOnClick = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Notification Group", New Size(400, 320), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Name:", groupName)
        DialogLayout.AddField(t, "Members:", memberList, 240)
    End Sub

End Class
