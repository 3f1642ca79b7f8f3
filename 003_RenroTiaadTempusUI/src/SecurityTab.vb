''' <summary>
''' The security page of an object's dialog: the rights that the connected user holds on the object
''' (View, Modify, Delete, ...), as the scheduler answers CanPerform. The stand-in scheduler keeps
''' no access lists, so there are no entries to change and Save has nothing to write; the owner
''' never changes, so OwnerChanged is not raised.
''' </summary>
Public Class SecurityTab
    Inherits UserControl

    Public Event OwnerChanged()

    Private rights As New ListView
    Private ownerLabel As New Label
    Private replaceChildren As New CheckBox
    Private securedObject As IADTObject
    Private m_AllowChanges As Boolean = True

    Public Sub New()
        ownerLabel.Dock = DockStyle.Top
        replaceChildren.Text = "Replace the permissions of child objects"
        replaceChildren.Dock = DockStyle.Bottom
        replaceChildren.Visible = False
        rights.View = View.Details
        rights.Columns.Add("Right", 200)
        rights.Columns.Add("Allowed", 80)
        rights.Dock = DockStyle.Fill
        Controls.Add(rights)
        Controls.Add(ownerLabel)
        Controls.Add(replaceChildren)
    End Sub

    Public Sub Initialize(ByVal obj As IADTObject, ByVal context As UIShared.ClientContext, ByVal showRights As Boolean)
        securedObject = obj
        ownerLabel.Text = "Rights of " & context.Scheduler.ClientDomain & "\" & context.Scheduler.ClientUser & " on " & obj.GetDescription
        rights.Items.Clear()
        If Not showRights Then Exit Sub
        ' The enum gives each right several names, so each one shown has its own caption.
        Dim captions() As String = {"View", "Modify", "Delete", "Duplicate", "Change permissions"}
        Dim actions() As SecurityActionsEnum = {SecurityActionsEnum.View, SecurityActionsEnum.Modify, SecurityActionsEnum.Delete, SecurityActionsEnum.Duplicate, SecurityActionsEnum.ChangePermissions}
        For i As Integer = 0 To actions.Length - 1
            rights.Items.Add(New ListViewItem(New String() {captions(i), IIf(obj.CanPerform(actions(i)), "Yes", "No").ToString}))
        Next
    End Sub

    Public Property AllowChanges() As Boolean
        Get
            Return m_AllowChanges
        End Get
        Set(ByVal value As Boolean)
            m_AllowChanges = value
            replaceChildren.Enabled = value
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

    ''' <summary>The stand-in scheduler keeps no access lists: nothing to write.</summary>
    Public Sub Save()
    End Sub
End Class
