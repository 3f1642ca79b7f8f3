' Edits a ComputerMonitor trigger in a form. The constructor stores the client context and the
' trigger, and it wires up help and the credential and script selectors. Load copies the trigger's
' fields and flag bits into the controls, and OK writes them back, validates the trigger and
' closes with DialogResult.OK. Any other close reverts the trigger if it is dirty. CheckedChanged
' handlers keep the dependent controls enabled in step with the radio choices.
Imports System.ComponentModel

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus

Public Class dlgComputerMonitor
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' OK writes its values straight into the trigger passed here, so the caller sees the edits on
    ''' that same object.
    ''' </summary>
    Public Sub New(ByVal s As ClientContext, ByVal t As ComputerMonitor)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        connection = s
        trigger = t
        ' Load reads isReadOnly, so a caller that wants a read-only dialog sets this public field
        ' after construction and before showing the form.
        isReadOnly = False

        'Add any initialization after the InitializeComponent() call
        HelpProvider1.HelpNamespace = settings.GetSettings().HelpFileName

        'Set help for the form and its child controls
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        help.SetHelpForControlAndChildren(TabGeneral, HelpProvider1, Me)
        help.SetHelpForControlAndChildren(TabTarget, HelpProvider1, Me)

        ScriptSelector1.CodeTemplateID = "computermonitor"
        ' The selector starts from the trigger's current credentials. Whether they are kept is
        ' decided later by which credential radio button is checked.
        CredentialProfileSelector1.Initialize(t.Credentials, "RenroTia.adTempus.WebCredentials", s)
        CredentialProfileSelector1.VerifyNewAccount = False
        CredentialProfileSelector1.ProfileDescription = "Web credentials"
    End Sub

#End Region

#Region "Member variables"
    Public connection As ClientContext
    Public trigger As ComputerMonitor
    Public isReadOnly As Boolean
#End Region

    Private Sub dlgFileTrigger_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            UI_Utilities.ShowHourglass(Me, True)

            'set control styles
            UI_Utilities.SetControlStyles(Me)

            If Me.isReadOnly Then
                ' Only OK is disabled. The controls stay editable, but with no OK any changes
                ' can't be saved, and closing reverts a dirty trigger.
                Me.btnOK.Enabled = False
            End If

            If trigger.Credentials Is Nothing Then
                rbNoCredentials.Checked = True
            Else
                rbUseCredentials.Checked = True
            End If

            ' General
            triggerEnabled.Checked = trigger.Enabled
            triggerName.Text = trigger.Name
            triggerDescription.Text = trigger.Description
            target.Text = trigger.Target
            testInterval.Value = trigger.TestInterval
            waitTimeout.Value = trigger.WaitTimeout
            gracePeriod.Value = trigger.GracePeriod
            minimumInterval.Value = trigger.MinimumInterval

            matchText.Text = trigger.MatchText
            ' MatchOptions is used as a bit set: 1 = must match, 2 = must not match, 4 = selection
            ' script, 8 = regular expression. For example, 9 (1+8) checks cmrMatches and useRegEx.
            useRegEx.Checked = utils.TestFlag(trigger.MatchOptions, 8L)

            If (trigger.MonitorType = ComputerMonitorTypeEnum.CMT_CHECK_REPLY) Then
                cmtCheckReply.Checked = True
            Else
                cmtPing.Checked = True
            End If

            EnableResponseGroup()

            ' Figure out what to check
            If trigger.SelectionScript IsNot Nothing Then
                ' A selection script takes precedence over the match bits. If there is no script
                ' and neither bit 1 nor bit 2 is set, no response radio button is checked, and
                ' EnableMatchControls then disables the text and regex controls.
                useSelectionScript.Checked = True
                ScriptSelector1.Enabled = True
            ElseIf utils.TestFlag(trigger.MatchOptions, 1L) Then
                cmrMatches.Checked = True
            ElseIf utils.TestFlag(trigger.MatchOptions, 2L) Then
                cmrDoesNotMatch.Checked = True
            End If
            EnableMatchControls()


            ' trigger options
            If utils.TestFlag(trigger.TriggerOptions, 1L) Then
                cmoRepeatOnRestore.Checked = True
            End If

            If utils.TestFlag(trigger.TriggerOptions, 2L) Then
                cmoRepeatWhileDead.Checked = True
            End If

            ' The script selector is given its connection and the trigger's script here, after its
            ' enabled state has been set above.
            ScriptSelector1.Connection = connection
            ScriptSelector1.Script = trigger.SelectionScript
            ScriptSelector1.CreateShared = False

        Catch ex As Exception
            ' Clears the busy cursor before the error message is shown. Finally clears it again in
            ' every case.
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            If (rbUseCredentials.Checked) Then
                trigger.Credentials = CredentialProfileSelector1.SelectedItem
            Else
                trigger.Credentials = Nothing
            End If

            trigger.Enabled = triggerEnabled.Checked
            trigger.Name = triggerName.Text
            trigger.Description = triggerDescription.Text
            trigger.Target = target.Text
            trigger.TestInterval = CType(testInterval.Value, Integer)
            trigger.WaitTimeout = CType(waitTimeout.Value, Integer)
            trigger.GracePeriod = CType(gracePeriod.Value, Integer)

            If (cmtCheckReply.Checked) Then
                trigger.MonitorType = ComputerMonitorTypeEnum.CMT_CHECK_REPLY
            Else
                trigger.MonitorType = ComputerMonitorTypeEnum.CMT_CHECK_PING
            End If

            ' Starting from 0 stops bits left over from earlier saves from surviving. After this,
            ' bit 4 or bits 1 and 2 are set, and bit 8 always follows the regex box, even when a
            ' script is used.
            trigger.MatchOptions = 0  ' reset match options

            ' Set what to check
            If (useSelectionScript.Checked) Then
                utils.SetFlag(Me.trigger.MatchOptions, 4, True)
                trigger.SelectionScript = ScriptSelector1.Script
            Else
                trigger.SelectionScript = Nothing
                ' MatchText is written only on this branch, so choosing a script leaves the stored
                ' text unchanged.
                trigger.MatchText = matchText.Text

                utils.SetFlag(trigger.MatchOptions, 4, False)
                utils.SetFlag(trigger.MatchOptions, 1, cmrMatches.Checked)
                utils.SetFlag(trigger.MatchOptions, 2, cmrDoesNotMatch.Checked)
            End If

            utils.SetFlag(trigger.MatchOptions, 8, useRegEx.Checked)

            ' set trigger options
            utils.SetFlag(trigger.TriggerOptions, 1, cmoRepeatOnRestore.Checked)
            utils.SetFlag(trigger.TriggerOptions, 2, cmoRepeatWhileDead.Checked)

            trigger.MinimumInterval = CType(minimumInterval.Value, Integer)

            ' All the values are already in the trigger at this point. If validation fails, the
            ' dialog stays open with a dirty trigger, which a later cancel reverts.
            If (Validation.ValidateObject(trigger) <> DialogResult.OK) Then Exit Sub

            ' Setting DialogResult before Close is what makes dlg_Closing skip the revert.
            DialogResult = DialogResult.OK

            Me.Close()

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs for OK, Cancel and the window's close box alike. Any exception from Revert is
    ''' swallowed, so closing still goes ahead.
    ''' </summary>
    Private Sub dlg_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            ' If closing and the dialog result isn't OK, and the DB object is dirty, revert
            If Me.DialogResult <> DialogResult.OK And trigger.IsDirty Then trigger.Revert()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    ''' <summary>
    ''' Shared by all three response radio buttons, so switching between them re-runs the same
    ''' enabling rules.
    ''' </summary>
    Private Sub responseType_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmrMatches.CheckedChanged, useSelectionScript.CheckedChanged, cmrDoesNotMatch.CheckedChanged
        EnableMatchControls()
    End Sub

    Private Sub EnableMatchControls()
        ScriptSelector1.Enabled = useSelectionScript.Checked
        matchText.Enabled = cmrMatches.Checked Or cmrDoesNotMatch.Checked
        useRegEx.Enabled = cmrMatches.Checked Or cmrDoesNotMatch.Checked
    End Sub
    Private Sub EnableResponseGroup()
        responseGroup.Enabled = cmtCheckReply.Checked
    End Sub

    ''' <summary>
    ''' Handles both monitor-type radio buttons: the response settings apply only when a reply is
    ''' checked, not to a plain ping.
    ''' </summary>
    Private Sub cmtPing_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmtPing.CheckedChanged, cmtCheckReply.CheckedChanged
        responseGroup.Enabled = cmtCheckReply.Checked
    End Sub

    ''' <summary>
    ''' Checking a radio button in Load raises this handler, so the selector's enabled state matches
    ''' the trigger's credentials from the start.
    ''' </summary>
    Private Sub rbNoCredentials_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbUseCredentials.CheckedChanged, rbNoCredentials.CheckedChanged
        CredentialProfileSelector1.Enabled = rbUseCredentials.Checked
    End Sub

End Class
