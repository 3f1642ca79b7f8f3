' Option Compare Text makes string comparisons in this module case-insensitive. The module sends a
' scheduler object to the edit dialog that matches its class ID. Dependent objects fall back to
' their parent's editor. New messaging providers get a service type first and then go through the
' same dispatch. The reference functions share one pattern: freeze the scheduler, fetch the
' references to the target, show dlgViewObjectReferences in view or remove mode, then release the
' lock and restore the cursor in Finally. The description and top-level helpers walk ParentObject
' upward until they reach an independent object or one with no parent.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.Utilities

Public Module ObjectEditor

    'factory which returns the appropriate editor for the selected object
    Public Function EditObject(ByVal connection As ClientContext, ByVal obj As IADTObject, ByVal doSave As Boolean, Optional ByVal isReadOnly As Boolean = False) As DialogResult

        ' The Modify permission is checked only for editing, so a user without it can still open
        ' any object read-only. Because the parent fallback below recurses through here, the
        ' parent's permission is checked as well.
        If Not isReadOnly Then
            If Not obj.CanPerform(SecurityActionsEnum.Modify) Then
                ShowError("You do not have permission to modify the selected item")
                Return DialogResult.Cancel
            End If
        End If

        ' The class ID picks the dialog. Only the NotificationIndividual, NotificationGroup and
        ' DateSchedule branches call Save in this function. The other branches return the dialog
        ' result and do nothing more here.
        Select Case obj.CID
            Case ClassIDEnum.NotificationAddress
                Dim a As NotificationAddress = obj
                With New dlgNotificationAddress(connection, a)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    Return .DialogResult
                End With
            Case ClassIDEnum.NotificationIndividual
                Dim i As NotificationIndividual = obj

                With New dlgNotificationRecipient(i, connection)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    ' Saving only on OK leaves the object unsaved when the user cancels.
                    If .DialogResult = DialogResult.OK Then
                        i.Save()
                    End If
                    Return .DialogResult
                End With
            Case ClassIDEnum.NotificationGroup
                Dim g As NotificationGroup = obj
                With New dlgNotificationGroup(g, connection)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    If .DialogResult = DialogResult.OK Then
                        g.Save()
                    End If
                    Return .DialogResult
                End With
            Case ClassIDEnum.Schedule
                Dim s As Schedule = obj

                With New dlgEditSchedule(connection, s)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    Return .DialogResult
                End With
            Case ClassIDEnum.DateSchedule
                Dim dt As DateSchedule = obj

                With New dlgDateSchedule(connection, dt)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    If .DialogResult = DialogResult.OK Then
                        dt.Save()
                    End If
                    Return .DialogResult
                End With

            Case ClassIDEnum.Script
                Dim s As Script = obj

                With New dlgEditScript(connection, s)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    Return .DialogResult
                End With
            Case ClassIDEnum.ScriptLibrary
                Dim s As ScriptLibrary = obj

                With New dlgScriptLibrary(connection, s)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    Return .DialogResult
                End With
            Case ClassIDEnum.RemoteAgent
                Dim r As RemoteAgent = obj

                With New dlgRemoteAgent(connection, r)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    Return .DialogResult
                End With

            ' Messaging providers share one class ID, so a second Select on the service type picks
            ' the provider-specific dialog.
            Case ClassIDEnum.MessagingServiceProvider

                Dim provider As IMessagingServiceProvider = obj

                Select Case provider.MessagingServiceType
                    ' SMS providers get an error and Cancel, and no dialog opens, even in
                    ' read-only mode.
                    Case MessagingServiceTypeEnum.SMS
                        ErrorHandling.ShowError("SMS notification using dial-up devices is no longer supported. This provider cannot be edited.")
                        Return DialogResult.Cancel
                    Case MessagingServiceTypeEnum.Jabber
                        With New dlgJabberProvider(connection, provider)
                            .isReadOnly = isReadOnly
                            .ShowDialog()
                            Return .DialogResult
                        End With
                    Case MessagingServiceTypeEnum.MSN
                        With New dlgMSNProvider(connection, provider)
                            .isReadOnly = isReadOnly
                            .ShowDialog()
                            Return .DialogResult
                        End With
                    Case MessagingServiceTypeEnum.SNPP
                        With New dlgSNPPProvider(connection, provider)
                            .isReadOnly = isReadOnly
                            .ShowDialog()
                            Return .DialogResult
                        End With
                    ' An unlisted service type stops on the assertion in debug builds. It then
                    ' leaves the Select and reaches the final Return Cancel.
                    Case Else
                        Debug.Assert(False)
                End Select
            Case ClassIDEnum.JobQueue
                Dim queue As JobQueue = obj
                With New dlgJobQueue(connection, queue)
                    .isReadOnly = isReadOnly
                    .ShowDialog()
                    Return .DialogResult
                End With

            Case ClassIDEnum.CredentialProfile
                ' These two branches return ShowDialog's value directly, which is the same
                ' DialogResult the other branches read after showing the dialog.
                With New dlgCredentialProfile(dlgCredentialProfile.CredentialActionEnum.EditCredentials, obj, connection)
                    .isReadOnly = isReadOnly
                    Return .ShowDialog()
                End With
            Case ClassIDEnum.Job
                With New dlgEditJob(connection, obj)
                    .isReadOnly = isReadOnly
                    Return .ShowDialog()
                End With
            Case Else

                ' An object that is independent or has no parent cannot be edited here. Any other
                ' object opens its parent's editor with the same flags. The recursion climbs as
                ' many levels as needed until some branch matches or this error is shown.
                If TypeOf obj Is IADTIndependentObject OrElse obj.ParentObject Is Nothing Then
                    ShowError(obj.ClassName & " """ & obj.GetDescription & """ cannot be edited from here.")
                    Return DialogResult.Cancel
                Else
                    'edit the parent object
                    Dim parentObj As IADTObject = obj.ParentObject
                    Return EditObject(connection, parentObj, doSave, isReadOnly)
                End If

        End Select

        ' Reached only when the service type matched no case above.
        Return DialogResult.Cancel

    End Function

    Public Function EditNewMessagingServiceProvider(ByVal connection As ClientContext, ByVal obj As IMessagingServiceProvider, ByVal doSave As Boolean) As DialogResult

        ' Only Jabber and SNPP are offered, so a new provider can never get the SMS or MSN type
        ' through this path.
        With New dlgValueSelector

            .items.Add(New ListData(MessagingServiceTypeEnum.Jabber, "Jabber Instant Messenger"))
            .items.Add(New ListData(MessagingServiceTypeEnum.SNPP, "Pager or SMS device using network gateway"))
            .Text = "Select Service Type"
            .prompt = "Select the type of service provider you wish to add"
            .helpContext = ">dlgNotificationOptions/NewProvider"

            ' On cancel the provider's type is left unchanged and no editor opens.
            If .ShowDialog <> DialogResult.OK Then Return DialogResult.Cancel

            ' The selected ListData holds the enum value added above, so casting it back sets the
            ' type that EditObject's provider branch dispatches on.
            obj.MessagingServiceType = CType(.selectedValue.value, MessagingServiceTypeEnum)

        End With

        Return EditObject(connection, obj, doSave)
    End Function

    ''' <summary>
    ''' Shows what refers to targetObject, for viewing only. If an exception occurs it is shown,
    ''' and the result is the default DialogResult.None.
    ''' </summary>
    Public Function ShowObjectReferences(ByVal connection As ClientContext, ByVal targetObject As RenroTia.adTempus.Client.IADTObject, ByVal parentWindow As IWin32Window) As DialogResult

        ' Starts as Nothing so Finally can pass it to ReleaseCOMObject even when Freeze throws.
        Dim schedulerLock As ILock = Nothing

        Try

            ' The freeze lasts while references are gathered and the dialog is open. The lock is
            ' only released in Finally after the dialog closes.
            schedulerLock = connection.Scheduler.Freeze

            UI_Utilities.ShowHourglass(True)

            Dim refCol As RenroTia.adTempus.Client.IADTObjects

            refCol = connection.Scheduler.GetObjectReferences(targetObject, 0)

            With New dlgViewObjectReferences(dlgViewObjectReferences.DisplayModeEnum.ViewReferences, connection, targetObject, refCol)

                .AutoResolve = False

                ' Returning from inside Try still runs Finally, so the lock and hourglass are
                ' always cleaned up.
                Return .ShowDialog(parentWindow)

            End With

        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            utils.ReleaseCOMObject(schedulerLock)
            UI_Utilities.ShowHourglass(False)
        End Try


    End Function

    ''' <summary>
    ''' Returns OK at once when nothing refers to the target. Otherwise it shows the references in
    ''' remove mode with AutoResolve off and returns the dialog's result. After an exception it
    ''' returns the default None.
    ''' </summary>
    Public Function CheckObjectReferences(ByVal connection As ClientContext, ByVal targetObject As RenroTia.adTempus.Client.IADTObject, ByVal parentWindow As IWin32Window) As DialogResult

        Dim schedulerLock As ILock = Nothing

        Try

            schedulerLock = connection.Scheduler.Freeze

            UI_Utilities.ShowHourglass(True)

            Dim refCol As RenroTia.adTempus.Client.IADTObjects

            refCol = connection.Scheduler.GetObjectReferences(targetObject, 0)

            ' An empty collection means the caller can go ahead without showing any dialog.
            If refCol.Count = 0 Then Return DialogResult.OK

            With New dlgViewObjectReferences(dlgViewObjectReferences.DisplayModeEnum.RemoveReferences, connection, targetObject, refCol)

                .AutoResolve = False

                Return .ShowDialog(parentWindow)

            End With

        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            utils.ReleaseCOMObject(schedulerLock)
            UI_Utilities.ShowHourglass(False)
        End Try


    End Function

    ''' <summary>
    ''' autoResolve is shared across calls by reference. When it is True, references are removed
    ''' through AutoRemoveReferences without showing the dialog. When it is False, the dialog shows
    ''' an option to apply the choice to future references. Ticking that option sets autoResolve to
    ''' True, so a caller looping over objects asks only once.
    ''' </summary>
    Public Function ResolveObjectReferencesWithAutoApplyOption(ByVal connection As ClientContext, ByVal targetObject As IADTObject, ByVal parentWindow As IWin32Window, ByRef autoResolve As Boolean) As DialogResult

        Dim schedulerLock As ILock = Nothing

        Try

            ' Unlike the other reference functions, this one pushes a wait cursor before freezing
            ' and pops it in Finally.
            UI_Utilities.PushWaitCursor()

            schedulerLock = connection.Scheduler.Freeze

            Dim refCol As IADTObjects

            refCol = connection.Scheduler.GetObjectReferences(targetObject, 0)

            If refCol.Count = 0 Then Return DialogResult.OK

            With New dlgViewObjectReferences(dlgViewObjectReferences.DisplayModeEnum.RemoveReferences, connection, targetObject, refCol)

                .AutoResolve = True
                .ApplyToFutureReferencesVisible = True
                If autoResolve Then
                    Dim res As DialogResult
                    res = .AutoRemoveReferences
                    Return res
                Else
                    Dim res As DialogResult
                    res = .ShowDialog(parentWindow)
                    If .ApplyToFutureReferences Then
                        ' autoResolve is only ever raised here, never cleared, so once the option
                        ' is chosen it stays on for the caller.
                        autoResolve = True
                    End If
                    Return res
                End If
            End With

        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            utils.ReleaseCOMObject(schedulerLock)
            UI_Utilities.PopWaitCursor()
        End Try


    End Function

    ''' <summary>
    ''' Like the auto-apply variant with autoResolve False, except the apply-to-future option is
    ''' hidden. The dialog is always shown when references exist.
    ''' </summary>
    Public Function ResolveObjectReferences(ByVal connection As ClientContext, ByVal targetObject As RenroTia.adTempus.Client.IADTObject, ByVal parentWindow As IWin32Window) As DialogResult

        Dim schedulerLock As ILock = Nothing

        Try

            schedulerLock = connection.Scheduler.Freeze

            UI_Utilities.ShowHourglass(True)

            Dim refCol As RenroTia.adTempus.Client.IADTObjects

            refCol = connection.Scheduler.GetObjectReferences(targetObject, 0)

            If refCol.Count = 0 Then Return DialogResult.OK

            With New dlgViewObjectReferences(dlgViewObjectReferences.DisplayModeEnum.RemoveReferences, connection, targetObject, refCol)

                .AutoResolve = True
                .ApplyToFutureReferencesVisible = False

                Return .ShowDialog(parentWindow)

            End With

        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            utils.ReleaseCOMObject(schedulerLock)
            UI_Utilities.ShowHourglass(False)
        End Try

    End Function


    ''' <summary>
    ''' Returns a fully qualified path to the selected object
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FullyQualifiedObjectDescription(ByVal obj As IADTObject) As String
        Dim toplevelobject As IADTObject = Nothing
        Return FullyQualifiedObjectDescription(obj, toplevelobject)
    End Function

    ''' <summary>
    ''' Builds the chain from the top down by recursing on the parent first. For a step under a job
    ''' the result is the job's description, then " -&gt; ", then the step's description.
    ''' topLevelObject is set only at the object where the recursion stops.
    ''' </summary>
    Public Function FullyQualifiedObjectDescription(ByVal obj As IADTObject, ByRef topLevelObject As IADTObject) As String
        Dim strRet As String
        Select Case obj.CID
            Case ClassIDEnum.GroupMember
                'special case for these objects which are more difficult to describe
                strRet = "Group Member"
            Case Else
                strRet = obj.ClassName & " """ & obj.GetDescription & """"
        End Select

        Dim parentObj As IADTObject = obj.ParentObject

        ' The stopping rule matches EditObject's fallback, so the object reported as top level is
        ' the one whose editor EditObject would open.
        If TypeOf obj Is IADTIndependentObject OrElse parentObj Is Nothing Then
            topLevelObject = obj
            Return strRet
        Else
            Return FullyQualifiedObjectDescription(parentObj, topLevelObject) & " -> " & strRet
        End If

    End Function

    ''' <summary>
    ''' Returns the top level object that owns obj
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTopLevelObject(ByVal obj As IADTObject) As IADTObject

        ' Tests for a missing parent before independence. The order does not change the result,
        ' since both cases return obj.
        If obj.ParentObject Is Nothing Then
            Return obj
        ElseIf TypeOf obj Is IADTIndependentObject Then
            Return obj
        Else
            Return GetTopLevelObject(obj.ParentObject)
        End If

    End Function

End Module
