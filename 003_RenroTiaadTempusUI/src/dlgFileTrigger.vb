' Lets the user edit a FileTrigger in a modal dialog. Load copies the trigger's enabled state,
' name, description, option bits, minimum interval, selection script and file specs into the
' controls. OK writes them back, validates the trigger and closes with an OK result. Any other
' close reverts the trigger if it is dirty. File specs sit in the list box wrapped in
' ADTObjectHolder, and changes to that list reach the trigger only when OK is clicked. isReadOnly
' must be set before the form is shown, because Load and the child file dialogs read it.
Imports RenroTia.adTempus.Client

Public Class dlgFileTrigger
    Inherits System.Windows.Forms.Form

    Public Connection As UIShared.ClientContext
    ''' <summary>
    ''' Edited in place: OK writes straight into this object, and the Closing handler reverts it
    ''' unless the dialog ends with OK.
    ''' </summary>
    Public trigger As FileTrigger
    ''' <summary>
    ''' Starts False in the constructor; callers set it after construction to disable OK and pass
    ''' read-only mode to the file spec dialogs.
    ''' </summary>
    Public isReadOnly As Boolean
#Region " Windows Form Designer generated code "

    Public Sub New(s As UIShared.ClientContext, t As FileTrigger)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Connection = s
        trigger = t
        isReadOnly = False

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        ' Passed to every dlgFileCaptureSpec opened from this form.
        fileDialogHelpTopic = "dialogs/FileTrigger/details/File_Specification_Properties.htm"

        ScriptSelector1.CodeTemplateID = "filetrigger"

    End Sub


#End Region

    Private Sub dlgFileTrigger_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        UI_Utilities.SetControlStyles(Me)
        Try
            UI_Utilities.ShowHourglass(Me, True)
            If isReadOnly Then
                btnOK.Enabled = False
            End If
            triggerEnabled.Checked = trigger.Enabled
            triggerName.Text = trigger.Name
            triggerDescription.Text = trigger.Description
            ' TriggerOptions is a bit mask, and each checkbox mirrors one bit: 1, 8, 16, 32, 64
            ' and 128; btnOK_Click writes back the same bits.
            ftoRequireExclusiveAccess.Checked = utils.TestFlag(trigger.TriggerOptions, 1L)
            ftoTriggerFileCreated.Checked = utils.TestFlag(trigger.TriggerOptions, 8L)
            ftoTriggerFileModified.Checked = utils.TestFlag(trigger.TriggerOptions, 16L)
            ftoTriggerFileDeleted.Checked = utils.TestFlag(trigger.TriggerOptions, 32L)
            ftoCaptureFile.Checked = utils.TestFlag(trigger.TriggerOptions, 64L)
            minimumInterval.Value = trigger.MinimumInterval
            triggerSeparately.Checked = utils.TestFlag(trigger.TriggerOptions, 128L)

            ScriptSelector1.Connection = Me.Connection
            ScriptSelector1.Script = trigger.SelectionScript
            ScriptSelector1.CreateShared = False
            ' A Nothing script means no selection script, so the checkbox and the selector start
            ' unchecked and disabled together.
            If trigger.SelectionScript Is Nothing Then
                useSelectionScript.Checked = False
                ScriptSelector1.Enabled = False
            Else
                useSelectionScript.Checked = True
                ScriptSelector1.Enabled = True
            End If

            For i = 0 To trigger.Files.Count - 1
                ' The holder keeps the original object, so OK can pull it back out through pObj.
                fileList.Items.Add(New ADTObjectHolder(trigger.Files.Item(i)))
            Next

            ' Called explicitly so minimumInterval's enabled state matches the loaded option even
            ' when setting triggerSeparately raised no CheckedChanged event.
            EnableOptions()

        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)

        End Try
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Dim i As Integer

        Try
            trigger.Enabled = triggerEnabled.Checked
            trigger.Name = triggerName.Text
            trigger.Description = triggerDescription.Text
            If useSelectionScript.Checked = True Then
                trigger.SelectionScript = ScriptSelector1.Script
            Else
                trigger.SelectionScript = Nothing
            End If
            ' The collection is rebuilt from the list box, so additions, edits and deletions all
            ' take effect, and list order becomes collection order.
            trigger.Files.RemoveAll()
            For i = 0 To fileList.Items.Count - 1
                trigger.Files.Add(DirectCast(fileList.Items(i), ADTObjectHolder).pObj)
            Next
            utils.SetFlag(trigger.TriggerOptions, 1, ftoRequireExclusiveAccess.Checked)
            utils.SetFlag(trigger.TriggerOptions, 64, ftoCaptureFile.Checked)
            utils.SetFlag(trigger.TriggerOptions, 8, ftoTriggerFileCreated.Checked)
            utils.SetFlag(trigger.TriggerOptions, 16, ftoTriggerFileModified.Checked)
            utils.SetFlag(trigger.TriggerOptions, 32, ftoTriggerFileDeleted.Checked)
            utils.SetFlag(trigger.TriggerOptions, 128, triggerSeparately.Checked)
            ' If triggerSeparately is checked, the interval is stored as 0 whatever the spinner
            ' shows; an empty spinner text also gives 0; otherwise, for example, a Value of 15 is
            ' stored as 15.
            If triggerSeparately.Checked OrElse minimumInterval.Text.Length = 0 Then
                trigger.MinimumInterval = 0
            Else
                trigger.MinimumInterval = Convert.ToInt32(minimumInterval.Value)
            End If

            ' If validation does not return OK, the form stays open so the user can correct it;
            ' the values already written stay on the trigger until a later OK or the revert in
            ' Closing.
            If Validation.ValidateObject(trigger) = System.Windows.Forms.DialogResult.OK Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub dlgFileTrigger_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Covers Cancel, the title bar close and any other close without an OK result, so
            ' edits written by an OK attempt that failed validation are undone too.
            If Me.DialogResult <> System.Windows.Forms.DialogResult.OK And trigger.IsDirty Then
                trigger.Revert()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Private Sub useSelectionScript_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles useSelectionScript.CheckedChanged
        ScriptSelector1.Enabled = useSelectionScript.Checked
    End Sub

    Private Sub EnableOptions()
        ' The interval has no effect on what is saved when triggers fire separately, so it is
        ' greyed out.
        minimumInterval.Enabled = Not triggerSeparately.Checked
    End Sub

    Private Sub triggerSeparately_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles triggerSeparately.CheckedChanged
        EnableOptions()
    End Sub

#Region "File Management"
    Private fileDialogHelpTopic As String
    Private Sub AddFile_Click(sender As System.Object, e As System.EventArgs) Handles AddFile.Click
        Try
            Dim dlg As dlgFileCaptureSpec
            Dim fileCapture As FileCaptureSpec

            ' A new spec is made through the scheduler and joins the list only if the child dialog
            ' returns OK; it reaches the trigger only when this form's OK is clicked.
            fileCapture = DirectCast(Connection.Scheduler.CreateObject(ClassIDEnum.CLSID_FileCaptureSpec), FileCaptureSpec)
            dlg = New dlgFileCaptureSpec(Connection, fileCapture)
            dlg.ShowOptions = False
            dlg.HelpTopic = fileDialogHelpTopic
            dlg.isReadOnly = isReadOnly
            Call dlg.ShowDialog(Me)

            If dlg.DialogResult = System.Windows.Forms.DialogResult.OK Then
                fileList.Items.Add(New ADTObjectHolder(fileCapture))
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by the Edit button and a double-click; does nothing when no row is selected.
    ''' </summary>
    Private Sub EditSelectedFile()
        If fileList.SelectedIndex < 0 Then
            Exit Sub
        End If

        Try
            Dim dlg As dlgFileCaptureSpec

            ' The child dialog edits the listed object directly, so on OK the list only needs its
            ' text refreshed.
            dlg = New dlgFileCaptureSpec(Connection, DirectCast(DirectCast(fileList.SelectedItem, ADTObjectHolder).pObj, FileCaptureSpec))
            dlg.ShowOptions = False
            dlg.HelpTopic = fileDialogHelpTopic
            dlg.isReadOnly = isReadOnly
            dlg.ShowDialog(Me)
            If dlg.DialogResult = System.Windows.Forms.DialogResult.OK Then
                UI_Utilities.RefreshListText(fileList)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub EditFile_Click(sender As System.Object, e As System.EventArgs) Handles EditFile.Click
        EditSelectedFile()
    End Sub

    Private Sub DeleteFile_Click(sender As System.Object, e As System.EventArgs) Handles DeleteFile.Click
        If fileList.SelectedIndex >= 0 Then
            ' Removes the spec from the list only; the trigger loses it when OK rebuilds the Files
            ' collection.
            fileList.Items.RemoveAt(fileList.SelectedIndex)
        End If
    End Sub

    Private Sub fileList_DoubleClick(sender As Object, e As System.EventArgs) Handles fileList.DoubleClick
        EditSelectedFile()
    End Sub

#End Region

End Class
