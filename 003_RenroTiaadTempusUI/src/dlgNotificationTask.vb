' Dialog for editing a notification job step and its task. The constructor stores the step, job
' and connection. Load copies step and task values into the controls. OK writes them back,
' validates the task and closes. Closing any other way reverts the step if it has unsaved changes.
' Attachments are file-capture specs wrapped in ADTObjectHolder items in fileList, created or
' edited through dlgFileCaptureSpec.
Option Compare Text
Option Explicit On 
Option Strict On

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

Public Class dlgNotificationTask

    Protected Connection As ClientContext
    Protected task As NotificationTask
    Protected jobStep As IJobStep
    Protected job As IJob

    ''' <summary>
    ''' Read in dlg_Load and passed to child file dialogs, so it must be set after construction and
    ''' before the form is shown.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal js As IJobStep, ByVal j As IJob, ByVal sc As ClientContext)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        jobStep = js
        ' The step's task must be a NotificationTask; otherwise CType throws here and the dialog
        ' is never built.
        task = CType(jobStep.Task, NotificationTask)
        Connection = sc
        job = j

        isReadOnly = False

        ' Help is wired for the form and then for each tab page separately, passing the form as
        ' owner.
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        help.SetHelpForControlAndChildren(Me.TabNotification, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabAttachments, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabRecipients, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabConditions, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabResponses, HelpProvider1, Me)
    End Sub

    Private Sub dlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)

        Try
            Dim iCtr As Integer
            UI_Utilities.ShowHourglass(Me, True)

            For iCtr = 0 To task.Attachments.Count - 1
                Me.fileList.Items.Add(New ADTObjectHolder(task.Attachments.Item(iCtr)))
            Next

            Me.stepEnabled.Checked = jobStep.Enabled
            Me.stepName.Text = jobStep.Name
            Me.stepDescription.Text = jobStep.Description
            Me.recipientList.Init(Me.Connection, task.Recipients)
            Me.notificationSubject.Text = task.NotificationSubject
            Me.notificationmessage.Text = task.NotificationMessage
            Me.includeConsoleOutput.Checked = task.SendConsoleOutput
            ' Clamps severity to the selector's nine positions: severity 0 gives index 0, severity
            ' 12 gives index 8, severity 5 gives index 4.
            If task.Severity < 1 Then
                Me.severitySelector.SelectedIndex = 0
            ElseIf task.Severity > 9 Then
                Me.severitySelector.SelectedIndex = 8
            Else
                Me.severitySelector.SelectedIndex = task.Severity - 1
            End If
            ' The captureFiles checkbox mirrors bit 1 of task.options; btnOK_Click writes the same
            ' bit back.
            Me.captureFiles.Checked = TestFlag(task.options, 1L)

            If Me.isReadOnly Then
                Me.btnOK.Enabled = False
                Me.recipientList.IsReadOnly = True
            End If
            Me.responses.Init(Me.Connection, Me.job, Me.jobStep, Me)
            Me.responses.AddItems(Me.jobStep.Responses)
            Me.conditions.Init(Me.Connection, Me.job, Me.jobStep, Me)
        Catch ex As Exception
            ' The hourglass is cleared before the error box appears, so the cursor is normal while
            ' the message shows; Finally clears it again.
            UI_Utilities.ShowHourglass(Me, False)
            ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            Dim iCtr As Integer
            jobStep.Enabled = Me.stepEnabled.Checked

            jobStep.Name = Me.stepName.Text
            jobStep.Description = Me.stepDescription.Text

            task.NotificationSubject = Me.notificationSubject.Text
            task.NotificationMessage = Me.notificationmessage.Text
            recipientList.SaveTo(Me.task.Recipients)
            ' Reverses the load mapping, so a saved value falls in 1 through 9 whenever an entry
            ' is selected.
            task.Severity = Me.severitySelector.SelectedIndex + 1
            task.SendConsoleOutput = Me.includeConsoleOutput.Checked
            ' options is rebuilt from zero, so after saving it holds only the bit driven by
            ' captureFiles.
            task.options = 0
            SetFlag(task.options, 1, Me.captureFiles.Checked)

            ' Attachments are replaced wholesale from fileList, so list deletions take effect only
            ' here. Edited specs are the same objects already held in the list.
            task.Attachments.RemoveAll()

            For iCtr = 0 To Me.fileList.Items.Count - 1
                task.Attachments.Add(CType(CType(Me.fileList.Items(iCtr), ADTObjectHolder).pObj, FileCaptureSpec))
            Next

            responses.SaveTo(jobStep.Responses)
            conditions.Save()

            ' Validation runs after every value has been written. If it fails, the dialog stays
            ' open with those changes applied, and they are reverted only if the dialog later
            ' closes without OK.
            If Not task Is Nothing Then
                If Validation.ValidateObject(task) <> System.Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub dlg_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any close without an OK result, including Cancel or the window's close box, rolls
            ' back edits written to the step. Exceptions are swallowed so closing can't be
            ' blocked.
            If (Not (Me.DialogResult = DialogResult.OK)) And jobStep.IsDirty Then
                jobStep.Revert()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        help.ShowHelp(Me.HelpProvider1, Me.TabControl1.SelectedTab, Me)
    End Sub

    Private Sub AddFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddFile.Click
        Try
            Dim theSpecObject As FileCaptureSpec
            Dim f As dlgFileCaptureSpec

            ' The new spec comes from the scheduler but joins fileList only on OK; it reaches the
            ' task only when btnOK_Click rebuilds the attachments.
            theSpecObject = CType(Me.Connection.Scheduler.CreateObject(ClassIDEnum.FILE_CAPTURE_SPEC), FileCaptureSpec)
            f = New dlgFileCaptureSpec(Me.Connection, theSpecObject)
            f.isReadOnly = Me.isReadOnly
            f.ShowDialog(Me)

            If f.DialogResult = DialogResult.OK Then
                Me.fileList.Items.Add(New ADTObjectHolder(theSpecObject))
            End If
        Catch ex As Exception
            ShowError(ex, Me)
        End Try
    End Sub

    Private Sub EditSelectedFile()
        If Me.fileList.SelectedIndex < 0 Then
            Return
        End If

        Try
            ' The dialog edits the listed object directly, so changes apply even before the
            ' parent's OK.
            Dim f As New dlgFileCaptureSpec(Me.Connection, CType(CType(Me.fileList.SelectedItem, ADTObjectHolder).pObj, FileCaptureSpec))
            f.isReadOnly = Me.isReadOnly
            f.ShowDialog(Me)
            If f.DialogResult = DialogResult.OK Then
                ' Redraws the item text so the list shows the edited spec's new values.
                UI_Utilities.RefreshListText(Me.fileList)
            End If
        Catch ex As Exception
            ShowError(ex, Me)
        End Try

    End Sub

    Private Sub EditFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditFile.Click
        EditSelectedFile()
    End Sub

    Private Sub DeleteFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteFile.Click
        If Me.fileList.SelectedIndex >= 0 Then
            Me.fileList.Items.RemoveAt(Me.fileList.SelectedIndex)
        End If
    End Sub

    Private Sub fileList_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles fileList.DoubleClick
        EditSelectedFile()
    End Sub

    Private Sub fileList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles fileList.SelectedIndexChanged
        ' Edit and Delete are enabled only while an attachment is selected.
        Me.EditFile.Enabled = (Me.fileList.SelectedIndex >= 0)
        Me.DeleteFile.Enabled = (Me.fileList.SelectedIndex >= 0)
    End Sub

End Class
