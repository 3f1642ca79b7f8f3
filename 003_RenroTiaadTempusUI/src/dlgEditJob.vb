' A dialog that loads a Job into its controls on Load and lets the user build the job's steps,
' triggers, conditions and responses. Each object is created or edited through a fresh
' JobObjectEditor and then added straight to the job's matching collection. The General fields,
' variables and security are copied back only on OK, before validation and save. Because
' collection changes land in the job object at once, the Closing handler's Revert of a dirty
' existing job is what discards them on any other close; a new job is never reverted. The
' variable-grid helpers are Friend Shared, so they work without an instance.
Imports RenroTia.adTempus.Client

''' <summary>
''' The job editor: name, description, group, queue, held and the account it runs under on the
''' General page; the job's steps, triggers, conditions and responses, each added, edited and
''' removed through JobObjectEditor and the editors it opens; the job's variables; and the
''' security page. OK validates and saves the job; any other close reverts it.
''' </summary>
Public Class dlgEditJob
    Inherits System.Windows.Forms.Form

    Protected Connection As UIShared.ClientContext
    Protected job As Job
    ''' <summary>
    ''' Must be set before the form loads: Load reads it to disable OK, and NewEditor passes it to
    ''' every editor opened from here.
    ''' </summary>
    Public isReadOnly As Boolean = False
    ''' <summary>
    ''' Set on the first opening of the step menu so that add-in task items are appended only once
    ''' per dialog.
    ''' </summary>
    Private addinTasksListed As Boolean = False

    ''' <summary>
    ''' The IJob is cast to the concrete Job, so an object of another IJob type makes the
    ''' constructor throw InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = CType(j, Job)
        DialogLayout.SetHelp(Me, HelpProvider1)

        ' Arguments go in caption, class ID pairs; the ID becomes the item's Tag, which the
        ' ItemClicked handlers read to know what to create.
        AddMenuItems(mnuNewStep, "Run a program", ClassIDEnum.ProgramExecutionTask, "Run a script", ClassIDEnum.ScriptExecutionTask, _
            "Send a notification", ClassIDEnum.NotificationTask, "Control a service", ClassIDEnum.ServiceControlTask, _
            "Terminate a process", ClassIDEnum.ProcessTerminateTask, "Restart the computer", ClassIDEnum.RestartTask)
        AddMenuItems(mnuNewTrigger, "Schedule", ClassIDEnum.ScheduleTrigger, "File", ClassIDEnum.FileTrigger, _
            "Process", ClassIDEnum.ProcessTrigger, "Event log", ClassIDEnum.EventLogMonitor, "Computer monitor", ClassIDEnum.ComputerMonitor, _
            "WMI", ClassIDEnum.WMITrigger, "Scheduler startup", ClassIDEnum.StartupTrigger)
        AddMenuItems(mnuNewCondition, "Job", ClassIDEnum.JobCondition, "File", ClassIDEnum.FileCondition, _
            "Process", ClassIDEnum.ProcessCondition, "Script", ClassIDEnum.ScriptCondition)
    End Sub

    ''' <summary>Pairs of caption and class ID; the class ID is the item's Tag.</summary>
    Private Sub AddMenuItems(ByVal menu As ContextMenuStrip, ByVal ParamArray pairs() As Object)
        ' Walks the arguments two at a time; with six arguments, items are built at i = 0, 2 and
        ' 4. An odd count would make pairs(i + 1) run past the end.
        For i As Integer = 0 To pairs.Length - 1 Step 2
            Dim item As New ToolStripMenuItem(CStr(pairs(i)))
            item.Tag = pairs(i + 1)
            menu.Items.Add(item)
        Next
    End Sub

    Private Sub dlgEditJob_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            UI_Utilities.ShowHourglass(Me, True)
            If job.IsNew Then
                Text = "New Job"
            Else
                Text = "Job Properties - " & job.Name
            End If
            jobName.Text = job.Name
            jobDescription.Text = job.Description
            jobHeld.Checked = job.Held
            jobCredentials.Initialize(job.Credentials, "", Connection)
            ShowVariables(variableGrid, job.JobVariables)
            jobSecurity.Initialize(job, Connection, True)

            ' Groups and queues are listed first, then the job's current ones are selected by OID.
            ' A job with no group leaves the combo unselected, and OK then leaves job.Group as it
            ' was.
            For Each g As IADTObject In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.JobGroup)
                jobGroup.Items.Add(New ADTObjectHolder(g))
            Next
            For Each q As IADTObject In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.JobQueue)
                jobQueue.Items.Add(New ADTObjectHolder(q))
            Next
            If job.Group IsNot Nothing Then UI_Utilities.SelectComboboxObjectItem(jobGroup, job.Group.OID)
            If job.JobQueue IsNot Nothing Then UI_Utilities.SelectComboboxObjectItem(jobQueue, job.JobQueue.OID)

            RefreshLists()

            ' Read-only mode only disables OK; the other controls still edit the job, but since
            ' the dialog can't close with OK, Closing reverts those edits.
            If isReadOnly Then btnOK.Enabled = False
        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub RefreshLists()
        FillList(stepList, job.Steps)
        FillList(triggerList, job.Triggers)
        FillList(conditionList, job.Conditions)
        FillList(responseList, job.Responses)
    End Sub

    ''' <summary>
    ''' Rebuilds a list in the collection's order, which RemoveSelected relies on when it removes by
    ''' SelectedIndex.
    ''' </summary>
    Private Sub FillList(ByVal list As ListBox, ByVal objects As IADTObjects)
        list.Items.Clear()
        Dim n As Integer = 1
        For Each o As IADTObject In objects
            If list Is stepList Then
                Dim st As IJobStep = CType(o, IJobStep)
                ' Steps get a 1-based number, the task's description and a disabled marker, e.g.
                ' "2. Backup (task text) [disabled]"; the other lists show only each object's
                ' description.
                Dim text As String = n & ". " & st.Name
                If st.Task IsNot Nothing Then text &= " (" & st.Task.GetDescription & ")"
                If Not st.Enabled Then text &= " [disabled]"
                list.Items.Add(New ListData(o, text))
            Else
                list.Items.Add(New ListData(o, o.GetDescription))
            End If
            n += 1
        Next
    End Sub

    ''' <summary>
    ''' Each action gets a new editor bound to this job and to the read-only flag, so no editor
    ''' state carries over between actions.
    ''' </summary>
    Private Function NewEditor() As JobObjectEditor
        Return New JobObjectEditor(Connection, job, Nothing, Me, isReadOnly)
    End Function

    Private Function SelectedObject(ByVal list As ListBox) As IADTObject
        ' Nothing means no selection; every caller exits early on it.
        If list.SelectedItem Is Nothing Then Return Nothing
        Return CType(CType(list.SelectedItem, ListData).value, IADTObject)
    End Function

    Private Sub ShowNewMenu(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewStep.Click, btnNewTrigger.Click, btnNewCondition.Click
        Dim b As Button = CType(sender, Button)
        ' The step menu is the default; the trigger and condition buttons replace it, and the menu
        ' opens just below the clicked button.
        Dim menu As ContextMenuStrip = mnuNewStep
        If b Is btnNewTrigger Then menu = mnuNewTrigger
        If b Is btnNewCondition Then menu = mnuNewCondition
        menu.Show(b, New Point(0, b.Height))
    End Sub

    ''' <summary>The first time, adds the tasks of the add-ins that the console loaded, each item holding its broker.</summary>
    Private Sub mnuNewStep_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mnuNewStep.Opening
        ' The flag is checked and set before the loop, so add-ins that load after the first
        ' opening never appear in the menu.
        If addinTasksListed Then Exit Sub
        addinTasksListed = True
        For Each broker As AddinSupport.CustomTaskBroker In Connection.AddinManager.LoadedTasks.Values
            AddMenuItems(mnuNewStep, broker.Name, broker)
        Next
    End Sub

    Private Sub mnuNewStep_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles mnuNewStep.ItemClicked
        Try
            mnuNewStep.Close()
            ' Bound late, so the tag (a task's class ID, or an add-in's broker) picks the overload.
            Dim st As IJobStep = NewEditor().CreateStep(e.ClickedItem.Tag)
            ' A Nothing result means the user cancelled, and nothing is added; the lists are
            ' refreshed either way.
            If st IsNot Nothing Then job.Steps.Add(st)
            RefreshLists()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub mnuNewObject_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles mnuNewTrigger.ItemClicked, mnuNewCondition.ItemClicked
        Try
            CType(sender, ContextMenuStrip).Close()
            ' The trigger and condition menus hold only the class IDs set in the constructor, so
            ' the Tag cast to ClassIDEnum holds for them.
            Dim obj As IADTObject = NewEditor().CreateObject(CType(e.ClickedItem.Tag, ClassIDEnum))
            If obj Is Nothing Then Exit Sub
            If sender Is mnuNewTrigger Then
                job.Triggers.Add(obj)
            Else
                job.Conditions.Add(obj)
            End If
            RefreshLists()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnNewResponse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewResponse.Click
        Try
            Dim obj As IADTObject = NewEditor().CreateObject(ClassIDEnum.Response)
            If obj Is Nothing Then Exit Sub
            job.Responses.Add(obj)
            RefreshLists()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub EditSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEditStep.Click, btnEditTrigger.Click, btnEditCondition.Click, btnEditResponse.Click, _
        stepList.DoubleClick, triggerList.DoubleClick, conditionList.DoubleClick, responseList.DoubleClick
        Dim obj As IADTObject = SelectedObject(ListOf(sender))
        If obj Is Nothing Then Exit Sub
        ' The editor changes the object in place; the refresh shows its new description.
        NewEditor().EditObject(obj)
        RefreshLists()
    End Sub

    Private Sub RemoveSelected(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveStep.Click, btnRemoveTrigger.Click, btnRemoveCondition.Click, btnRemoveResponse.Click
        Try
            Dim list As ListBox = ListOf(sender)
            Dim obj As IADTObject = SelectedObject(list)
            If obj Is Nothing Then Exit Sub
            If MessageBox.Show(Me, "Remove """ & obj.GetDescription & """ from the job?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' Defaults to the steps collection; the checks below switch to the collection behind
            ' the list that was used.
            Dim objects As IADTObjects = job.Steps
            If list Is triggerList Then objects = job.Triggers
            If list Is conditionList Then objects = job.Conditions
            If list Is responseList Then objects = job.Responses
            ' Removes by list index, which is valid because FillList builds each list in
            ' collection order and RefreshLists rebuilds the lists after every change.
            objects.Remove(list.SelectedIndex)
            RefreshLists()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>The list that a button or list event belongs to.</summary>
    Private Function ListOf(ByVal sender As Object) As ListBox
        ' A double-click passes the list itself. Any other sender that isn't a trigger, condition
        ' or response button falls through to the step list, which covers the step buttons.
        If TypeOf sender Is ListBox Then Return CType(sender, ListBox)
        If sender Is btnEditTrigger OrElse sender Is btnRemoveTrigger Then Return triggerList
        If sender Is btnEditCondition OrElse sender Is btnRemoveCondition Then Return conditionList
        If sender Is btnEditResponse OrElse sender Is btnRemoveResponse Then Return responseList
        Return stepList
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' The name is checked before anything is copied, so an empty name leaves the job
            ' untouched.
            If jobName.Text.Trim.Length = 0 Then
                ErrorHandling.ShowError("Enter a name for the job.", Me)
                Exit Sub
            End If
            ' The fields are written into the job before validation, so a failed validation keeps
            ' the dialog open with the values already applied; a later cancel reverts them through
            ' Closing.
            job.Name = jobName.Text.Trim
            job.Description = jobDescription.Text
            job.Held = jobHeld.Checked
            If jobGroup.SelectedItem IsNot Nothing Then job.Group = CType(CType(jobGroup.SelectedItem, ADTObjectHolder).pObj, JobGroup)
            If jobQueue.SelectedItem IsNot Nothing Then job.JobQueue = CType(CType(jobQueue.SelectedItem, ADTObjectHolder).pObj, JobQueue)
            job.Credentials = jobCredentials.SelectedItem
            SaveVariables(variableGrid, job.JobVariables, Connection)
            jobSecurity.Save()

            If Validation.ValidateObject(job) <> DialogResult.OK Then Exit Sub
            UI_Utilities.ShowHourglass(Me, True)
            ' The job is saved before DialogResult is set to OK, so a failing save leaves
            ' DialogResult unset and Closing still reverts.
            job.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub dlgEditJob_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Only a dirty job that already exists is reverted; any exception is swallowed so the
            ' close always goes ahead.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso job.IsDirty AndAlso Not job.IsNew Then
                job.Revert()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>A grid of variables: name, value, and whether the variable goes into the environment of the
    ''' job's programs.</summary>
    Friend Shared Function NewVariableGrid() As DataGridView
        Dim grid As New DataGridView
        ' SaveVariables reads cells by index as 0 name, 1 value, 2 environment, so the column
        ' order must stay as it is.
        grid.Columns.Add("Name", "Name")
        grid.Columns.Add("Value", "Value")
        grid.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "Environment"})
        grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        grid.Dock = DockStyle.Fill
        Return grid
    End Function

    Friend Shared Sub ShowVariables(ByVal grid As DataGridView, ByVal variables As IADTObjects)
        ' Appends rows without clearing the grid; each item in the collection must be a
        ' JobVariable.
        For Each v As JobVariable In variables
            grid.Rows.Add(v.Name, v.Value, v.AddToEnvironment)
        Next
    End Sub

    ''' <summary>The grid's rows that have a name replace the variables in the list.</summary>
    Friend Shared Sub SaveVariables(ByVal grid As DataGridView, ByVal variables As IADTObjects, ByVal context As UIShared.ClientContext)
        ' Commits the cell being edited so that a value still being typed is saved too.
        grid.EndEdit()
        ' The collection is emptied and rebuilt from the grid with new JobVariable objects, so
        ' variables don't keep their identity across saves.
        variables.RemoveAll()
        For Each row As DataGridViewRow In grid.Rows
            ' Rows whose name is blank or unset are skipped, which includes the grid's empty
            ' new-row; a name typed as " PATH " is stored as "PATH".
            If Trim(CStr(row.Cells(0).Value)).Length = 0 Then Continue For
            Dim v As JobVariable = CType(context.Scheduler.CreateObject(ClassIDEnum.JobVariable), JobVariable)
            v.Name = Trim(CStr(row.Cells(0).Value))
            v.Value = CStr(row.Cells(1).Value)
            ' A checkbox cell that was never touched holds Nothing, which is taken as False.
            v.AddToEnvironment = CBool(If(row.Cells(2).Value, False))
            variables.Add(v)
        Next
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents tabs As TabControl
    Friend WithEvents jobName As TextBox
    Friend WithEvents jobDescription As TextBox
    Friend WithEvents jobGroup As ComboBox
    Friend WithEvents jobQueue As ComboBox
    Friend WithEvents jobHeld As CheckBox
    Friend WithEvents jobCredentials As CredentialProfileSelector
    Friend WithEvents variableGrid As DataGridView
    Friend WithEvents jobSecurity As SecurityTab
    Friend WithEvents stepList As ListBox
    Friend WithEvents triggerList As ListBox
    Friend WithEvents conditionList As ListBox
    Friend WithEvents responseList As ListBox
    Friend WithEvents btnNewStep As Button
    Friend WithEvents btnEditStep As Button
    Friend WithEvents btnRemoveStep As Button
    Friend WithEvents btnNewTrigger As Button
    Friend WithEvents btnEditTrigger As Button
    Friend WithEvents btnRemoveTrigger As Button
    Friend WithEvents btnNewCondition As Button
    Friend WithEvents btnEditCondition As Button
    Friend WithEvents btnRemoveCondition As Button
    Friend WithEvents btnNewResponse As Button
    Friend WithEvents btnEditResponse As Button
    Friend WithEvents btnRemoveResponse As Button
    Friend WithEvents mnuNewStep As ContextMenuStrip
    Friend WithEvents mnuNewTrigger As ContextMenuStrip
    Friend WithEvents mnuNewCondition As ContextMenuStrip
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        tabs = New TabControl
        jobName = New TextBox
        jobDescription = New TextBox
        jobGroup = New ComboBox
        jobQueue = New ComboBox
        jobHeld = New CheckBox
        jobCredentials = New CredentialProfileSelector
        variableGrid = NewVariableGrid()
        jobSecurity = New SecurityTab
        stepList = New ListBox
        triggerList = New ListBox
        conditionList = New ListBox
        responseList = New ListBox
        btnNewStep = DialogLayout.NewButton("New...")
        btnEditStep = DialogLayout.NewButton("Edit...")
        btnRemoveStep = DialogLayout.NewButton("Remove")
        btnNewTrigger = DialogLayout.NewButton("New...")
        btnEditTrigger = DialogLayout.NewButton("Edit...")
        btnRemoveTrigger = DialogLayout.NewButton("Remove")
        btnNewCondition = DialogLayout.NewButton("New...")
        btnEditCondition = DialogLayout.NewButton("Edit...")
        btnRemoveCondition = DialogLayout.NewButton("Remove")
        btnNewResponse = DialogLayout.NewButton("New...")
        btnEditResponse = DialogLayout.NewButton("Edit...")
        btnRemoveResponse = DialogLayout.NewButton("Remove")
        mnuNewStep = New ContextMenuStrip
        mnuNewTrigger = New ContextMenuStrip
        mnuNewCondition = New ContextMenuStrip
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgEditJob"

        jobDescription.Multiline = True
        jobGroup.DropDownStyle = ComboBoxStyle.DropDownList
        jobQueue.DropDownStyle = ComboBoxStyle.DropDownList
        jobHeld.Text = "Held (the job's triggers do not start it)"

        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Job Properties", New Size(520, 420), btnOK, btnCancel, btnHelp)
        Controls.Remove(t)
        tabs.Dock = DockStyle.Fill
        Controls.Add(tabs)
        tabs.BringToFront()

        Dim general As New TabPage("General")
        general.Controls.Add(t)
        tabs.TabPages.Add(general)
        DialogLayout.AddField(t, "Name:", jobName)
        DialogLayout.AddField(t, "Description:", jobDescription, 70)
        DialogLayout.AddField(t, "Group:", jobGroup)
        DialogLayout.AddField(t, "Queue:", jobQueue)
        DialogLayout.AddField(t, "", jobHeld)
        DialogLayout.AddField(t, "Run as:", jobCredentials)

        AddListPage("Steps", stepList, btnNewStep, btnEditStep, btnRemoveStep)
        AddListPage("Triggers", triggerList, btnNewTrigger, btnEditTrigger, btnRemoveTrigger)
        AddListPage("Conditions", conditionList, btnNewCondition, btnEditCondition, btnRemoveCondition)
        AddListPage("Responses", responseList, btnNewResponse, btnEditResponse, btnRemoveResponse)
        Dim variablesPage As New TabPage("Variables")
        variablesPage.Controls.Add(variableGrid)
        tabs.TabPages.Add(variablesPage)
        Dim securityPage As New TabPage("Security")
        jobSecurity.Dock = DockStyle.Fill
        securityPage.Controls.Add(jobSecurity)
        tabs.TabPages.Add(securityPage)
    End Sub

    ''' <summary>
    ''' Puts the list and its buttons in one panel that fills a new tab page; pages appear in the
    ''' order of the calls.
    ''' </summary>
    Private Sub AddListPage(ByVal caption As String, ByVal list As ListBox, ByVal ParamArray buttons() As Button)
        Dim page As New TabPage(caption)
        Dim panel As Panel = DialogLayout.ListWithButtons(list, buttons)
        panel.Dock = DockStyle.Fill
        page.Controls.Add(panel)
        tabs.TabPages.Add(page)
    End Sub

End Class
