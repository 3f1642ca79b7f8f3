''' <summary>
''' A response of a job or step: the events it answers (from allowedEvents, which the caller
''' fills for the job or the step's task) and the actions it takes, each added, edited and removed
''' through JobObjectEditor. OK writes the events back and validates the response; any other close
''' reverts it.
''' </summary>
Public Class dlgResponse
    Inherits System.Windows.Forms.Form

    Protected Connection As UIShared.ClientContext
    Protected job As IJob
    ''' <summary>
    ''' The job and the step are only passed on to JobObjectEditor, which creates and edits actions
    ''' in their context.
    ''' </summary>
    Protected jobStep As IJobStep
    Protected response As IResponse
    Public isReadOnly As Boolean = False
    ''' <summary>
    ''' The caller fills this list before ShowDialog. Load shows only these events. An event in
    ''' response.Events that is not in the list gets no row, so it is dropped when OK rebuilds
    ''' Events.
    ''' </summary>
    Public allowedEvents As New List(Of ResponseEventListItem)

    Public Sub New(ByVal r As IResponse, ByVal j As IJob, ByVal st As IJobStep, ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
        jobStep = st
        response = r
        DialogLayout.SetHelp(Me, HelpProvider1)
        ' Each pair holds a menu label and an action class ID. The ID is stored in the item's Tag,
        ' and mnuNewAction_ItemClicked passes it to CreateObject. Offering another action type
        ' means adding another pair here.
        For Each pair As Object() In New Object() {New Object() {"Job control", ClassIDEnum.JobControlAction}, New Object() {"Send notification", ClassIDEnum.NotificationAction}, _
                                                  New Object() {"Run script", ClassIDEnum.ScriptAction}, New Object() {"Capture files", ClassIDEnum.FileCaptureAction}}
            Dim item As New ToolStripMenuItem(CStr(pair(0)))
            item.Tag = pair(1)
            mnuNewAction.Items.Add(item)
        Next
    End Sub

    Private Sub dlgResponse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            responseEnabled.Checked = response.Enabled
            For Each ev As ResponseEventListItem In allowedEvents
                ' An event is ticked if any filter of the response has the same Event. Several
                ' filters for one event still give a single ticked row.
                Dim selected As Boolean = False
                For Each f As IJobEventFilter In response.Events
                    If f.Event = ev.Event Then selected = True
                Next
                eventList.Items.Add(ev, selected)
            Next
            RefreshActions()
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub RefreshActions()
        actionList.Items.Clear()
        ' Rebuilt from response.actions after each change, so the list text from GetDescription
        ' follows edits.
        For Each a As IADTObject In response.actions
            actionList.Items.Add(New ListData(a, a.GetDescription))
        Next
    End Sub

    Private Function NewEditor() As JobObjectEditor
        ' A new editor is made for each call. It is given the job, the step, this form and
        ' isReadOnly, so read-only mode carries into the action dialogs.
        Return New JobObjectEditor(Connection, job, jobStep, Me, isReadOnly)
    End Function

    Private Sub btnNewAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewAction.Click
        mnuNewAction.Show(btnNewAction, New Point(0, btnNewAction.Height))
    End Sub

    Private Sub mnuNewAction_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles mnuNewAction.ItemClicked
        Try
            ' The menu is closed before the editor opens its dialog.
            mnuNewAction.Close()
            Dim action As IADTObject = NewEditor().CreateObject(CType(e.ClickedItem.Tag, ClassIDEnum))
            ' If CreateObject returns Nothing, no action is added and the list is only refreshed.
            If action IsNot Nothing Then response.actions.Add(action)
            RefreshActions()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnEditAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditAction.Click, actionList.DoubleClick
        If actionList.SelectedItem Is Nothing Then Exit Sub
        ' The action is edited in place, and the list is refreshed whatever the editor's outcome.
        NewEditor().EditObject(CType(CType(actionList.SelectedItem, ListData).value, IADTObject))
        RefreshActions()
    End Sub

    Private Sub btnRemoveAction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveAction.Click
        Try
            If actionList.SelectedItem Is Nothing Then Exit Sub
            ' Actions are removed from response.actions straight away, not on OK. On a close other
            ' than OK, Closing calls Revert if the response has changes.
            response.actions.Remove(CType(actionList.SelectedItem, ListData).value)
            RefreshActions()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' At least one event must be ticked. This check runs before any field of the response
            ' is written.
            If eventList.CheckedItems.Count = 0 Then
                ErrorHandling.ShowError("Select at least one event to respond to.", Me)
                Exit Sub
            End If
            response.Enabled = responseEnabled.Checked
            ' Events are rebuilt from scratch. All filters are removed and one new JobEventFilter
            ' is made for each ticked row. For example, ticking two events leaves exactly two
            ' filters, whatever the response held before.
            response.Events.RemoveAll()
            For Each ev As ResponseEventListItem In eventList.CheckedItems
                Dim f As IJobEventFilter = CType(Connection.Scheduler.CreateObject(ClassIDEnum.JobEventFilter), IJobEventFilter)
                f.Event = ev.Event
                response.Events.Add(f)
            Next
            ' When validation does not return OK, the dialog stays open with Enabled and Events
            ' already written into the response.
            If Validation.ValidateObject(response) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgResponse_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' There is no IsNew check here. A changed response, new or existing, is reverted on
            ' any close other than OK. Exceptions from Revert are caught and ignored.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso response.IsDirty Then response.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents responseEnabled As CheckBox
    Friend WithEvents eventList As CheckedListBox
    Friend WithEvents actionList As ListBox
    Friend WithEvents btnNewAction As Button
    Friend WithEvents btnEditAction As Button
    Friend WithEvents btnRemoveAction As Button
    Friend WithEvents mnuNewAction As ContextMenuStrip
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        responseEnabled = New CheckBox
        eventList = New CheckedListBox
        actionList = New ListBox
        btnNewAction = DialogLayout.NewButton("New...")
        btnEditAction = DialogLayout.NewButton("Edit...")
        btnRemoveAction = DialogLayout.NewButton("Remove")
        mnuNewAction = New ContextMenuStrip
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgResponse"
        responseEnabled.Text = "Enabled"
        eventList.CheckOnClick = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Response", New Size(460, 430), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "", responseEnabled)
        DialogLayout.AddField(t, "When:", eventList, 160)
        DialogLayout.AddField(t, "Actions:", DialogLayout.ListWithButtons(actionList, btnNewAction, btnEditAction, btnRemoveAction), 170)
    End Sub

End Class
