' Shows notification recipients, both individuals and groups, in a list view and lets the user
' add, edit, duplicate and delete them, find references to them and set their default security. A
' refresh goes from RefreshPanel to ListObjects on the control's thread. ListObjects gets both
' kinds of object through GetObjects and AddObjects, then reconciles them with the rows already
' shown. Each row is a NotificationListItem subclass that wraps one server object and rebuilds its
' own columns from it, so after an edit only that row needs Refresh. One shared ListSorter orders
' the rows by name or type, and column clicks switch its order; Option Compare Text governs VB
' string operators here but not the CompareTo calls the sorter makes.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports Microsoft.Win32
Imports System.Threading


Public Class NotificationRecipientPanel

    ' This class is used to sort the contents of the ListView object.
    Private Class ListSorter
        Implements System.Collections.IComparer

        ''' <summary>
        ''' Holds the current order, which starts at name ascending and is changed only by the
        ''' column click handler in this class.
        ''' </summary>
        Public SortType As SortTypeEnum = SortTypeEnum.NameAscending
        Public Enum SortTypeEnum
            NameAscending
            NameDescending
            TypeAscending
            TypeDescending
        End Enum

        ''' <summary>
        ''' Compares on a primary key and breaks ties on the other key, then negates the result for
        ''' the descending orders. For example, a group and an individual both named Ops tie on
        ''' name, so the type decides: Group sorts before Individual in NameAscending, and the
        ''' negation puts Individual first in NameDescending. Both arguments are cast to
        ''' NotificationListItem, so any other kind of row would throw here.
        ''' </summary>
        Public Function Compare(ByVal left As Object, ByVal right As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim compareResult As Integer
            Dim leftItem As NotificationListItem = CType(left, NotificationListItem)
            Dim rightItem As NotificationListItem = CType(right, NotificationListItem)

            Select Case SortType
                Case SortTypeEnum.NameAscending, SortTypeEnum.NameDescending
                    compareResult = leftItem.RecipientName.CompareTo(rightItem.RecipientName)
                    If compareResult = 0 Then
                        compareResult = leftItem.RecipientType.CompareTo(rightItem.RecipientType)
                    End If
                    If SortType = SortTypeEnum.NameAscending Then
                        Return compareResult
                    Else
                        Return -compareResult
                    End If
                Case SortTypeEnum.TypeAscending, SortTypeEnum.TypeDescending
                    compareResult = leftItem.RecipientType.CompareTo(rightItem.RecipientType)
                    If compareResult = 0 Then
                        compareResult = leftItem.RecipientName.CompareTo(rightItem.RecipientName)
                    End If
                    If SortType = SortTypeEnum.TypeAscending Then
                        Return compareResult
                    Else
                        Return -compareResult
                    End If
            End Select
        End Function

    End Class


    ''' <summary>
    ''' Holds ListObjects so that RefreshPanel can hand it to Invoke and run the listing on the
    ''' thread that owns the list view.
    ''' </summary>
    Private DoRefreshObjectList As ListObjectsDelegate

    Public Delegate Sub ListObjectsDelegate(ByVal forceRefresh As Boolean)

    Private sorter As New ListSorter
    ''' <summary>
    ''' True while a refresh is running; it is read and written only while updateMutex is held.
    ''' </summary>
    Private inUpdate As Boolean
    Private updateMutex As New Mutex()

    ''' <summary>
    ''' The list view exists only after InitializeComponent, so the sorter, the console's image list
    ''' and the row menu are attached after it.
    ''' </summary>
    Public Sub New(ByVal connection As ServerConnection)
        MyBase.New(connection)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        genericListView.ListViewItemSorter = sorter
        genericListView.SmallImageList = Constants.TheConsole.TreeImages
        genericListView.ContextMenu = cmObjectList
        DoRefreshObjectList = AddressOf Me.ListObjects
        inUpdate = False
    End Sub


    ''' <summary>
    ''' Exposes the panel-level menu so the host can show it; it is separate from cmObjectList,
    ''' which the constructor attaches to the rows.
    ''' </summary>
    Public ReadOnly Property ActionMenu() As System.Windows.Forms.ContextMenu
        Get
            Return Me.cmNotificationRecipients
        End Get
    End Property

    ''' <summary>
    ''' Tests and sets inUpdate in one step under the mutex. It returns True to the caller that
    ''' claimed the flag and False if another refresh already holds it. The mutex is held only for
    ''' the test-and-set, not for the refresh, so a caller that loses returns at once instead of
    ''' waiting.
    ''' </summary>
    Private Function LockUpdate() As Boolean
        updateMutex.WaitOne()
        If (inUpdate) Then
            updateMutex.ReleaseMutex()
            Return False
        End If
        inUpdate = True
        updateMutex.ReleaseMutex()
        Return True
    End Function

    ''' <summary>
    ''' Clears the flag under the same mutex so that the next RefreshPanel can go ahead.
    ''' </summary>
    Private Sub UnlockUpdate()
        updateMutex.WaitOne()
        inUpdate = False
        updateMutex.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Drops the request when a refresh is already running instead of queuing it. Invoke runs
    ''' ListObjects on the control's thread and blocks until it returns, so the flag stays set for
    ''' the whole listing. Finally clears the flag even when Invoke throws.
    ''' </summary>
    Public Overrides Sub RefreshPanel(ByVal forceRefresh As Boolean)
        If LockUpdate() = False Then
            Return
        End If
        Try
            Me.Invoke(DoRefreshObjectList, New Object() {forceRefresh})
        Catch e As System.Exception
            'do nothing - invoked immediately after console was closed
        Finally
            UnlockUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Lists from the cache only on the first activation; later activations leave the rows as they
    ''' are.
    ''' </summary>
    Protected Overrides Sub OnActivate(ByVal firstActivation As Boolean)
        If firstActivation Then
            RefreshPanel(False)
        End If
    End Sub


    ''' <summary>
    ''' Appends every object of one class to results. It reads from the server when forceRefresh is
    ''' set and from the scheduler's cache otherwise. A Nothing set adds nothing and is not treated
    ''' as an error.
    ''' </summary>
    Private Sub AddObjects(ByVal cid As ClassIDEnum, ByVal results As ObjectCollection, ByVal forceRefresh As Boolean)
        Dim currentObj As IADTObject
        Dim objectSet As IADTObjects

        If forceRefresh Then
            objectSet = ServerConnection.Scheduler.GetObjectsForClass(cid)
        Else
            objectSet = ServerConnection.Scheduler.GetObjectsForClassFromCache(cid)
        End If
        If objectSet Is Nothing Then
            Return
        End If

        For Each currentObj In objectSet
            results.Add(currentObj)
        Next
    End Sub

    ''' <summary>
    ''' Collects individuals first and then groups into one collection, which ListObjects matches
    ''' against the rows by OID.
    ''' </summary>
    Private Function GetObjects(ByVal forceRefresh As Boolean) As ObjectCollection
        Dim results As New ObjectCollection

        AddObjects(ClassIDEnum.NotificationIndividual_CID, results, forceRefresh)
        AddObjects(ClassIDEnum.NotificationGroup_CID, results, forceRefresh)

        Return results
    End Function

    ''' <summary>
    ''' Reconciles the rows with the fetched objects instead of clearing and refilling the list, so
    ''' rows that survive keep their place and their selection.
    ''' </summary>
    Protected Overridable Sub ListObjects(ByVal forceRefresh As Boolean)
        Dim currentRecipient As IADTObject
        Dim i As Integer
        Dim recipientList As New ObjectSet
        Dim listItem As NotificationListItem
        Dim allRecipients As ObjectCollection

        Try
            genericListView.BeginUpdate()

            allRecipients = GetObjects(forceRefresh)

            ' Walks backwards so that RemoveAt does not shift rows the loop has yet to visit.
            ' Every existing row is recorded in recipientList. A row whose OID is still fetched is
            ' refreshed in place, and any other row is removed.
            For i = genericListView.Items.Count - 1 To 0 Step -1
                listItem = CType(genericListView.Items(i), NotificationListItem)
                recipientList.Add(listItem.Object)
                If allRecipients.Contains(listItem.Object.OID) Then
                    CType(genericListView.Items(i), NotificationListItem).Refresh()
                Else
                    genericListView.Items.RemoveAt(i)
                End If
            Next

            ' Adds rows only for fetched objects not already shown, and only when the user may
            ' list them. Rows kept from the first pass are not checked again for List permission.
            For i = 0 To allRecipients.Count - 1
                currentRecipient = allRecipients(i)
                If recipientList.Contains(currentRecipient.OID) = False Then
                    If currentRecipient.CanPerform(SecurityActionsEnum.List) Then
                        genericListView.Items.Add(CreateListItem(currentRecipient))
                    End If
                End If
            Next
        Catch e As Exception
            ' A failure is reported, and the list keeps whatever rows it had reached.
            ErrorHandling.ShowError(e, Nothing)
        Finally
            ' Finally always ends the update begun above, so the control is not left frozen after
            ' an error.
            genericListView.ListViewItemSorter = sorter
            genericListView.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Acts on the first selected row only. On OK the row's columns are rebuilt from the same
    ''' object that was passed to the editor.
    ''' </summary>
    Protected Overridable Sub EditSelectedObject()
        If genericListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim item As NotificationListItem = CType(genericListView.SelectedItems(0), NotificationListItem)
        Dim recipient As IADTObject = item.Object

        If ObjectEditor.EditObject(ServerConnection.Context, recipient, True, False) = DialogResult.OK Then
            item.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Deletes only objects that implement IADTIndependentObject, and any other selection does
    ''' nothing. The steps run in order: permission check, confirmation, reference resolution,
    ''' server delete, then row removal. Any earlier step can stop the chain, so the row disappears
    ''' only after Delete returns.
    ''' </summary>
    Private Sub mnuDeleteObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteObject.Click
        If genericListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim item As NotificationListItem = CType(genericListView.SelectedItems(0), NotificationListItem)
        Dim obj As IADTObject = item.Object
        Dim delObj As IADTIndependentObject

        Try
            If TypeOf obj Is IADTIndependentObject Then
                delObj = CType(obj, IADTIndependentObject)
                If delObj.CanPerform(SecurityActionsEnum.Delete) = False Then
                    ErrorHandling.ShowError(GlobalResources.GetStringResource("You do not have permission to delete this item"), Me)
                    Exit Sub
                End If

                If MsgBox(GlobalResources.GetStringResource("PromptConfirmDelete", New String() {delObj.GetDescription}), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, GlobalResources.GetStringResource("PromptConfirmDeleteTitle")) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If

                ' Any result other than OK from the reference dialog cancels the delete.
                If ObjectEditor.ResolveObjectReferences(ServerConnection.Context, delObj, Constants.TheConsole) <> DialogResult.OK Then
                    Exit Sub
                End If

                delObj.Delete()
                item.Remove()
            End If
        Catch excep As Exception
            ErrorHandling.ShowError(excep, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the row menu items from the first selected row's permissions each time the menu opens.
    ''' View enables edit and duplicate, and delete also needs an independent object, matching the
    ''' check in the delete handler. With nothing selected all three items are disabled.
    ''' </summary>
    Private Sub cmObjectList_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmObjectList.Popup
        If genericListView.SelectedItems.Count > 0 Then
            Dim item As NotificationListItem = CType(genericListView.SelectedItems(0), NotificationListItem)
            Dim obj As IADTObject = item.Object
            If obj.CanPerform(SecurityActionsEnum.View) Then
                mnuEditObject.Enabled = True
                cmDuplicate.Enabled = True
            Else
                mnuEditObject.Enabled = False
                cmDuplicate.Enabled = False
            End If
            If obj.CanPerform(SecurityActionsEnum.Delete) And TypeOf obj Is IADTIndependentObject Then
                mnuDeleteObject.Enabled = True
            Else
                mnuDeleteObject.Enabled = False
            End If
        Else
            mnuEditObject.Enabled = False
            mnuDeleteObject.Enabled = False
            cmDuplicate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Column 0 toggles between name ascending and descending, and column 1 between type ascending
    ''' and descending. Clicking a column while sorted by the other one starts at ascending; for
    ''' example, TypeDescending followed by a click on column 0 gives NameAscending. Any other
    ''' column leaves the order unchanged but still re-sorts.
    ''' </summary>
    Private Sub genericListView_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles genericListView.ColumnClick
        Select Case e.Column
            Case 0
                If sorter.SortType = ListSorter.SortTypeEnum.NameAscending Then
                    sorter.SortType = ListSorter.SortTypeEnum.NameDescending
                Else
                    sorter.SortType = ListSorter.SortTypeEnum.NameAscending
                End If
            Case 1
                If sorter.SortType = ListSorter.SortTypeEnum.TypeAscending Then
                    sorter.SortType = ListSorter.SortTypeEnum.TypeDescending
                Else
                    sorter.SortType = ListSorter.SortTypeEnum.TypeAscending
                End If
        End Select

        UI_Utilities.ShowHourglass(True)
        genericListView.Sort()
        UI_Utilities.ShowHourglass(False)
    End Sub

    Private Sub genericListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles genericListView.DoubleClick
        If genericListView.SelectedItems.Count <= 0 Then
            Return
        End If
        EditSelectedObject()
    End Sub

    Public Sub LoadSettings(ByVal settings As RegistryKey)
    End Sub

    Public Sub SaveSettings(ByVal settings As RegistryKey)
    End Sub

    Private Sub mnuEditObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditObject.Click
        EditSelectedObject()
    End Sub

    ''' <summary>
    ''' Relies on the row menu, which disables this item when nothing is selected. It checks
    ''' Duplicate permission and then opens the editor on the copy; the copy is not added to the
    ''' list here.
    ''' </summary>
    Private Sub cmDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDuplicate.Click
        Dim item As NotificationListItem = CType(genericListView.SelectedItems(0), NotificationListItem)
        Dim obj As IADTObject = item.Object

        If obj.CanPerform(SecurityActionsEnum.Duplicate) = False Then
            ErrorHandling.ShowError("You do not have permission to duplicate this item")
            Exit Sub
        End If

        Try
            Dim newObj As IADTObject = obj.Duplicate
            ObjectEditor.EditObject(ServerConnection.Context, newObj, True, False)
        Catch excep As Exception
            ErrorHandling.ShowError(excep, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the row subclass by class ID; any other class ID yields Nothing.
    ''' </summary>
    Private Function CreateListItem(ByVal obj As IADTObject) As NotificationListItem
        If obj.CID = ClassIDEnum.NotificationIndividual_CID Then
            Return New NotificationIndividualListItem(CType(obj, NotificationIndividual))
        ElseIf obj.CID = ClassIDEnum.NotificationGroup_CID Then
            Return New NotificationGroupListItem(CType(obj, NotificationGroup))
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Lets subclasses reach the list view's columns.
    ''' </summary>
    Protected ReadOnly Property Columns() As ListView.ColumnHeaderCollection
        Get
            Return genericListView.Columns
        End Get
    End Property

    ''' <summary>
    ''' Freezes the scheduler before creating the object and keeps the lock while the editor is
    ''' open. Finally releases it whether the edit succeeds, is cancelled or throws. A row is added
    ''' only when the editor returns OK, so a cancelled new object never appears.
    ''' </summary>
    Private Sub AddItem(ByVal cid As ClassIDEnum)
        Dim lock As ILock = Nothing
        Dim newObj As IADTObject
        Dim result As DialogResult

        Try
            'might not really need a lock here, but we're going to be preventing other users from commiting to the scheduler - while we have this reference. So it seems appropriate to explicitly lock.
            lock = ServerConnection.Scheduler.Freeze()
            newObj = ServerConnection.Scheduler.CreateObject(cid)

            result = ObjectEditor.EditObject(ServerConnection.Context, newObj, True, False)
            If result = DialogResult.OK Then
                genericListView.Items.Add(CreateListItem(newObj))
            End If
        Catch exp As Exception
            ErrorHandling.ShowError(exp, Constants.TheConsole)
        Finally
            utils.ReleaseCOMObject(lock)
        End Try
    End Sub

    Private Sub mnuNewIndividual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewIndividual.Click
        AddItem(ClassIDEnum.NotificationIndividual_CID)
    End Sub

    Private Sub mnuNewGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewGroup.Click
        AddItem(ClassIDEnum.NotificationGroup_CID)
    End Sub

    ''' <summary>
    ''' Same action as mnuNewIndividual_Click, reached from another menu; the next handler likewise
    ''' matches mnuNewGroup_Click.
    ''' </summary>
    Private Sub mnuNewNotificationRecipient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewNotificationRecipient.Click
        AddItem(ClassIDEnum.NotificationIndividual_CID)
    End Sub

    Private Sub mnuNewNotificationGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewNotificationGroup.Click
        AddItem(ClassIDEnum.NotificationGroup_CID)
    End Sub

    ''' <summary>
    ''' Edits the security template fetched by a fixed identifier and offers the rights listed
    ''' below. The dialog becomes read-only when the user lacks Modify on the template, and the
    ''' template is saved only on OK. The scheduler lock is held from before GetObject until
    ''' Finally.
    ''' </summary>
    Private Sub cmNotificationSecurity_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNotificationSecurity.Click
        Dim dlg As dlgSecuritySettings
        Dim lock As ILock
        Dim rightsTabList As New SecurityTabRightCollection
        lock = Nothing

        Try
            'we aren't trying to store Scheduler as a class-wide variable to be cached, so we really don't need a lock here.
            'But we do call GetObject, an operation which changes some global pointers in the scheduler. Therefore we want
            'to prevent other clients which are thread blocked waiting for commit from initiating additional Scheduler operations.
            'That would result in us changing the pointer without the other thread knowing. So while we have a reference, we
            'want to prevent it from changing.
            lock = ServerConnection.Scheduler.Freeze

            Dim template As SecurityTemplate = CType(ServerConnection.Scheduler.GetObject("{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:{606E4565-5C62-42C1-9BDA-EE50939C05EF}"), SecurityTemplate)

            ' Each entry pairs a display label with a rights bitmask.
            rightsTabList.Add(New SecurityTabRight("Full Control", SecurityActionsBitmaskEnum.FullControl))
            rightsTabList.Add(New SecurityTabRight("List/Use", SecurityActionsBitmaskEnum.List))
            rightsTabList.Add(New SecurityTabRight("View Properties", SecurityActionsBitmaskEnum.View))
            rightsTabList.Add(New SecurityTabRight("Assign Recipients to Group", SecurityActionsBitmaskEnum.AddMember))
            rightsTabList.Add(New SecurityTabRight("Create New Recipients/Groups/Providers", SecurityActionsBitmaskEnum.Create))
            rightsTabList.Add(New SecurityTabRight("Modify", SecurityActionsBitmaskEnum.Modify))
            rightsTabList.Add(New SecurityTabRight("Delete", SecurityActionsBitmaskEnum.Delete))
            rightsTabList.Add(New SecurityTabRight("Administer Security", SecurityActionsBitmaskEnum.AdministerSecurity))
            rightsTabList.Add(New SecurityTabRight("Change Owner", SecurityActionsBitmaskEnum.ChangeOwner))


            dlg = New dlgSecuritySettings(template, ServerConnection.Context)
            dlg.HelpKeyword = ">Nodes/Recipients/Security"
            If template.CanPerform(SecurityActionsEnum.Modify) = False Then
                dlg.IsReadOnly = True
            End If
            dlg.HeaderText = "The settings specify the default permissions inherited by all new Notification Recipients, " & _
                "Groups, and Service Providers, and control the ability of users to create new objects of these types."
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                template.Save()
            End If
        Catch exep As Exception
            ErrorHandling.ShowError(exep, Me)
        Finally
            utils.ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the references to the first selected object; with no selection it does nothing.
    ''' </summary>
    Private Sub mnuFIndReferences_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFIndReferences.Click
        If genericListView.SelectedItems.Count = 0 Then
            Return
        End If

        Dim item As NotificationListItem = CType(genericListView.SelectedItems(0), NotificationListItem)
        ObjectEditor.ShowObjectReferences(ServerConnection.Context, item.Object, Me)
    End Sub


    ''' <summary>
    ''' Base row type. Subclasses supply the name, the type label and the wrapped object, and
    ''' Refresh turns them into the name and type columns that ListSorter and the column click
    ''' handler treat as columns 0 and 1.
    ''' </summary>
    Private MustInherit Class NotificationListItem : Inherits ListViewItem
        Public MustOverride ReadOnly Property RecipientName() As String
        Public MustOverride ReadOnly Property RecipientType() As String
        Public MustOverride ReadOnly Property [Object]() As IADTObject

        ''' <summary>
        ''' Clears and rebuilds the sub-items, so repeated calls leave the name followed by a single
        ''' type column instead of piling up type columns.
        ''' </summary>
        Public Sub Refresh()
            MyBase.SubItems.Clear()
            MyBase.Text = RecipientName
            MyBase.SubItems.Add(RecipientType)
        End Sub

    End Class

    ''' <summary>
    ''' Wraps an individual and uses image 11 from the console's tree image list. Refresh in the
    ''' constructor fills the columns before the row is added.
    ''' </summary>
    Private Class NotificationIndividualListItem : Inherits NotificationListItem
        Private recipient As NotificationIndividual

        Public Sub New(ByVal item As NotificationIndividual)
            MyBase.ImageIndex = 11
            recipient = item
            Me.Refresh()
        End Sub

        Public Overrides ReadOnly Property RecipientName() As String
            Get
                Return recipient.Name
            End Get
        End Property

        Public Overrides ReadOnly Property RecipientType() As String
            Get
                ' This fixed label is the type key that ListSorter compares.
                Return "Individual"
            End Get
        End Property

        Public Overrides ReadOnly Property [Object]() As IADTObject
            Get
                Return recipient
            End Get
        End Property


    End Class


    ''' <summary>
    ''' Wraps a group and uses image 12 from the same image list, filling its columns in the
    ''' constructor just as the individual row does.
    ''' </summary>
    Private Class NotificationGroupListItem : Inherits NotificationListItem
        Private recipient As NotificationGroup

        Public Sub New(ByVal item As NotificationGroup)
            MyBase.ImageIndex = 12
            recipient = item
            Me.Refresh()
        End Sub

        Public Overrides ReadOnly Property RecipientName() As String
            Get
                Return recipient.Name
            End Get
        End Property

        Public Overrides ReadOnly Property RecipientType() As String
            Get
                Return "Group"
            End Get
        End Property

        Public Overrides ReadOnly Property [Object]() As IADTObject
            Get
                Return recipient
            End Get
        End Property

    End Class


End Class
