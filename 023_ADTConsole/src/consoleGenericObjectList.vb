' Shows the objects returned by an ObjectProvider in a list view and lets the user create, edit,
' duplicate, delete and find references for them. RefreshPanel guards against overlapping
' refreshes with a flag held under a mutex, then runs ListObjects on the control's thread through
' Invoke; ListObjects matches list items to provider objects by OID. The menu handlers act on the
' first selected item and check the object's security permissions first. New items are built
' through CreateListItem, which subclasses can override. The public constructor sets Provider, the
' sorter and the refresh delegate, and the protected one leaves them unset.
Option Compare Text
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client
Public Class consoleGenericObjectList

    '#####
    ' Summary: sorts the contents of the list view
    Private genericObjectListSorter As ObjectListSorter

    Public Delegate Sub ListObjectsDelegate(ByVal forceRefresh As Boolean)
    ''' <summary>
    ''' Holds ListObjects as a delegate so Invoke can call it, with forceRefresh passed inside an
    ''' Object array.
    ''' </summary>
    Private DoRefreshObjectList As ListObjectsDelegate

    '#####
    ' Summary: object that actually updates the console
    Protected Provider As ObjectProvider

    '#####
    ' Summary: A system mutex object used to keep track of when we have locked
    ' the update functions.
    Private inUpdate As Boolean
    Private updateMutex As New Threading.Mutex()
    ''' <summary>
    ''' The mutex guards only the test-and-set of inUpdate, not the whole refresh, and a busy caller
    ''' gets False at once instead of waiting. For example, if two threads call RefreshPanel, the
    ''' first sets the flag and the second sees True and returns False.
    ''' </summary>
    Private Function LockUpdate() As Boolean
        updateMutex.WaitOne()
        If inUpdate Then
            updateMutex.ReleaseMutex()
            Return False
        End If
        inUpdate = True
        updateMutex.ReleaseMutex()
        Return True
    End Function
    ''' <summary>
    ''' Clears the flag under the same mutex. It must follow every LockUpdate that returned True, or
    ''' all later refreshes are skipped; RefreshPanel makes sure of this with Finally.
    ''' </summary>
    Private Sub UnlockUpdate()
        updateMutex.WaitOne()
        inUpdate = False
        updateMutex.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' Runs only the designer setup, so Provider, the sorter and DoRefreshObjectList stay Nothing.
    ''' </summary>
    Protected Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' Summary:
    '''   This class provides the plugin interface for the functionality defined
    '''   in UIShared consoleGenericObjectList class; New code based on ConsolePanels
    '''   should derive from consoleGenericObjectList, then define the following requred
    '''   functions. 
    Public Sub New(ByVal connection As ServerConnection, ByVal _provider As ObjectProvider)
        MyBase.New(connection)
        Provider = _provider

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        genericObjectListSorter = New ObjectListSorter()
        ' Setting the sorter here keeps the list ordered by ObjectListSorter as items are added.
        genericListView.ListViewItemSorter = genericObjectListSorter
        DoRefreshObjectList = New ListObjectsDelegate(AddressOf ListObjects)
        inUpdate = False
    End Sub

    '#####
    ' Summary: Refreshes the list of objects
    ' Parameters: None
    ' Part Of: public
    ' Returns: nothing
    Public Overrides Sub RefreshPanel(ByVal forceRefresh As Boolean)
        ' A refresh requested while another is running is dropped, not queued.
        If Not LockUpdate() Then Exit Sub
        Try
            ' Invoke runs ListObjects synchronously on the thread that owns the control, so this
            ' can be called from a worker thread. The update flag stays set until the list has
            ' been rebuilt.
            Invoke(DoRefreshObjectList, New Object() {forceRefresh})
        Catch ex As Exception

        Finally
            UnlockUpdate()
        End Try
    End Sub

    Protected Overrides Sub OnActivate(ByVal firstActivation As Boolean)
        ' Only the first activation loads the list, without forcing a provider refresh; later
        ' activations keep the items already shown.
        If firstActivation Then RefreshPanel(False)
    End Sub

    ''' <summary>
    ''' Reconciles the list with the provider's objects in two passes. For example, if the list
    ''' holds A and B and the provider returns B and C, then B's columns are refreshed, A is
    ''' removed, and C is added if the user holds cdSeeObject on it.
    ''' </summary>
    Protected Overridable Sub ListObjects(ByVal forceRefresh As Boolean)
        Dim uiObjects As New ObjectSet()

        Try
            genericListView.BeginUpdate()
            Dim objects As IADTObjects = Provider.GetObjects(forceRefresh)
            Dim uiObj As ListViewObject

            Dim i As Integer
            ' Walking backwards lets RemoveAt drop an item without shifting the indexes still to
            ' be visited. uiObjects collects every object that was listed before any removal.
            For i = genericListView.Items.Count - 1 To 0 Step -1
                uiObj = CType(genericListView.Items.Item(i), ListViewObject)
                uiObjects.Add(uiObj.obj)
                If objects.Contains(uiObj.obj.OID) Then
                    ' refresh the existing list item
                    CType(genericListView.Items.Item(i), ListViewObject).RefreshColumns()
                Else
                    genericListView.Items.RemoveAt(i)
                End If
            Next i

            Dim ADTObj As IADTObject

            ' and now create items for all objects not in the list
            For i = 0 To objects.Count - 1
                ' Only objects whose OID was not already listed are considered, and objects the
                ' user may not see are left out of the list.
                ADTObj = objects.Item(i)
                ' has its OID already been created?
                If Not uiObjects.Contains(ADTObj.OID) Then
                    ' no... does the user have permission to see it?
                    If ADTObj.CanPerform(SecurityActionsEnum.cdSeeObject) Then
                        ' yes... add it to the list
                        genericListView.Items.Add(CreateListItem(ADTObj))
                    End If
                End If
            Next i
        Catch e As Exception
            ErrorHandling.ShowError(e, Nothing)
        Finally
            ' Assigning the sorter again re-sorts the items after the changes. Doing this in
            ' Finally means painting resumes even when loading fails.
            genericListView.ListViewItemSorter = genericObjectListSorter
            genericListView.EndUpdate()
        End Try
    End Sub

    '' Opens the details window for the selected object
    Protected Overridable Sub EditSelectedObject()
        ' Acts on the first selected item. Its columns are refreshed only when the editor returns
        ' OK.
        If genericListView.SelectedItems.Count = 0 Then Exit Sub
        Dim obj As ListViewObject = CType(genericListView.SelectedItems(0), ListViewObject)
        Dim ADTObj As IADTObject = obj.obj
        If ObjectEditor.EditObject(ServerConnection.Context, ADTObj, True, False) = DialogResult.OK Then
            obj.RefreshColumns()
        End If
    End Sub

    '' Deletes the selected object
    Private Sub mnuDeleteObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteObject.Click
        If genericListView.SelectedItems.Count = 0 Then Exit Sub

        Dim obj As ListViewObject = CType(genericListView.SelectedItems(0), ListViewObject)
        Dim iobj As IADTObject = obj.obj

        Try
            ' Only independent objects can be deleted, and other kinds are ignored. The steps run
            ' in order: permission check, confirmation, resolving references, deleting on the
            ' server, then removing the list item. The item is removed only after Delete returns,
            ' so if Delete throws, the item stays.
            If TypeOf iobj Is IADTIndependentObject Then
                Dim ADTObj As IADTIndependentObject = CType(iobj, IADTIndependentObject)
                If Not ADTObj.CanPerform(SecurityActionsEnum.cdDeleteObject) Then
                    ErrorHandling.ShowError(GlobalResources.GetStringResource("You do not have permission to delete this item"), Me)
                    Exit Sub
                Else
                    If MsgBox(GlobalResources.GetStringResource("PromptConfirmDelete", ADTObj.GetDescription), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, GlobalResources.GetStringResource("PromptConfirmDeleteTitle")) = MsgBoxResult.Yes Then
                        ' we must check the object for references
                        If ObjectEditor.ResolveObjectReferences(ServerConnection.Context, ADTObj, Constants.TheConsole) = DialogResult.OK Then
                            ADTObj.Delete()
                            obj.Remove()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Freezes the scheduler while the new object is created and edited. Finally releases the lock
    ''' on every path, including the early return on a permission refusal. It returns the editor's
    ''' result, or Cancel on refusal or error, so callers can tell whether an item was added.
    ''' </summary>
    Public Overridable Function NewObject() As DialogResult
        Dim myLock As ILock = Nothing
        Try
            myLock = CType(ServerConnection.Scheduler, IScheduler).Freeze()
            '' now we can create the object to be edited
            Dim obj As IADTObject = Provider.CreateObject()

            If Not obj.CanPerform(SecurityActionsEnum.cdUpdateObject) Then
                ErrorHandling.ShowError("You do not have permission to perform the requested action.")
                Return DialogResult.Cancel
            End If

            Dim Ret As DialogResult = ObjectEditor.EditObject(ServerConnection.Context, obj, True, False)

            If Ret = DialogResult.OK Then
                '' and add it to our list
                genericListView.Items.Add(CreateListItem(obj))
            End If
            Return Ret
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Constants.TheConsole)
            Return DialogResult.Cancel
        Finally
            utils.ReleaseCOMObject(myLock)
        End Try
    End Function

    Private Sub mnuNewObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewObject.Click
        NewObject()
    End Sub

    Private Sub cmObjectList_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmObjectList.Popup
        ' Enables the menu items from the first selected object's permissions. Delete also needs
        ' an independent object, which matches the check in mnuDeleteObject_Click. With nothing
        ' selected, all three items are disabled.
        If genericListView.SelectedItems.Count > 0 Then
            Dim obj As ListViewObject = CType(genericListView.SelectedItems(0), ListViewObject)
            Dim ADTObj As IADTObject = obj.obj
            If ADTObj.CanPerform(SecurityActionsEnum.cdViewObject) Then
                mnuEditObject.Enabled = True
                cmDuplicate.Enabled = True
            Else
                mnuEditObject.Enabled = False
                cmDuplicate.Enabled = False
            End If

            If ADTObj.CanPerform(SecurityActionsEnum.cdDeleteObject) And TypeOf ADTObj Is IADTIndependentObject Then
                Me.mnuDeleteObject.Enabled = True
            Else
                Me.mnuDeleteObject.Enabled = False
            End If
        Else
            mnuEditObject.Enabled = False
            mnuDeleteObject.Enabled = False
            cmDuplicate.Enabled = False
        End If
    End Sub

    Private Sub genericListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles genericListView.DoubleClick
        If genericListView.SelectedItems.Count > 0 Then
            EditSelectedObject()
        End If
    End Sub

    Public Sub LoadSettings(ByVal settings As Microsoft.Win32.RegistryKey)

    End Sub

    Public Sub SaveSettings(ByVal settings As Microsoft.Win32.RegistryKey)

    End Sub

    Private Sub mnuEditObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditObject.Click
        EditSelectedObject()
    End Sub

    Private Sub genericListView_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles genericListView.SizeChanged
        ' When there is only one column, it is kept 20 pixels narrower than the view; for example,
        ' a width of 300 gives 280.
        If genericListView.Columns.Count = 1 Then ColumnHeader7.Width = genericListView.Width - 20
    End Sub

    Private Sub cmDuplicate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmDuplicate.Click
        Dim obj As ListViewObject = CType(genericListView.SelectedItems(0), ListViewObject)
        Dim ADTObj As IADTObject = obj.obj

        ' The two actions are OR-ed into a single mask and checked in one CanPerform call.
        If Not ADTObj.CanPerform(SecurityActionsEnum.cdViewObject Or SecurityActionsEnum.cdUpdateObject) Then
            ErrorHandling.ShowError("You do not have permission to view this item")
            Exit Sub
        End If

        Dim NewObj As IADTObject

        Try
            ' The copy is added to the list only if the editor returns OK.
            NewObj = ADTObj.Duplicate
            If ObjectEditor.EditObject(ServerConnection.Context, NewObj, True, False) = DialogResult.OK Then
                genericListView.Items.Add(CreateListItem(NewObj))
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hook for subclasses to supply their own ListViewObject. ListObjects, NewObject and the
    ''' duplicate handler all build items through it.
    ''' </summary>
    Protected Overridable Function CreateListItem(ByVal obj As IADTObject) As ListViewObject
        Return New ListViewObject(obj)
    End Function

    ''' <summary>
    ''' Exposes the list view's headers so subclasses can set up their columns.
    ''' </summary>
    Protected ReadOnly Property Columns() As ListView.ColumnHeaderCollection
        Get
            Return genericListView.Columns
        End Get
    End Property

    Private Sub mnuFindReferences_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFindReferences.Click
        If genericListView.SelectedItems.Count = 0 Then Exit Sub
        Dim obj As ListViewObject = CType(genericListView.SelectedItems(0), ListViewObject)
        ' Shows the references of the first selected object, with this panel as the owner.
        ObjectEditor.ShowObjectReferences(ServerConnection.Context, obj.obj, Me)
    End Sub
End Class
