' A Windows Forms dialog for editing an event-log monitor trigger. On load it copies the trigger's
' settings into the controls. The log list comes from the scheduler, the source list from the
' selected log, and the category list from the single checked source. OK writes the control values
' back into the trigger and closes with OK only if validation passes. Any other close reverts
' unsaved changes on the trigger, and isReadOnly must be set between construction and showing for
' it to disable OK.
Option Compare Text
Option Explicit On 

Imports ADTClient = RenroTia.adTempus.Client
Imports ADT = RenroTia.adTempus
Imports ADTShared = RenroTia.adTempus.UIShared.ClientContext
Public Class dlgEventLogMonitor
	Inherits System.Windows.Forms.Form

	Public Connection As ADTShared
	Public trigger As ADTClient.EventLogMonitor

	Public isReadOnly As Boolean
	''' <summary>
	''' Each eventLog object is kept as the value of a logSelector item, and ListSources reads it
	''' back from there.
	''' </summary>
	Dim logs As ADTClient.eventLogs


    Public Sub New(ByVal s As ADTShared, ByVal t As ADTClient.EventLogMonitor)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Connection = s
        trigger = t
        ' The constructor always resets this, so a caller wanting a read-only dialog sets it
        ' afterwards; it is only read when the form loads.
        isReadOnly = False

        HelpProvider1.HelpNamespace = ADT.UI.settings.GetSettings.HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
		ScriptSelector1.CodeTemplateID = "elmonitor"
    End Sub

    Private Sub dlgFileTrigger_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        Call UI_Utilities.SetControlStyles(Me)
        Try
			UI_Utilities.ShowHourglass(Me, True)
			If isReadOnly Then btnOK.Enabled = False
            triggerEnabled.Checked = trigger.Enabled

            ' Each log is added as a ListData pairing the log object with its name.
            logs = Connection.Scheduler.GetEventLogs

            For i = 0 To logs.Count - 1
				logSelector.Items.Add(New ListData(logs(i), logs(i).Name))
            Next i
            If logSelector.Items.Count > 0 Then
                ' Index 0 is selected first so that a log is always chosen even when no name
                ' matches. Under Option Compare Text the name match below ignores case.
                logSelector.SelectedIndex = 0
                For i = 0 To logSelector.Items.Count - 1
                    If CType(logSelector.Items.Item(i), ListData).displayName = trigger.LogName Then
                        logSelector.SelectedIndex = i
                        Exit For
                    End If
                Next i
            End If
            ' Called again so that the source list is correct even when there are no logs and so
            ' no selection change happened.
            Call ListSources()
            For i = 0 To sourceSelector.Items.Count - 1
                If trigger.Sources.Exists(CType(sourceSelector.Items.Item(i), ListData).displayName) Then
                    sourceSelector.SetItemChecked(i, True)
                End If
            Next i
            ' Bit 1 of TriggerOptions holds the regular-expression option.
            useRegEx.Checked = utils.TestFlag(trigger.TriggerOptions, 1)
            ' Must follow the source checks above, because categories are listed only when exactly
            ' one source is checked.
            Call ListCategories()
            ' Category numbers line up with list positions because "(All)" sits at index 0 and
            ' category(i) at index i+1. For example, with three categories, Category 3 selects
            ' category(2), while 0 or 4 falls back to "(All)".
            If trigger.Category > 0 And trigger.Category < categorySelector.Items.Count Then
                categorySelector.SelectedIndex = trigger.Category
            Else
                categorySelector.SelectedIndex = 0
            End If
            triggerName.Text = trigger.Name
            triggerDescription.Text = trigger.Description
            minimumInterval.Value = trigger.MinimumInterval
            ScriptSelector1.Connection = Connection
            ScriptSelector1.Script = trigger.SelectionScript
			ScriptSelector1.CreateShared = False
            ' A selection script and match text are exclusive, so match text is loaded only when
            ' there is no script.
            If trigger.SelectionScript Is Nothing Then
                useSelectionScript.Checked = False
                ScriptSelector1.Enabled = False
                If trigger.MessageMatches <> "" Then
                    useMatchText.Checked = True
                    matchText.Text = trigger.MessageMatches
                End If
            Else
                useSelectionScript.Checked = True
                ScriptSelector1.Enabled = True
            End If
            ' EventTypes is a bit mask with one bit per checkbox. For example, a value of 6 checks
            ' Error (2) and Warning (4).
            elError.Checked = utils.TestFlag(trigger.EventTypes, 2)
            elWarning.Checked = utils.TestFlag(trigger.EventTypes, 4)
            elInformation.Checked = utils.TestFlag(trigger.EventTypes, 8)
            elAuditSuccess.Checked = utils.TestFlag(trigger.EventTypes, 16)
            elAuditFailure.Checked = utils.TestFlag(trigger.EventTypes, 32)
            elSuccess.Checked = utils.TestFlag(trigger.EventTypes, 1)
            includeEvents.Text = trigger.IncludeEvents
            excludeEvents.Text = trigger.ExcludeEvents
        Catch ex As Exception
            ' The hourglass is cleared before the error box appears, and Finally clears it again
            ' on every path.
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub


    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            trigger.Enabled = triggerEnabled.Checked
            trigger.Name = triggerName.Text
            trigger.Description = triggerDescription.Text
            trigger.MinimumInterval = minimumInterval.Value
            ' Uses the same bit values as the load code, so each checkbox round-trips to the same
            ' bit.
            utils.SetFlag(trigger.TriggerOptions, 1, useRegEx.Checked)
            utils.SetFlag(trigger.EventTypes, 2, elError.Checked)
            utils.SetFlag(trigger.EventTypes, 4, elWarning.Checked)
            utils.SetFlag(trigger.EventTypes, 8, elInformation.Checked)
            utils.SetFlag(trigger.EventTypes, 16, elAuditSuccess.Checked)
            utils.SetFlag(trigger.EventTypes, 32, elAuditFailure.Checked)
            utils.SetFlag(trigger.EventTypes, 1, elSuccess.Checked)
            trigger.IncludeEvents = includeEvents.Text
            trigger.ExcludeEvents = excludeEvents.Text
            If useSelectionScript.Checked Then
                trigger.SelectionScript = ScriptSelector1.Script
            Else
                trigger.SelectionScript = Nothing
            End If
            If useMatchText.Checked Then
                trigger.MessageMatches = matchText.Text
            Else
                trigger.MessageMatches = ""
            End If
            ' If no log is selected, SelectedItem is Nothing and the property access throws. The
            ' Catch below then reports the error and the dialog stays open.
            trigger.LogName = CType(logSelector.SelectedItem, ListData).displayName
            ' The source list is rebuilt entirely from the checked items rather than merged with
            ' the old one.
            trigger.Sources.RemoveAll()
            Dim i As Integer
            For i = 0 To sourceSelector.CheckedItems.Count - 1
                trigger.Sources.Add(CType(sourceSelector.CheckedItems.Item(i), ListData).displayName)
            Next i
            ' Both "(All)" at index 0 and no selection at -1 are stored as category 0.
            If categorySelector.SelectedIndex > 0 Then
                trigger.Category = categorySelector.SelectedIndex
            Else
                trigger.Category = 0
            End If
            ' If validation does not return OK, the dialog stays open so the user can correct the
            ' values.
            If validation.ValidateObject(trigger) = DialogResult.OK Then
                DialogResult = DialogResult.OK
                Close()
            End If
        Catch ex As Exception
            Call ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

	Private Sub dlg_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
		Try
			' Covers Cancel, the title-bar close, and failed saves, so edits made on the trigger
			' are undone. Errors here are swallowed so closing is never blocked.
			If Me.DialogResult <> DialogResult.OK And trigger.isDirty Then
				trigger.Revert()
			End If
		Catch ex As Exception

		End Try
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		help.ShowHelp(HelpProvider1, Me, Me)
	End Sub

    ''' <summary>
    ''' Checking this unchecks useMatchText, whose handler then disables the match-text controls.
    ''' </summary>
    Private Sub useSelectionScript_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useSelectionScript.CheckedChanged
        ScriptSelector1.Enabled = useSelectionScript.Checked
        If useSelectionScript.Checked Then
            useMatchText.Checked = False
        End If
    End Sub

    Private Sub ListSources()
        ' With no log selected there are no sources to list, so the list is only cleared.
        If logSelector.SelectedIndex < 0 Then
            sourceSelector.Items.Clear()
            Exit Sub
        End If
        Dim i As Integer
		Dim t As ADTClient.eventLog = CType(CType(logSelector.SelectedItem, ListData).value, ADTClient.eventLog)
        sourceSelector.Items.Clear()
        For i = 0 To t.sourceCount - 1
			sourceSelector.Items.Add(New ListData(t.source(i), t.source(i).Name))
        Next i
    End Sub

    Private Sub logSelector_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles logSelector.SelectedIndexChanged
        Call ListSources()
    End Sub

    ''' <summary>
    ''' Any selection change rebuilds the category list, which resets the choice to "(All)".
    ''' </summary>
    Private Sub sourceSelector_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sourceSelector.SelectedIndexChanged
        Call ListCategories()
    End Sub
    ''' <summary>
    ''' Categories are offered only when exactly one source is checked. Otherwise the list holds
    ''' just "(All)" and is disabled.
    ''' </summary>
    Private Sub ListCategories()
        categorySelector.Items.Clear()
        categorySelector.Items.Add("(All)")
        categorySelector.SelectedIndex = 0
        If sourceSelector.CheckedItems.Count = 1 Then
            categorySelector.Enabled = True
            Dim i As Integer
            Dim s As ADTClient.eventSource = CType(CType(sourceSelector.CheckedItems.Item(0), ListData).value, ADTClient.eventSource)
            For i = 0 To s.categoryCount - 1
                categorySelector.Items.Add(s.category(i))
            Next i
        Else
            categorySelector.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This mirrors useSelectionScript_CheckedChanged, so at most one of the two options stays
    ''' checked. The regex option is enabled only together with the match text.
    ''' </summary>
    Private Sub useMatchText_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useMatchText.CheckedChanged
        matchText.Enabled = useMatchText.Checked
        useRegEx.Enabled = useMatchText.Checked
        If useMatchText.Checked Then
            useSelectionScript.Checked = False
        End If
    End Sub
End Class
