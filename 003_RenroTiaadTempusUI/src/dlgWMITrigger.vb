' Shows a dialog for editing a WMI trigger and writes the changes back to the trigger it was
' given. The constructor stores the client context and the trigger. Load then copies the trigger's
' fields into the controls. OK copies them back and validates them. Closing calls Revert on the
' trigger when it has unsaved changes and the dialog was not accepted with OK. The
' selection-script checkbox controls whether the script selector is used.
Imports Microsoft.VisualBasic
Imports System

Public Class dlgWMITrigger
    Inherits System.Windows.Forms.Form

    Public Connection As UIShared.ClientContext
    Public trigger As Client.WMITrigger
    ''' <summary>
    ''' This is read only in Load, so it must be set before the form is shown; when it is true, OK
    ''' stays disabled.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal t As Client.WMITrigger)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Connection = s
        trigger = t

        isReadOnly = False

        HelpProvider1.HelpNamespace = settings.GetSettings().HelpFileName
        help.SetHelpForControlAndChildren(Me, HelpProvider1)
        ScriptSelector1.CodeTemplateID = "wmitrigger"
    End Sub

    Private Sub dlgWMITrigger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlStyles(Me)
        Try
            ShowHourglass(Me, True)
            If isReadOnly = True Then btnOK.Enabled = False
            triggerEnabled.Checked = trigger.Enabled
            triggerName.Text = trigger.Name
            query.Text = trigger.Query
            wmiNamespace.Text = trigger.Namespace

            minimumInterval.Text = trigger.MinimumInterval.ToString

            ScriptSelector1.Connection = Connection
            ScriptSelector1.Script = trigger.SelectionScript
            ScriptSelector1.CreateShared = False


            ' A Nothing script means the trigger has no selection script, so both the checkbox and
            ' the selector start off.
            If trigger.SelectionScript Is Nothing Then
                useSelectionScript.Checked = False
                ScriptSelector1.Enabled = False
            Else
                useSelectionScript.Checked = True
                ScriptSelector1.Enabled = True
            End If
        Catch ex As Exception
            ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            trigger.Name = triggerName.Text
            trigger.Namespace = wmiNamespace.Text
            trigger.Query = query.Text
            trigger.Enabled = triggerEnabled.Checked
            ' An empty interval box stores 0; otherwise the control's Value is converted, so a
            ' value of 30 is stored as 30.
            If minimumInterval.Text.Length = 0 Then trigger.MinimumInterval = 0 Else trigger.MinimumInterval = Convert.ToInt32(minimumInterval.Value)
            If useSelectionScript.Checked Then
                trigger.SelectionScript = ScriptSelector1.Script
            Else
                trigger.SelectionScript = Nothing
            End If

            ' When validation fails, the dialog stays open but the trigger already holds the
            ' edited values; cancelling later reverts them in Closing.
            If Validation.ValidateObject(trigger) <> DialogResult.OK Then Exit Sub
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' This runs on OK, on Cancel and on the window's close box, so any exit that is not a
    ''' confirmed OK undoes dirty edits. Exceptions from Revert are swallowed, so they can never
    ''' stop the form from closing.
    ''' </summary>
    Private Sub dlgWMITrigger_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If DialogResult <> DialogResult.OK And trigger.IsDirty = True Then
                trigger.Revert()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Private Sub useSelectionScript_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useSelectionScript.CheckedChanged
        ' OK reads the same checkbox to decide whether to keep the selector's script or clear it.
        ScriptSelector1.Enabled = useSelectionScript.Checked
    End Sub

End Class
