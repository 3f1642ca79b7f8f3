' Edits a script condition that belongs to a job, in a modal dialog. The constructor stores the
' connection, job and condition. Load copies the condition's fields into the controls. OK writes
' the control values back onto the same condition object and validates them. Closing undoes
' unsaved edits unless the result is OK. Callers must set isReadOnly after construction and before
' the form loads.
Option Compare Text
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.UI.Resources
Imports RenroTia.adTempus.Client
Imports RenroTia

Public Class dlgScriptCondition

    Protected Connection As ClientContext
    Protected job As adTempus.Client.IJob
    Protected condition As adTempus.Client.ScriptCondition
    ''' <summary>
    ''' Load reads this only once, and then only to disable OK; the fields stay editable, and
    ''' Closing discards their changes.
    ''' </summary>
    Public isReadOnly As Boolean

	Public Sub New(ByVal s As ClientContext, ByVal j As adTempus.Client.IJob, ByVal a As adTempus.Client.ScriptCondition)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		Connection = s
		job = j

		condition = a
        isReadOnly = False
        ScriptSelector1.CodeTemplateID = "condition"
        HelpProvider1.HelpNamespace = settings.GetSettings().HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            'Save control values into condition object
            condition.Script = ScriptSelector1.Script
            condition.Name = conditionName.Text
            ' Bit value 1 of options holds the stays-triggered checkbox; Load reads the same bit
            ' back with TestFlag.
            SetFlag(condition.options, 1, fcoStaysTriggered.Checked)

            ' Values are written before validation because ValidateObject checks the condition
            ' itself; on failure the sub exits with the form still open and the edits left on the
            ' object.
            condition.WaitLimit = ConditionWaitSelector1.WaitLimit

            'Check fields and exit if there's a problem
            If Validation.ValidateObject(condition) <> DialogResult.OK Then Exit Sub

            'Our control values are already synced to the object, so just close the form
            DialogResult = DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgFileCondition_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlStyles(Me)

        Try
            ShowHourglass(Me, True)

            conditionName.Text = condition.Name

            fcoStaysTriggered.Checked = TestFlag(condition.options, 1)

            ScriptSelector1.Connection = Connection
            ScriptSelector1.Script = condition.Script
            ScriptSelector1.CreateShared = False

            ConditionWaitSelector1.WaitLimit = condition.WaitLimit
            If isReadOnly Then btnOK.Enabled = False
        Catch ex As System.Exception

            ' The hourglass is cleared before the error is shown so the message does not appear
            ' under a wait cursor; Finally clears it again.
            ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub dlgFileCondition_Closing(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) _
            Handles Me.Closing
        ' Any result other than OK, such as Cancel or the window's close box, reverts a dirty
        ' condition; exceptions are ignored so closing is never blocked.
        Try
            'If the user clicks Cancel, make sure the condition gets reverted
            'before closing.
            If DialogResult <> DialogResult.OK And condition.IsDirty Then
                condition.Revert()
            End If

        Catch ex As System.Exception
            'swallow exceptions
        End Try
    End Sub
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Private Sub lnkScriptResult_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkScriptResult.LinkClicked
        help.ShowHelp(">ScriptResult", Me, Nothing)
    End Sub
End Class
