' Shows the objects that reference a target object and, in removal mode, strips those references
' so the target can be deleted. The constructor wraps each referencing object in an
' ObjectReference row bound to the grid. RemoveReferences sends each row through RemoveReference,
' which checks permission on the row's top-level object and calls a per-class helper that clears
' or removes the link. It then queues that top-level object in objectsToSave for SaveObjects.
' processingErrors is rebuilt by each pass and shown by the OK handler or by Load.
' AutoRemoveReferences runs the same pass without showing the form and opens it only on failure.
' With Option Compare Text, string comparisons made with = or <> in this file ignore case.
Option Compare Text

Imports System.ComponentModel
Imports System.Text

Public Class dlgViewObjectReferences

    Public Enum DisplayModeEnum
        ViewReferences = 0
        RemoveReferences = 1
    End Enum

    ''' <summary>
    ''' Supplies the form icon and is passed to the object editors when a grid cell is clicked.
    ''' </summary>
    Private connection As UIShared.ClientContext
    ''' <summary>
    ''' The object whose references are listed; every removal helper matches against its OID, and
    ''' Load fills the header placeholders from it.
    ''' </summary>
    Private targetObject As Client.IADTObject
    ''' <summary>
    ''' Top-level objects changed by RemoveReference, built anew by RemoveReferences and consumed by
    ''' SaveObjects, so SaveObjects must run after it. Each successful row adds its owner, so two
    ''' rows under one job queue that job twice.
    ''' </summary>
    Private objectsToSave As ObjectCollection
    ''' <summary>
    ''' Errors from the latest removal or save pass. Load shows them when it is not Nothing, which
    ''' is how failures from AutoRemoveReferences reach the user once the dialog opens.
    ''' </summary>
    Private processingErrors As Client.ADErrors = Nothing
    Private mode As DisplayModeEnum
    ''' <summary>
    ''' Read only in Load: in removal mode, False turns the dialog into a read-only list with no OK
    ''' button.
    ''' </summary>
    Private doAutoResolution As Boolean = False

    ''' <summary>
    ''' Text may contain %2 and %1, which Load replaces with the target's class name and
    ''' description, so a caller can set custom text before the form loads.
    ''' </summary>
    Public Property HeaderText() As String
        Get
            Return m_headerText.Text
        End Get
        Set(ByVal Value As String)
            m_headerText.Text = Value
        End Set
    End Property

    Public Property AutoResolve() As Boolean
        Get
            Return doAutoResolution
        End Get
        Set(ByVal Value As Boolean)
            doAutoResolution = Value
        End Set
    End Property

    ''' <summary>
    ''' Grid data source, assigned in Load; the grid's columns are defined in the designer because
    ''' AutoGenerateColumns is turned off below.
    ''' </summary>
    Private results As New BindingList(Of ObjectReference)

    Public Sub New(ByVal displayMode As DisplayModeEnum, ByVal theConnection As UIShared.ClientContext, ByVal theTargetObject As Client.IADTObject, ByVal theReferencingObjects As Client.IADTObjects)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mode = displayMode
        connection = theConnection
        targetObject = theTargetObject
        Dim referencingObject As Client.IADTObject
        ' One row per referencing object; an empty collection gives an empty grid and, when
        ' removing, nothing to remove or save.
        For Each referencingObject In theReferencingObjects
            Dim newResult As New ObjectReference(referencingObject)
            results.Add(newResult)
        Next

        'Set the icon
        Me.Icon = theConnection.ApplicationIcon()
        Me.DataGridView1.AutoGenerateColumns = False

        ' View mode makes the dialog read-only with a single Close button; removal mode keeps the
        ' designer's buttons and text here, and Load adjusts them.
        If mode = dlgViewObjectReferences.DisplayModeEnum.ViewReferences Then
            ' Placeholders are substituted in Load, e.g. class "Script" with description "Cleanup"
            ' becomes: Script "Cleanup" is referenced by the objects listed below.
            m_headerText.Text = "%2 ""%1"" is referenced by the objects listed below."
            Me.OK_Button.Visible = False
            Me.Cancel_Button.Text = "Close"
            Me.Text = "View Object References"
        ElseIf mode = DisplayModeEnum.RemoveReferences Then
        End If
    End Sub

    Public Property ApplyToFutureReferencesVisible() As Boolean
        Get
            Return cbAutoRemove.Visible
        End Get
        Set(ByVal value As Boolean)
            cbAutoRemove.Visible = value
        End Set
    End Property

    Public Property ApplyToFutureReferences() As Boolean
        Get
            Return cbAutoRemove.Checked
        End Get
        Set(ByVal value As Boolean)
            cbAutoRemove.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Tries to remove and save every reference silently and returns OK without showing the form if
    ''' both steps succeed. AndAlso skips SaveObjects when removal fails. On failure the form is
    ''' shown modally, and Load displays the collected processingErrors.
    ''' </summary>
    Public Function AutoRemoveReferences() As DialogResult
        Try
            If RemoveReferences() = True AndAlso SaveObjects() = True Then
                Return Windows.Forms.DialogResult.OK
            Else
                Return ShowDialog()
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Runs the same remove-then-save pass as AutoRemoveReferences. It closes with OK only when
    ''' both succeed; otherwise the dialog stays open and the errors are listed so the user can edit
    ''' the rows and try again.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            UI_Utilities.ShowHourglass(True)
            If RemoveReferences() = True AndAlso SaveObjects() = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                ' processingErrors holds removal errors when RemoveReferences failed, or save
                ' errors when SaveObjects failed, because SaveObjects replaces the collection.
                If Not processingErrors Is Nothing Then
                    ErrorHandling.ShowErrors(processingErrors, Me)
                End If
            End If
        Catch ex As Exception
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the final mode-specific layout and builds the header before binding the grid, so text
    ''' set by the caller or the constructor gets its placeholders filled.
    ''' </summary>
    Private Sub dlgResolveObjectReferences_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If mode = DisplayModeEnum.ViewReferences Then
                Me.ApplyToFutureReferencesVisible = False
            ElseIf mode = DisplayModeEnum.RemoveReferences Then
                ' Without auto-resolution, removal mode only explains why the target cannot be
                ' deleted; hiding OK means no references are removed from this dialog.
                If doAutoResolution = False Then
                    Me.OK_Button.Visible = False
                    Me.Cancel_Button.Text = "Close"
                    Me.Text = "Object References"
                    m_headerText.Text = "%2 ""%1"" cannot be deleted because is being used by the following other objects within adTempus."
                End If
            End If

            Dim headerTextBuilder As New StringBuilder(Me.m_headerText.Text)
            headerTextBuilder.Replace("%2", targetObject.ClassName)
            headerTextBuilder.Replace("%1", targetObject.GetDescription)
            m_headerText.Text = headerTextBuilder.ToString()
            Me.DataGridView1.DataSource = results
            ' Shows errors left by an AutoRemoveReferences attempt that fell back to ShowDialog.
            If (Not processingErrors Is Nothing) Then
                ErrorHandling.ShowErrors(processingErrors, Me)
            End If
        Catch ex As Exception
            ' If the header or binding fails, removal is blocked by disabling OK.
            Me.OK_Button.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Processes every row even after a failure so that all problems are collected in
    ''' processingErrors. If any row fails, each queued top-level object is reverted, so no partial
    ''' edits stay in memory, and False is returned. Nothing is saved here.
    ''' </summary>
    Private Function RemoveReferences() As Boolean
        Dim doSave As Boolean = True

        objectsToSave = New ObjectCollection
        ' A fresh error collection per pass, so errors from an earlier OK click are not shown
        ' again.
        processingErrors = New Client.ADErrorsClass
        Try
            UI_Utilities.PushWaitCursor()

            For Each referenceEntry As ObjectReference In results
                If RemoveReference(referenceEntry.Object) = False Then doSave = False
            Next

            If doSave = True Then
                Return True
            Else
                Dim objectToSave As Client.IADTObject
                If Not objectsToSave Is Nothing Then
                    For Each objectToSave In objectsToSave
                        Try
                            ' Revert failures are ignored so that the remaining objects are still
                            ' reverted.
                            objectToSave.Revert()
                        Catch ex As Exception
                        End Try
                    Next
                End If
                Return False
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            UI_Utilities.PopWaitCursor()
        End Try
    End Function

    ''' <summary>
    ''' Saves each changed top-level object and returns False if any save throws or any object
    ''' cannot be saved. A failed save is
    ''' recorded and that object is reverted, but the remaining objects are still saved. Saves that
    ''' already succeeded are not undone.
    ''' </summary>
    Private Function SaveObjects() As Boolean
        Dim doSave As Boolean = True
        ' Replacing the collection drops the removal pass's errors, which is safe because
        ' SaveObjects is called only after RemoveReferences returned True.
        processingErrors = New Client.ADErrorsClass
        Try
            UI_Utilities.PushWaitCursor()

            For Each objectToSave As Client.IADTObject In objectsToSave
                ' Only independent objects expose Save; any other top-level object is reported and
                ' reverted.
                If TypeOf objectToSave Is Client.IADTIndependentObject Then
                    Try
                        CType(objectToSave, Client.IADTIndependentObject).Save()
                    Catch ex As Exception
                        processingErrors.Add(ErrorHandling.CreateADError("Failed to save " & objectToSave.ClassName & " """ & objectToSave.GetDescription & """: " & ex.Message, Client.ADErrorSeverity.Error))
                        Try
                            objectToSave.Revert()
                        Catch
                        End Try
                        doSave = False
                    End Try
                Else
                    processingErrors.Add(ErrorHandling.CreateADError(objectToSave.ClassName & " """ & objectToSave.GetDescription & """ cannot be saved", Client.ADErrorSeverity.Error))
                    Try
                        objectToSave.Revert()
                    Catch
                    End Try
                    doSave = False
                End If
            Next

            If doSave = True Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            UI_Utilities.PopWaitCursor()
        End Try
    End Function


    ''' <summary>
    ''' Returns True and queues the top-level owner when the reference in obj was removed. Returns
    ''' False, with an error added to processingErrors, when the user may not modify that owner,
    ''' when obj's class has no handler, when the handler finds nothing to remove, or when it
    ''' throws.
    ''' </summary>
    Private Function RemoveReference(ByVal obj As Client.IADTObject) As Boolean
        Dim addObj As Boolean = False
        Dim topLevelObject As Client.IADTObject
        Try
            ' Permission is checked on the owner because that owner, not obj, is what SaveObjects
            ' saves.
            topLevelObject = ObjectEditor.GetTopLevelObject(obj)
            If topLevelObject.CanPerform(Client.SecurityActionsEnum.ModifyObjectData) = False Then
                processingErrors.Add(ErrorHandling.CreateADError("You do not have permission to modify " & topLevelObject.ClassName & " """ & topLevelObject.GetDescription & """ to remove the reference.", Client.ADErrorSeverity.Error))
                Return False
            End If
            Try
                ' Dispatches on the class ID, with a cast to the matching interface; any class not
                ' listed here counts as a failure.
                Select Case obj.CID
                    Case Client.ClassIDEnum.JobCondition
                        addObj = RemoveJobConditionReference(CType(obj, Client.IJobCondition))
                    Case Client.ClassIDEnum.JobControlAction
                        addObj = RemoveJobControlActionReference(CType(obj, Client.IJobControlAction))
                    Case Client.ClassIDEnum.ScheduleTrigger
                        addObj = RemoveScheduleTriggerReference(CType(obj, Client.IScheduleTrigger))
                    Case Client.ClassIDEnum.Script
                        addObj = RemoveScriptReference(CType(obj, Client.IScript))
                    Case Client.ClassIDEnum.Schedule
                        addObj = RemoveScheduleReference(CType(obj, Client.ISchedule))
                    Case Client.ClassIDEnum.ComputerMonitor
                        addObj = RemoveComputerMonitorReference(CType(obj, Client.IComputerMonitor))
                    Case Client.ClassIDEnum.EventLogMonitor
                        addObj = RemoveEventLogMonitorReference(CType(obj, Client.IEventLogMonitor))
                    Case Client.ClassIDEnum.FileTrigger
                        addObj = RemoveFileTriggerReference(CType(obj, Client.IFileTrigger))
                    Case Client.ClassIDEnum.Job
                        addObj = RemoveJobReference(CType(obj, Client.IJob))
                    Case Client.ClassIDEnum.JobStep
                        addObj = RemoveJobStepReference(CType(obj, Client.IJobStep))
                    Case Client.ClassIDEnum.ProcessTrigger
                        addObj = RemoveProcessTriggerReference(CType(obj, Client.IProcessTrigger))
                    Case Client.ClassIDEnum.ProgramExecutionTask
                        addObj = RemoveProgramExecutionTaskReference(CType(obj, Client.IProgramExecutionTask))
                    Case Client.ClassIDEnum.ScriptCondition
                        addObj = RemoveScriptConditionReference(CType(obj, Client.IScriptCondition))
                    Case Client.ClassIDEnum.ScriptExecutionTask
                        addObj = RemoveScriptExecutionTaskReference(CType(obj, Client.IScriptExecutionTask))
                    Case Client.ClassIDEnum.WMITrigger
                        addObj = RemoveWMITriggerReference(CType(obj, Client.IWMITrigger))
                    Case Client.ClassIDEnum.NotificationGroupMember
                        addObj = RemoveNotificationGroupMemberReference(CType(obj, Client.INotificationGroupMember))
                    Case Client.ClassIDEnum.NotificationTask
                        addObj = RemoveNotificationTaskReference(CType(obj, Client.INotificationTask))
                    Case Client.ClassIDEnum.NotificationAction
                        addObj = RemoveNotificationActionReference(CType(obj, Client.INotificationAction))
                    Case Else
                        addObj = False
                End Select

                If addObj = False Then
                    processingErrors.Add(ErrorHandling.CreateADError("Unable to remove reference from " & ObjectEditor.FullyQualifiedObjectDescription(obj), Client.ADErrorSeverity.Error))
                    Return False
                End If
            Catch ex As Exception
                processingErrors.Add(ErrorHandling.CreateADError("An error occurred while trying to remove the reference from " & ObjectEditor.FullyQualifiedObjectDescription(obj) & ": " & ex.Message, Client.ADErrorSeverity.Error))
                Return False
            End Try
            ' Queued only after a successful change, so SaveObjects never saves an owner whose
            ' edit failed.
            objectsToSave.Add(topLevelObject)
            Return True
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Function

    ''' <summary>
    ''' Removes the whole condition from its owning job or job step, since the condition itself is
    ''' the referencing object; it does not compare against the target's OID.
    ''' </summary>
    Private Function RemoveJobConditionReference(ByVal obj As Client.IJobCondition) As Boolean
        Dim parentObj As Client.IADTObject
        parentObj = obj.ParentObject
        If parentObj Is Nothing Then Return False

        If TypeOf parentObj Is Client.IJob Then
            CType(parentObj, Client.IJob).Conditions.Remove(obj.OID)
            Return True
        ElseIf TypeOf parentObj Is Client.IJobStep Then
            CType(parentObj, Client.IJobStep).Conditions.Remove(obj.OID)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Removes the whole action from its owning response; any other parent type returns False.
    ''' </summary>
    Private Function RemoveJobControlActionReference(ByVal obj As Client.IJobControlAction) As Boolean
        Dim parentObj As Client.IADTObject
        parentObj = obj.ParentObject
        If TypeOf parentObj Is Client.IResponse Then
            CType(parentObj, Client.IResponse).actions.Remove(obj.OID)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' A trigger can refer to the target as its holiday set or as one of its schedules. Both are
    ''' checked, and True is returned if either was removed.
    ''' </summary>
    Private Function RemoveScheduleTriggerReference(ByVal obj As Client.IScheduleTrigger) As Boolean
        Dim replacedCondition As Boolean = False
        If Not obj.Holidays Is Nothing AndAlso _
            obj.Holidays.OID = targetObject.OID Then
            obj.Holidays = Nothing
            replacedCondition = True
        End If

        Dim sched As Client.ISchedule
        For Each sched In obj.Schedules
            If sched.OID = targetObject.OID Then
                obj.Schedules.Remove(sched.OID)
                replacedCondition = True
                ' Leaves the loop straight after removing, so enumeration does not continue over
                ' the changed Schedules collection; only the first matching schedule is removed.
                Exit For
            End If
        Next

        Return replacedCondition
    End Function

    ''' <summary>
    ''' Applies when a schedule's DateSchedule is the target. The whole schedule is taken out of its
    ''' parent trigger rather than clearing that property.
    ''' </summary>
    Private Function RemoveScheduleReference(ByVal obj As Client.ISchedule) As Boolean
        If obj.DateSchedule Is Nothing Then Return False

        If obj.DateSchedule.OID <> targetObject.OID Then Return False

        Dim parentObj As Client.IADTObject
        parentObj = obj.ParentObject
        If TypeOf parentObj Is Client.IScheduleTrigger Then
            CType(parentObj, Client.IScheduleTrigger).Schedules.Remove(obj.OID)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Clears the selection script only when it is the target; a missing script or a different
    ''' script means nothing was removed.
    ''' </summary>
    Private Function RemoveComputerMonitorReference(ByVal obj As Client.IComputerMonitor) As Boolean
        If obj.SelectionScript Is Nothing Then Return False
        If obj.SelectionScript.OID = targetObject.OID Then
            obj.SelectionScript = Nothing
            Return True
        End If
        Return False
    End Function

    Private Function RemoveEventLogMonitorReference(ByVal obj As Client.IEventLogMonitor) As Boolean
        If obj.SelectionScript Is Nothing Then Return False
        If obj.SelectionScript.OID = targetObject.OID Then
            obj.SelectionScript = Nothing
            Return True
        End If
        Return False
    End Function

    Private Function RemoveFileTriggerReference(ByVal obj As Client.IFileTrigger) As Boolean
        If obj.SelectionScript Is Nothing Then Return False
        If obj.SelectionScript.OID = targetObject.OID Then
            obj.SelectionScript = Nothing
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Clears the job's condition script when it is the target, leaving the rest of the job
    ''' unchanged.
    ''' </summary>
    Private Function RemoveJobReference(ByVal obj As Client.IJob) As Boolean
        If obj.ConditionScript Is Nothing Then Return False
        If obj.ConditionScript.OID = targetObject.OID Then
            obj.ConditionScript = Nothing
            Return True
        End If
        Return False
    End Function

    Private Function RemoveJobStepReference(ByVal obj As Client.IJobStep) As Boolean
        If obj.ConditionScript Is Nothing Then Return False
        If obj.ConditionScript.OID = targetObject.OID Then
            obj.ConditionScript = Nothing
            Return True
        End If
        Return False
    End Function

    Private Function RemoveProcessTriggerReference(ByVal obj As Client.IProcessTrigger) As Boolean
        If obj.SelectionScript Is Nothing Then Return False
        If obj.SelectionScript.OID = targetObject.OID Then
            obj.SelectionScript = Nothing
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Both script slots are checked independently, so a task using the target for both its command
    ''' line and its success rule has both cleared in one call.
    ''' </summary>
    Private Function RemoveProgramExecutionTaskReference(ByVal obj As Client.IProgramExecutionTask) As Boolean
        Dim removed As Boolean = False
        If Not obj.CommandLineScript Is Nothing AndAlso _
            obj.CommandLineScript.OID = targetObject.OID Then
            obj.CommandLineScript = Nothing
            removed = True
        End If
        If Not obj.SuccessRuleScript Is Nothing AndAlso _
            obj.SuccessRuleScript.OID = targetObject.OID Then
            obj.SuccessRuleScript = Nothing
            removed = True
        End If
        Return removed
    End Function

    Private Function RemoveScriptConditionReference(ByVal obj As Client.IScriptCondition) As Boolean
        If obj.Script Is Nothing Then Return False
        If obj.Script.OID = targetObject.OID Then
            obj.Script = Nothing
            Return True
        End If
        Return False
    End Function

    Private Function RemoveScriptExecutionTaskReference(ByVal obj As Client.IScriptExecutionTask) As Boolean
        If obj.Script Is Nothing Then Return False
        If obj.Script.OID = targetObject.OID Then
            obj.Script = Nothing
            Return True
        End If
        Return False
    End Function

    Private Function RemoveWMITriggerReference(ByVal obj As Client.IWMITrigger) As Boolean
        If obj.SelectionScript Is Nothing Then Return False
        If obj.SelectionScript.OID = targetObject.OID Then
            obj.SelectionScript = Nothing
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Removes the whole member entry from its group when its recipient is the target; False if the
    ''' recipient differs or the parent is not a group.
    ''' </summary>
    Private Function RemoveNotificationGroupMemberReference(ByVal obj As Client.INotificationGroupMember) As Boolean
        If obj.Recipient Is Nothing Then Return False
        If obj.Recipient.OID = targetObject.OID Then
            Dim parentObj As Client.IADTObject
            parentObj = obj.ParentObject
            If TypeOf parentObj Is Client.INotificationGroup Then
                CType(parentObj, Client.INotificationGroup).Members.Remove(obj.OID)
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    Private Function RemoveNotificationTaskReference(ByVal obj As Client.INotificationTask) As Boolean
        Dim offset As Integer
        Dim deletedAny As Boolean = False
        ' Walks backward so a removal does not shift entries not yet visited. With 3 recipients
        ' matching at 0 and 2, offset 2 is removed, offset 1 is kept, then offset 0 is removed; a
        ' forward walk would skip an entry.
        For offset = obj.Recipients.Count - 1 To 0 Step -1
            If obj.Recipients(offset).OID = targetObject.OID Then
                obj.Recipients.Remove(offset)
                deletedAny = True
            End If
        Next
        Return deletedAny
    End Function

    Private Function RemoveNotificationActionReference(ByVal obj As Client.INotificationAction) As Boolean
        Dim offset As Integer
        Dim deletedAny As Boolean = False
        ' Same backward walk as the notification task, so every matching recipient is removed.
        For offset = obj.Recipients.Count - 1 To 0 Step -1
            If obj.Recipients(offset).OID = targetObject.OID Then
                obj.Recipients.Remove(offset)
                deletedAny = True
            End If
        Next
        Return deletedAny
    End Function

    ''' <summary>
    ''' Removes every included library that is the target, walking backward so index removals do not
    ''' skip entries.
    ''' </summary>
    Private Function RemoveScriptReference(ByVal obj As Client.IScript) As Boolean
        Dim offset As Integer
        Dim [lib] As Client.IScriptLibrary
        Dim deletedAny As Boolean = False

        For offset = obj.IncludeLibraries.Count - 1 To 0 Step -1
            [lib] = obj.IncludeLibraries(offset)
            If [lib].OID = targetObject.OID Then
                obj.IncludeLibraries.Remove(offset)
                deletedAny = True
            End If
        Next
        Return deletedAny
    End Function

    ''' <summary>
    ''' Column 0 opens the owning job and column 1 opens the referencing object; other columns do
    ''' nothing.
    ''' </summary>
    Private Sub DataGridView1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        If e.ColumnIndex = 0 Then
            EditJob(e.RowIndex)
        ElseIf e.ColumnIndex = 1 Then
            EditObject(e.RowIndex)
        End If
    End Sub

    Private Function GetItem(ByVal index As Integer) As ObjectReference
        ' Rejects out-of-range indexes such as the -1 passed for header-row clicks.
        If index >= 0 AndAlso index < Me.DataGridView1.Rows.Count Then
            Return CType(Me.DataGridView1.Rows(index).DataBoundItem, ObjectReference)
        Else
            Return Nothing
        End If
    End Function

    Private Sub EditJob(ByVal index As Integer)
        Dim item As ObjectReference
        item = GetItem(index)
        If item Is Nothing Then Return
        If item.Job Is Nothing Then Return

        ' Opened with the last flag set when the user lacks modify permission on the job.
        ObjectEditor.EditObject(connection, item.Job, False, Not item.Job.CanPerform(Client.SecurityActionsEnum.ModifyObjectData))
    End Sub

    Private Sub EditObject(ByVal index As Integer)
        Dim item As ObjectReference
        item = GetItem(index)
        If item Is Nothing Then Return
        ' Objects outside a job are opened on their own; objects inside a job open the job editor
        ' positioned on that object, read-only when the job cannot be modified.
        If item.Job Is Nothing Then
            ObjectEditor.EditObject(connection, item.Object, True, Not item.Object.CanPerform(Client.SecurityActionsEnum.ModifyObjectData))
        Else
            JobObjectEditor.EditObject(connection, item.Job, Nothing, Not item.Job.CanPerform(Client.SecurityActionsEnum.ModifyObjectData), item.Object, Me)
        End If
    End Sub

    ''' <summary>
    ''' Grid row for one referencing object. It stores the object, its full description as Location
    ''' and, when its top-level owner is a job, that job and its full name. The sort order is by job
    ''' name, then location.
    ''' </summary>
    Private Class ObjectReference
        Implements IComparable

        Public Sub New(ByVal anObject As Client.IADTObject)
            m_Object = anObject
            Dim topLevelObject As Client.IADTObject = Nothing
            ' Also fills topLevelObject with the object's owner; when the owner is not a job, Job
            ' and JobName stay Nothing.
            objectDescription = ObjectEditor.FullyQualifiedObjectDescription(m_Object, topLevelObject)
            If TypeOf topLevelObject Is Client.IJob Then
                m_Job = CType(topLevelObject, Client.IJob)
                m_JobName = utils.FullyQualifiedJobName(m_Job)
            End If
        End Sub

        Private m_Job As Client.IJob
        Public ReadOnly Property Job() As Client.IJob
            Get
                Return m_Job
            End Get
        End Property

        Private m_Object As Client.IADTObject
        Public ReadOnly Property [Object]() As Client.IADTObject
            Get
                Return m_Object
            End Get
        End Property

        Private objectDescription As String = ""
        Public Property Location() As String
            Get
                Return objectDescription
            End Get
            Set(ByVal Value As String)
                objectDescription = Value
            End Set
        End Property

        Private m_JobName As String
        Public ReadOnly Property JobName() As String
            Get
                Return m_JobName
            End Get
        End Property

        ''' <summary>
        ''' Orders rows by job name and uses Location only to break ties between rows of the same
        ''' job.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Dim otherObj As ObjectReference
            otherObj = CType(obj, ObjectReference)
            Dim jc As Integer
            jc = JobName.CompareTo(otherObj.JobName)
            If jc <> 0 Then Return jc
            Return Location.CompareTo(otherObj.Location)
        End Function
    End Class

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Chooses the help topic that matches the dialog's mode.
        If mode = dlgViewObjectReferences.DisplayModeEnum.RemoveReferences Then
            help.ShowHelp(">ResolveObjectReferences", Me, Nothing)
        Else
            help.ShowHelp(">ViewObjectReferences", Me, Nothing)
        End If
    End Sub
End Class
