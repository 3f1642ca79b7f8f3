''' <summary>
''' A trigger that starts the job when the scheduler service starts, after a delay in seconds.
''' OK writes the fields back and validates the trigger; any other close reverts it.
''' </summary>
Public Class dlgStartupTrigger
    Inherits System.Windows.Forms.Form

    Public Connection As UIShared.ClientContext
    Public trigger As StartupTrigger
    ''' <summary>
    ''' When this is True, Load disables OK, so the fields are never written back and the dialog
    ''' only displays the trigger.
    ''' </summary>
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal t As StartupTrigger)
        MyBase.New()
        InitializeComponent()
        Connection = s
        trigger = t
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgStartupTrigger_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            triggerEnabled.Checked = trigger.Enabled
            triggerName.Text = trigger.Name
            triggerDescription.Text = trigger.Description
            ' The stored delay is clamped to 0..delay.Maximum because NumericUpDown rejects values
            ' outside its range. For example, -5 shows as 0 and 100000 shows as 86400.
            delay.Value = Math.Min(delay.Maximum, Math.Max(0, trigger.Delay))
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            trigger.Enabled = triggerEnabled.Checked
            trigger.Name = triggerName.Text
            trigger.Description = triggerDescription.Text
            trigger.Delay = CInt(delay.Value)
            ' The fields are already written into the trigger at this point. On a failed
            ' validation the dialog stays open, and if the user then cancels, the Closing handler
            ' reverts those edits.
            If Validation.ValidateObject(trigger) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgStartupTrigger_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Any close other than OK undoes what btnOK_Click wrote, including a close after a
            ' failed validation. Errors raised by the revert are ignored so that the form still
            ' closes.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso trigger.IsDirty Then trigger.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents triggerEnabled As CheckBox
    Friend WithEvents triggerName As TextBox
    Friend WithEvents triggerDescription As TextBox
    ''' <summary>
    ''' Its Maximum is set to 86400 seconds, which is one day.
    ''' </summary>
    Friend WithEvents delay As NumericUpDown
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        triggerEnabled = New CheckBox
        triggerName = New TextBox
        triggerDescription = New TextBox
        delay = New NumericUpDown
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgStartupTrigger"
        triggerEnabled.Text = "Enabled"
        triggerDescription.Multiline = True
        delay.Maximum = 86400
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Startup Trigger", New Size(400, 220), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "", triggerEnabled)
        DialogLayout.AddField(t, "Name:", triggerName)
        DialogLayout.AddField(t, "Description:", triggerDescription, 60)
        DialogLayout.AddField(t, "Delay after startup (seconds):", delay)
    End Sub

End Class
