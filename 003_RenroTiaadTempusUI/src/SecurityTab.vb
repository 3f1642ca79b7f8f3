''' <summary>
''' The security page of an object's dialog: the accounts that the object's permissions name (ListViewAce
''' items), and for the selected account the rights (SecurityTabRight) that are allowed and denied. Add picks
''' accounts of the server's computer (AddSecEntity); Save writes the entries to the object, which its dialog
''' then saves. The owner never changes here, so OwnerChanged is not raised.
''' </summary>
Public Class SecurityTab
    Inherits UserControl

    Public Event OwnerChanged()

    Private ownerLabel As New Label
    ''' <summary>
    ''' Each ListViewAce holds an ADTACE that the check handlers change in place. Save therefore
    ''' writes the edited masks straight from these items.
    ''' </summary>
    Friend entries As New ListView
    Friend WithEvents btnAdd As New Button
    Private WithEvents btnRemove As New Button
    Friend WithEvents allowed As New CheckedListBox
    Friend WithEvents denied As New CheckedListBox
    Private replaceChildren As New CheckBox
    ''' <summary>
    ''' Item i in both allowed and denied is rights(i), since both lists are filled from this
    ''' collection in order. ShowSelectedRights and Rights_ItemCheck depend on that match.
    ''' </summary>
    Private rights As New SecurityTabRightCollection
    Private securedObject As IADTSecuredObject
    Private connection As UIShared.ClientContext
    Private m_AllowChanges As Boolean = True
    ''' <summary>
    ''' True while ShowSelectedRights ticks boxes from code, so Rights_ItemCheck ignores the
    ''' ItemCheck events this raises.
    ''' </summary>
    Private loading As Boolean

    Public Sub New()
        rights.Add(New SecurityTabRight("Full Control", SecurityActionsBitmaskEnum.FullControl))
        rights.Add(New SecurityTabRight("List/Use", SecurityActionsBitmaskEnum.List))
        rights.Add(New SecurityTabRight("View Properties", SecurityActionsBitmaskEnum.View))
        rights.Add(New SecurityTabRight("Create New Objects", SecurityActionsBitmaskEnum.Create))
        rights.Add(New SecurityTabRight("Modify", SecurityActionsBitmaskEnum.Modify))
        rights.Add(New SecurityTabRight("Delete", SecurityActionsBitmaskEnum.Delete))
        rights.Add(New SecurityTabRight("Administer Security", SecurityActionsBitmaskEnum.AdministerSecurity))
        rights.Add(New SecurityTabRight("Change Owner", SecurityActionsBitmaskEnum.ChangeOwner))
        ownerLabel.Dock = DockStyle.Top
        entries.View = View.Details
        entries.Columns.Add("Name", 300)
        entries.HideSelection = False
        entries.MultiSelect = False
        entries.Dock = DockStyle.Top
        entries.Height = 90
        ' Choosing another account re-ticks both lists from its masks.
        AddHandler entries.SelectedIndexChanged, AddressOf ShowSelectedRights
        btnAdd.Text = "Add..."
        btnRemove.Text = "Remove"
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
        buttons.Controls.AddRange(New Control() {btnAdd, btnRemove})
        Dim lists As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1}
        lists.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        lists.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        For Each list As CheckedListBox In New CheckedListBox() {allowed, denied}
            list.CheckOnClick = True
            list.IntegralHeight = False
            list.Dock = DockStyle.Fill
            For Each right As SecurityTabRight In rights
                list.Items.Add(right.Name)
            Next
            ' One loop builds both lists. Comparing against allowed picks the caption.
            Dim box As New GroupBox With {.Text = If(list Is allowed, "Allow", "Deny"), .Dock = DockStyle.Fill}
            box.Controls.Add(list)
            lists.Controls.Add(box)
        Next
        replaceChildren.Text = "Replace the permissions of child objects"
        replaceChildren.Dock = DockStyle.Bottom
        replaceChildren.Visible = False
        ' Controls later in the collection are docked first. This order puts the label at the top,
        ' then the entries, then the buttons, puts the check box at the bottom, and lets the lists
        ' fill what remains.
        Controls.Add(lists)
        Controls.Add(buttons)
        Controls.Add(entries)
        Controls.Add(ownerLabel)
        Controls.Add(replaceChildren)
    End Sub

    Public Sub Initialize(ByVal obj As IADTObject, ByVal context As UIShared.ClientContext, ByVal showRights As Boolean)
        ' The object must implement IADTSecuredObject, or CType throws.
        securedObject = CType(obj, IADTSecuredObject)
        connection = context
        ownerLabel.Text = "Permissions on " & obj.GetDescription & ":"
        entries.Items.Clear()
        For Each ace As ADTACE In securedObject.GetPermissions()
            entries.Items.Add(New ListViewAce(ace, False))
        Next
        ' With showRights off both lists are hidden, but the entries and Add/Remove still work.
        allowed.Visible = showRights
        denied.Visible = showRights
        If entries.Items.Count > 0 Then entries.Items(0).Selected = True
        ' Called directly as well, so that an empty list also clears and disables the boxes.
        ShowSelectedRights(Nothing, Nothing)
    End Sub

    Private ReadOnly Property SelectedAce() As ADTACE
        Get
            If entries.SelectedItems.Count = 0 Then Return Nothing
            Return CType(entries.SelectedItems(0), ListViewAce).ACE
        End Get
    End Property

    ''' <summary>Ticks the rights of the selected account: a right is allowed (denied) when all its bits are.</summary>
    Private Sub ShowSelectedRights(ByVal sender As Object, ByVal e As EventArgs)
        Dim ace As ADTACE = SelectedAce
        loading = True
        For i As Integer = 0 To rights.Count - 1
            ' A right is ticked only when every one of its bits is set. For a right with bits 0110
            ' and a GrantMask of 0100, the And gives 0100, which is not 0110, so the box stays
            ' clear.
            rights(i).Grant = ace IsNot Nothing AndAlso (ace.GrantMask And rights(i).Value) = rights(i).Value
            rights(i).Deny = ace IsNot Nothing AndAlso (ace.DenyMask And rights(i).Value) = rights(i).Value
            allowed.SetItemChecked(i, rights(i).Grant)
            denied.SetItemChecked(i, rights(i).Deny)
        Next
        loading = False
        ' The lists and Remove are enabled only with an account selected and changes allowed.
        allowed.Enabled = ace IsNot Nothing AndAlso m_AllowChanges
        denied.Enabled = allowed.Enabled
        btnRemove.Enabled = allowed.Enabled
    End Sub

    ''' <summary>Allowing a right takes it out of the denied ones, and the other way round.</summary>
    Private Sub Rights_ItemCheck(ByVal sender As Object, ByVal e As ItemCheckEventArgs) Handles allowed.ItemCheck, denied.ItemCheck
        Dim ace As ADTACE = SelectedAce
        If loading OrElse ace Is Nothing Then Return
        ' ItemCheck fires before the box changes, so the new state comes from e.NewValue rather
        ' than from the list.
        Dim bits As Integer = rights(e.Index).Value
        Dim checkedNow As Boolean = e.NewValue = CheckState.Checked
        If sender Is allowed Then
            ' Clearing removes every bit of the right, so another right that shares any of those
            ' bits will also show unticked after the refresh.
            ace.GrantMask = If(checkedNow, ace.GrantMask Or bits, ace.GrantMask And Not bits)
            If checkedNow Then ace.DenyMask = ace.DenyMask And Not bits
        Else
            ace.DenyMask = If(checkedNow, ace.DenyMask Or bits, ace.DenyMask And Not bits)
            If checkedNow Then ace.GrantMask = ace.GrantMask And Not bits
        End If
        ' The refresh makes both lists match the masks, including the box in the other list
        ' cleared above.
        ShowSelectedRights(Nothing, Nothing)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        Dim dlg As New AddSecEntity(connection)
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
        For Each entity As ISecEntity In dlg.SelectedItems
            ' An account already listed, matched by name and domain, is skipped.
            If entries.Items.Cast(Of ListViewAce)().Any(Function(i) i.ACE.Entity.Name = entity.Name AndAlso i.ACE.Entity.Domain = entity.Domain) Then Continue For
            ' A new account starts with List and View allowed and nothing denied. CType expects
            ' the chosen entity to be a SecEntity.
            Dim item As New ListViewAce(New ADTACE With {.Entity = CType(entity, SecEntity), .GrantMask = SecurityActionsBitmaskEnum.List Or SecurityActionsBitmaskEnum.View}, False)
            entries.Items.Add(item)
            ' Selecting the item shows its rights. Since only one item can be selected, the last
            ' one added ends up selected.
            item.Selected = True
        Next
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        If entries.SelectedItems.Count = 0 Then Return
        entries.SelectedItems(0).Remove()
        ' After a removal nothing is selected, so the refresh clears and disables the lists.
        ShowSelectedRights(Nothing, Nothing)
    End Sub

    Public Property AllowChanges() As Boolean
        Get
            Return m_AllowChanges
        End Get
        Set(ByVal value As Boolean)
            m_AllowChanges = value
            replaceChildren.Enabled = value
            btnAdd.Enabled = value
            ' The refresh re-evaluates whether the lists and Remove are enabled.
            ShowSelectedRights(Nothing, Nothing)
        End Set
    End Property

    Public Property ReplaceChildPermissions() As Boolean
        Get
            Return replaceChildren.Checked
        End Get
        Set(ByVal value As Boolean)
            replaceChildren.Checked = value
        End Set
    End Property

    Public Property ShowReplaceChildPermissions() As Boolean
        Get
            Return replaceChildren.Visible
        End Get
        Set(ByVal value As Boolean)
            replaceChildren.Visible = value
        End Set
    End Property

    ''' <summary>Writes the entries to the object; its dialog saves it.</summary>
    Public Sub Save()
        ' Before Initialize, or when changes are not allowed, the object is left untouched.
        If securedObject Is Nothing OrElse Not m_AllowChanges Then Return
        ' The whole list replaces the object's permissions, so removed accounts drop out.
        securedObject.SetPermissions(entries.Items.Cast(Of ListViewAce)().Select(Function(i) i.ACE).ToList())
    End Sub
End Class
