' Edits a process trigger in place. The constructor receives the connection and the trigger, the
' Load handler copies the trigger's fields into the controls, and OK copies them back, validates,
' and closes with DialogResult.OK. Closing without OK reverts the trigger if it is dirty, so the
' caller's object either keeps the accepted edits or returns to its earlier state. Process names
' are added or changed through a child dlgProcessName dialog, and the list box is the working copy
' until OK.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

Public Class dlgProcessTrigger

    Public Connection As ClientContext
    Public trigger As ProcessTrigger
    ''' <summary>
    ''' Starts as False in the constructor, so a caller must set it after construction and before
    ''' the form loads. Load reads it to disable OK, and it is passed on to each child name dialog.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal s As ClientContext, ByVal t As ProcessTrigger)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Connection = s
        trigger = t
        isReadOnly = False
        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        ScriptSelector1.CodeTemplateID = "processtrigger"
    End Sub

#Region "Code Start"

    Private Sub dlgFileTrigger_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        UI_Utilities.SetControlStyles(Me)

        Try
            Dim i As Integer
            UI_Utilities.ShowHourglass(Me, True)

            If isReadOnly Then
                btnOK.Enabled = False
            End If

            ' Load controls with data.
            triggerEnabled.Checked = trigger.Enabled
            triggerName.Text = trigger.Name
            triggerDescription.Text = trigger.Description
            ' Each checkbox mirrors one flag of the TriggerOptions value, and btnOK_Click writes
            ' the flags back the same way.
            ptoTriggerProcessStarted.Checked = utils.TestFlag(trigger.TriggerOptions, ADTEnumerations.TriggerOptions.ptoTriggerProcessStarted)
            ptoTriggerProcessEnded.Checked = utils.TestFlag(trigger.TriggerOptions, ADTEnumerations.TriggerOptions.ptoTriggerProcessEnded)
            ptoTriggerProcessMemExceeds.Checked = utils.TestFlag(trigger.TriggerOptions, ADTEnumerations.TriggerOptions.ptoTriggerProcessMemExceeds)

            memoryLimit.Value = trigger.MemoryThreshold
            minimumInterval.Value = trigger.MinimumInterval

            ScriptSelector1.Connection = Connection
            ScriptSelector1.Script = trigger.SelectionScript
            ScriptSelector1.CreateShared = False
            ' A SelectionScript of Nothing means no script is used. The checkbox state and the
            ' selector's enabled state both follow from this, and OK stores Nothing again when the
            ' box is unchecked.
            If trigger.SelectionScript Is Nothing Then
                useSelectionScript.Checked = False
                ScriptSelector1.Enabled = False
            Else
                useSelectionScript.Checked = True
                ScriptSelector1.Enabled = True
            End If

            For i = 0 To trigger.Processes.Count - 1
                ' The process name serves as both the display text and the value. The edit and OK
                ' paths read it back through value.
                fileList.Items.Add(New ListData(trigger.Processes(i), trigger.Processes(i)))
            Next
        Catch ex As Exception
            ' Clears the wait cursor before the error message appears, so it is not still showing
            ' while the message box is open.
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim i As Integer

            trigger.Enabled = triggerEnabled.Checked
            trigger.Name = triggerName.Text
            trigger.Description = triggerDescription.Text

            trigger.MemoryThreshold = memoryLimit.Value

            If useSelectionScript.Checked Then
                trigger.SelectionScript = ScriptSelector1.Script
            Else
                trigger.SelectionScript = Nothing
            End If

            ' The trigger's list is rebuilt from the list box, so edits, deletions and the list
            ' box's order all replace the old process list.
            trigger.Processes.RemoveAll()
            For i = 0 To fileList.Items.Count - 1
                trigger.Processes.Add(CType(fileList.Items(i), ListData).value)
            Next

            ' SetFlag writes each option back from its checkbox.
            utils.SetFlag(trigger.TriggerOptions, ADTEnumerations.TriggerOptions.ptoTriggerProcessStarted, ptoTriggerProcessStarted.Checked)
            utils.SetFlag(trigger.TriggerOptions, ADTEnumerations.TriggerOptions.ptoTriggerProcessEnded, ptoTriggerProcessEnded.Checked)
            utils.SetFlag(trigger.TriggerOptions, ADTEnumerations.TriggerOptions.ptoTriggerProcessMemExceeds, ptoTriggerProcessMemExceeds.Checked)

            trigger.MinimumInterval = minimumInterval.Value

            ' Validate the trigger.
            If Validation.ValidateObject(trigger) <> DialogResult.OK Then
                ' On a failed validation the dialog stays open, but the trigger has already been
                ' changed. A later close without OK reverts those changes in dlg_Closing.
                Exit Sub
            End If

            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub dlg_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' If dialog box canceled, revert changes
        Try
            ' Any close without OK, whether Cancel or the window's close box, undoes the changes
            ' OK applied before a failed validation. Errors from Revert are swallowed so the form
            ' can still close.
            If Me.DialogResult <> DialogResult.OK And trigger.IsDirty Then
                trigger.Revert()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Private Sub useSelectionScript_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useSelectionScript.CheckedChanged
        ' Keeps the selector usable only while a selection script is requested.
        ScriptSelector1.Enabled = useSelectionScript.Checked
    End Sub

    Private Sub AddFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddFile.Click
        Try
            Dim dlg As New dlgProcessName

            dlg.isReadOnly = Me.isReadOnly

            dlg.ShowDialog(Me)
            If dlg.DialogResult = DialogResult.OK Then
                fileList.Items.Add(New ListData(dlg.ProcessName, dlg.ProcessName))
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub EditSelectedFile()
        ' A SelectedIndex of -1 means nothing is selected, so there is nothing to edit.
        ' DeleteFile_Click uses the same guard.
        If fileList.SelectedIndex < 0 Then
            Exit Sub
        End If

        Try
            Dim dlg As New dlgProcessName

            dlg.ProcessName = CType(fileList.SelectedItem, ListData).value
            dlg.isReadOnly = Me.isReadOnly

            dlg.ShowDialog(Me)
            If dlg.DialogResult = DialogResult.OK Then
                ' The edited entry is removed and added again at the end, so it moves to the
                ' bottom of the list. For example, editing the first of three names makes it the
                ' third.
                fileList.Items.RemoveAt(fileList.SelectedIndex)
                fileList.Items.Add(New ListData(dlg.ProcessName, dlg.ProcessName))
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub EditFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditFile.Click
        EditSelectedFile()
    End Sub

    Private Sub DeleteFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFile.Click
        If fileList.SelectedIndex >= 0 Then
            fileList.Items.RemoveAt(fileList.SelectedIndex)
        End If
    End Sub

    Private Sub fileList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fileList.DoubleClick
        EditSelectedFile()
    End Sub

#End Region

End Class
