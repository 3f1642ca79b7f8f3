''' <summary>
''' The list of a job step's conditions or responses on a step dialog's tab, with Add, Edit and
''' Delete through JobObjectEditor. The edits reach the step's collection when the dialog saves
''' (ApplyTo).
''' </summary>
Public MustInherit Class JobObjectListTab
    Inherits UserControl

    ''' <summary>
    ''' Context, Job, JobStep and ParentDialog are set by Init. Add and Edit pass them to
    ''' JobObjectEditor, so Init must run before either button is used.
    ''' </summary>
    Protected Context As UIShared.ClientContext
    Protected Job As IJob
    Protected JobStep As IJobStep
    Protected ParentDialog As Form
    Protected WithEvents itemList As New ListView
    Protected WithEvents btnAdd As Button = DialogLayout.NewButton("&Add...")
    Private WithEvents btnEdit As Button = DialogLayout.NewButton("&Edit...")
    Private WithEvents btnDelete As Button = DialogLayout.NewButton("&Delete")
    ''' <summary>
    ''' Read-only disables Add and Delete only. Edit stays enabled so an item can still be opened,
    ''' with IsReadOnly passed on to the editor.
    ''' </summary>
    Private m_ReadOnly As Boolean

    Public Sub New()
        itemList.View = View.Details
        itemList.FullRowSelect = True
        itemList.HideSelection = False
        itemList.Columns.Add("Description", 500)
        Controls.Add(DialogLayout.ListWithButtons(itemList, btnAdd, btnEdit, btnDelete))
        ' Controls(0) is the panel from ListWithButtons, the only control added, stretched over
        ' the whole tab.
        Controls(0).Dock = DockStyle.Fill
    End Sub

    Public Sub Init(ByVal aContext As UIShared.ClientContext, ByVal aJob As IJob, ByVal aStep As IJobStep, ByVal parent As Form)
        Context = aContext
        Job = aJob
        JobStep = aStep
        ParentDialog = parent
    End Sub

    Public Property IsReadOnly() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_ReadOnly = value
            btnAdd.Enabled = Not value
            btnDelete.Enabled = Not value
        End Set
    End Property

    Public Sub AddItems(ByVal items As IADTObjects)
        ' Clearing first makes a second call reload the list instead of appending to it.
        itemList.Items.Clear()
        For Each obj As IADTObject In items
            AddItem(obj)
        Next
    End Sub

    Protected Sub AddItem(ByVal obj As IADTObject)
        Dim item As New ListViewItem(obj.GetDescription)
        ' The Tag holds the object itself, which ApplyTo and Edit read back.
        item.Tag = obj
        itemList.Items.Add(item)
    End Sub

    ''' <summary>Makes the collection hold the listed objects: deleted ones are removed, new ones added.</summary>
    Protected Sub ApplyTo(ByVal items As IADTObjects)
        ' Works by OID in two passes. Example: the collection holds A and B, the list shows B and
        ' C. The first pass removes A, the second adds C, and B is left as it is.
        Dim listed As New ObjectSet
        For Each item As ListViewItem In itemList.Items
            listed.Add(CType(item.Tag, IADTObject))
        Next
        ' Runs backwards so that a removal does not shift the indexes still to be visited.
        For i As Integer = items.Count - 1 To 0 Step -1
            If Not listed.Contains(items(i).OID) Then items.Remove(items(i).OID)
        Next
        For Each item As ListViewItem In itemList.Items
            If Not items.Contains(CType(item.Tag, IADTObject).OID) Then items.Add(item.Tag)
        Next
    End Sub

    Protected Sub CreateItem(ByVal cid As ClassIDEnum)
        Dim obj As IADTObject = JobObjectEditor.CreateObject(Context, Job, JobStep, IsReadOnly, cid, ParentDialog)
        ' Nothing means the editor made no object, and the list is left unchanged.
        If obj IsNot Nothing Then AddItem(obj)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click, itemList.DoubleClick
        ' Double-clicking the list also lands here. Only the first selected item is edited, and
        ' with none selected nothing happens.
        If itemList.SelectedItems.Count = 0 Then Exit Sub
        Dim item As ListViewItem = itemList.SelectedItems(0)
        If JobObjectEditor.EditObject(Context, Job, JobStep, IsReadOnly, CType(item.Tag, IADTObject), ParentDialog) = DialogResult.OK Then
            ' The editor changes the object in place, so only the shown text needs refreshing.
            item.Text = CType(item.Tag, IADTObject).GetDescription
        End If
    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click
        ' This removes the item from the list only. The step's collection loses it when ApplyTo
        ' runs.
        If itemList.SelectedItems.Count > 0 Then itemList.Items.Remove(itemList.SelectedItems(0))
    End Sub
End Class
