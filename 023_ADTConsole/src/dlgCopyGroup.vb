' Copies a job group, with its subgroups, jobs and job variables, into a new group under the same
' parent, working on a background thread so the dialog stays responsive. The copy button captures
' the form's choices into fields and starts ExecutionSub, which creates the top group and calls
' the recursive CopyGroup. Progress text and completion are marshalled back to the UI thread
' through Invoke and the two delegates. Created and modified objects are collected in
' createdObjects and stay unsaved until OK saves them; any other close reverts them. Closing is
' refused while executionThread is set, and ExecutionCompleteProc clears it when the worker
' finishes.
Option Compare Text
Option Strict On
Option Explicit On 

Imports RenroTia.adTempus
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client

Partial Public Class dlgCopyGroup

    Dim Connection As UIShared.ClientContext
    Dim sourceGroup As Client.JobGroup
    ''' <summary>
    ''' Holds the new top group, every new subgroup and job, and the parent group once it is
    ''' modified; OK saves this list and any other close reverts it.
    ''' </summary>
    Dim createdObjects As Client.IADTObjects
    ''' <summary>
    ''' newName, namePrefix and holdJobs are copied from the controls before the thread starts, so
    ''' the worker never reads form controls.
    ''' </summary>
    Dim newName As String = ""
    Dim executionThread As System.Threading.Thread
    Dim lastGroupName As String = ""
    Dim namePrefix As String = ""
    Dim holdJobs As Boolean = False
    ''' <summary>
    ''' Set by the worker only after the whole tree copied; it decides whether OK is enabled.
    ''' </summary>
    Dim copySucceeded As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal _sourceGroup As Client.JobGroup)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Connection = s
        sourceGroup = _sourceGroup
        oldGroupName.Text = sourceGroup.Name
        ' Created here so the Closing handler can walk it even if no copy was ever run.
        createdObjects = New Client.ADTObjectsClass
        ' Both delegates must exist before the worker calls Invoke.
        DoShowProgressMessage = New ShowStatusDelegate(AddressOf ShowProgressMessageProc)
        DoExecutionComplete = New ExecutionCompleteDelegate(AddressOf ExecutionCompleteProc)

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Try
            If newGroupName.Text.Length = 0 Then
                ErrorHandling.ShowError("You must provide a name for the new group")
            Else
                newName = newGroupName.Text
                namePrefix = ""
                If cbPrefixNames.Checked Then
                    ' An empty prefix after trimming means jobs keep their names, since CopyGroup
                    ' checks its length.
                    namePrefix = jobnamePrefix.Text.Trim
                End If
                holdJobs = holdNewJobs.Checked
                ' The button is never re-enabled, so each dialog runs at most one copy.
                btnCopy.Enabled = False
                executionThread = New System.Threading.Thread(AddressOf ExecutionSub)
                executionThread.Start()
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)

        End Try
    End Sub

    Private Sub ExecutionSub()
        Try
            Dim pGroup As Client.JobGroup
            Dim newGroup As Client.JobGroup

            ' The copy is attached to the source's parent; a source with no parent leaves the new
            ' group unattached.
            pGroup = sourceGroup.ParentGroup
            newGroup = CType(Connection.Scheduler.CreateObject(ClassIDEnum.ADT_ClassId_JobGroup), Client.JobGroup)
            newGroup.Name = newName
            ' Tracked before copying so it is reverted even if the copy fails partway.
            createdObjects.Add(newGroup)
            If CopyGroup(sourceGroup, newGroup) Then
                If Not pGroup Is Nothing Then
                    pGroup.Groups.Add(newGroup)
                    ' The parent is modified by the Add, so it must be saved along with the new
                    ' objects.
                    createdObjects.Add(pGroup)
                End If
                ShowProgressMessage("************************************")
                ShowProgressMessage("Copy complete. Click OK to save changes or Cancel to discard.")
                ShowProgressMessage("************************************")
                copySucceeded = True
            Else
                ShowProgressMessage("Copy failed")
            End If
        Catch ex As Threading.ThreadAbortException

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
        ExecutionComplete()
    End Sub

    Private Function CopyGroup(ByVal theGroup As Client.JobGroup, ByVal newGroup As Client.JobGroup) As Boolean
        Try
            Dim aJob As Client.IJob
            Dim aVariable As Client.IJobVariable
            Dim x As Integer
            Dim newJob As Client.Job
            Dim aNewVariable As Client.JobVariable
            Dim g As Client.JobGroup
            Dim aSubGroup As Client.JobGroup


            ' Subgroups are copied depth-first before the jobs. A failure at any depth returns
            ' False up every level, and objects already created stay in createdObjects to be
            ' reverted.
            ShowProgressMessage("Copying group " + theGroup.Name)

            For x = 0 To theGroup.Groups.Count - 1
                aSubGroup = theGroup.Groups.Item(x)
                g = CType(Connection.Scheduler.CreateObject(ClassIDEnum.ADT_ClassId_JobGroup), Client.JobGroup)
                g.Name = aSubGroup.Name
                newGroup.Groups.Add(g)
                createdObjects.Add(g)
                If CopyGroup(aSubGroup, g) = False Then
                    Return False
                End If
            Next

            For x = 0 To theGroup.Jobs.Count - 1
                aJob = theGroup.Jobs.Item(x)
                ShowProgressMessage("Copying job " + aJob.Name)
                ' Example: prefix "Nightly" and job "Backup" give "Nightly Backup".
                newJob = CType(aJob.Duplicate, Client.Job)
                If namePrefix.Length > 0 Then
                    newJob.Name = namePrefix + " " + newJob.Name
                End If
                createdObjects.Add(newJob)
                newGroup.Jobs.Add(newJob)
                If holdJobs Then
                    newJob.Held = True
                End If
            Next

            ' Duplicated variables are attached to the new group but are not added to
            ' createdObjects.
            For Each aVariable In theGroup.JobVariables
                aNewVariable = CType(aVariable.Duplicate, Client.JobVariable)
                newGroup.JobVariables.Add(aNewVariable)
            Next

            Return True

        Catch e As System.Threading.ThreadAbortException

            Return False
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return False
        End Try
    End Function

    Public Delegate Sub ShowStatusDelegate(ByVal txt As String)
    Dim DoShowProgressMessage As ShowStatusDelegate
    Private Sub ShowProgressMessage(ByVal txt As String)
        ' Invoke blocks the worker until the UI thread has appended the text.
        Invoke(DoShowProgressMessage, txt)
    End Sub

    Private Sub ShowProgressMessageProc(ByVal str As String)
        outputWindow.AppendText(str + vbNewLine)
    End Sub

    Public Delegate Sub ExecutionCompleteDelegate()
    Dim DoExecutionComplete As ExecutionCompleteDelegate
    Public Sub ExecutionComplete()
        Invoke(DoExecutionComplete)
    End Sub

    Private Sub ExecutionCompleteProc()
        'shows when the thread is complete.
        executionThread = Nothing
        ' Clearing executionThread lets the form close. OK becomes available only after a full
        ' copy.
        btnOK.Enabled = copySucceeded

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If Not executionThread Is Nothing Then
            Try
                ' Aborting stops the worker mid-copy. Partial objects are then reverted by the
                ' Closing handler, because DialogResult is not OK.
                executionThread.Abort()
                executionThread = Nothing
            Catch ex As Exception

            End Try
        End If
        Me.Close()
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim f As Integer
        Dim theObj As Client.IADTIndependentObject

        Try
            UI_Utilities.ShowHourglass(Me, True)
            ShowProgressMessage("Saving new objects")
            ' Cancel is disabled so the save loop cannot be interrupted by a revert.
            btnCancel.Enabled = False
            For f = 0 To createdObjects.Count - 1
                theObj = CType(createdObjects.Item(f), Client.IADTIndependentObject)
                Try
                    ' A failed save is reported and the loop goes on. The dialog still closes with
                    ' OK even when some objects failed to save.
                    theObj.Save()
                Catch ex As Exception
                    ErrorHandling.ShowError("Failed to save " + theObj.GetDescription + ": " + ex.Message)
                End Try
            Next

        Catch ex2 As Exception
            ErrorHandling.ShowError(ex2, Nothing)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try


        ' Setting OK before Close makes the Closing handler skip the revert of the saved objects.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub dlgCopyGroup_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Not executionThread Is Nothing Then
            MsgBox("Please cancel the copy operation before closing this window.", MsgBoxStyle.Exclamation, "Copy in Progress")
            e.Cancel = True
            Exit Sub
        End If

        ' Every tracked object is reverted, and errors are ignored so one failure does not stop
        ' the rest.
        If Not DialogResult = Windows.Forms.DialogResult.OK And Not createdObjects Is Nothing Then
            Dim f As Integer
            Dim theObj As Client.IADTIndependentObject
            For f = 0 To createdObjects.Count - 1
                theObj = CType(createdObjects.Item(f), Client.IADTIndependentObject)
                Try
                    theObj.Revert()
                Catch ex As Exception

                End Try
            Next
        End If

    End Sub


    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub


    Private Sub cbPrefixNames_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPrefixNames.CheckedChanged
        jobnamePrefix.Enabled = cbPrefixNames.Checked
    End Sub

    Private Sub newGroupName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles newGroupName.TextChanged
        ' The prefix follows the group name until the user edits it. With lastGroupName "" and
        ' typed "A", the prefix becomes "A"; typing "AB" finds the prefix equal to the last name
        ' "A" and sets it to "AB". If the user had changed the prefix to "X", it stays "X".
        If jobnamePrefix.Text = lastGroupName OrElse lastGroupName.Length = 0 Then
            jobnamePrefix.Text = newGroupName.Text
        End If
        lastGroupName = newGroupName.Text
    End Sub
End Class
