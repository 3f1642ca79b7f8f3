' Edits one job step whose task starts or stops a service, shown modally. The constructor keeps
' the step, its task, the job and the connection, and wires help for the form and its tabs. Load
' copies step and task values into the controls and fills the service list from the scheduler. OK
' checks the input, writes the controls back to the step and task, validates the task and closes
' with DialogResult OK. Any other close reverts unsaved task changes.
Option Compare Text
Option Explicit On 

Imports System.ComponentModel
Imports RenroTia.adTempus.Client
Imports RenroTia.ErrorHandling
Imports RenroTia.adTempus.UIShared

Public Class dlgServiceControlTask

    ' Connection is not declared WithEvents here, because these forms
    ' are always modal, so we shouldn't need to worry about the
    ' possibility of losing the connection while we have a form open
    Protected Connection As ClientContext
    ''' <summary>
    ''' Taken from the step's Task in the constructor; the Closing handler calls Revert on it when
    ''' the dialog ends without OK.
    ''' </summary>
    Protected task As IServiceControlTask
    Protected jobStep As IJobStep
    Protected job As IJob
    ''' <summary>
    ''' Read only in Load, so it must be set before the form is shown to disable OK.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal js As IJobStep, ByVal j As IJob, ByVal s As ClientContext)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.jobStep = js
        Me.task = js.Task
        Me.Connection = s
        Me.job = j
        isReadOnly = False

        Me.HelpProvider1.HelpNamespace = settings.GetSettings().HelpFileName

        help.SetHelpForControlAndChildren(Me, Me.HelpProvider1)
        help.SetHelpForControlAndChildren(Me.TabOptions, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabConditions, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabResponses, Me.HelpProvider1, Me)
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons. Startup parameters and monitoring apply only while Start is
    ''' chosen, and terminate-on-abort further requires monitoring to be checked.
    ''' </summary>
    Private Sub sctStartService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sctStopService.CheckedChanged, sctStartService.CheckedChanged
        If Me.sctStartService.Checked Then
            Me.startupParameters.Enabled = True
            Me.scoMonitor.Enabled = True
            Me.scoTerminateOnJobAbort.Enabled = Me.scoMonitor.Checked
        Else
            Me.startupParameters.Enabled = False
            Me.scoMonitor.Enabled = False
            Me.scoTerminateOnJobAbort.Enabled = False
        End If
    End Sub

    Private Sub scoMonitor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles scoMonitor.CheckedChanged
        Me.scoTerminateOnJobAbort.Enabled = Me.scoMonitor.Checked
    End Sub

    Private Sub dlgServiceControlTask_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Covers Cancel and the title-bar close, since neither sets DialogResult to OK. And
            ' evaluates both sides, so task.IsDirty is always read here.
            If DialogResult <> DialogResult.OK And task.IsDirty Then
                Me.task.Revert()
            End If
        Catch ex As Exception
            ' failure here means the user has closed the form after deleting
            ' the task object threough the script editor, ignore the error
        End Try
    End Sub

    Private Sub dlgServiceControlTask_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetControlStyles(Me)
        Try
            Dim x As Integer
            Dim si As adTempus.Client.ServiceInfo
            Dim svcs As adTempus.Client.Services

            ShowHourglass(Me, True)

            If isReadOnly Then
                btnOK.Enabled = False
            End If

            stepEnabled.Checked = jobStep.Enabled
            stepName.Text = jobStep.Name
            stepDescription.Text = jobStep.Description

            responses.Init(Connection, job, jobStep, Me)
            responses.AddItems(jobStep.Responses)

            conditions.Init(Connection, job, jobStep, Me)

            ' ControlType 0 is shown as Start and 1 as Stop; any other value leaves both radio
            ' buttons unchecked. Setting Checked fires the handler above, so dependent controls
            ' are enabled to match.
            If task.ControlType = 0 Then
                sctStartService.Checked = True
            End If

            If task.ControlType = 1 Then
                sctStopService.Checked = True
            End If
            startupParameters.Text = task.StartupParameters
            ' Flag 1 backs the monitor checkbox and flag 3 the terminate-on-abort checkbox;
            ' btnOK_Click writes the same flags back.
            scoMonitor.Checked = TestFlag(task.options, 1)
            scoTerminateOnJobAbort.Checked = TestFlag(task.options, 3)

            Try
                ' If listing services fails, the error is shown but loading continues, and the
                ' stored name is still placed in the box below.
                svcs = Connection.Scheduler.GetServices
                For x = 0 To svcs.Count - 1
                    si = svcs(x)
                    serviceSelector.Items.Add(New ListData(si, si.DisplayName))
                Next
                Try
                    Dim serviceName As String
                    ' Matching is by display name, so the stored service name is first turned into
                    ' its display name. If that lookup throws, the selection is cleared.
                    serviceName = svcs.GetDisplayName(task.ServiceName)
                    For x = 0 To serviceSelector.Items.Count - 1
                        If CType(serviceSelector.Items(x), ListData).displayName = serviceName Then
                            serviceSelector.SelectedIndex = x
                            Exit For
                        End If
                    Next x
                Catch ex As Exception
                    ' if the service isn't there, this will happen
                    serviceSelector.SelectedIndex = -1
                End Try
            Catch ex As Exception
                ShowError(ex, Me)
            End Try

            ' if nothing is selected yet, then this service is not on the list of registered services
            If serviceSelector.SelectedIndex = -1 Then
                ' A name that is not among the listed services is kept as free text in the
                ' selector rather than lost.
                If task.ServiceName.Length > 0 Then
                    serviceSelector.Text = task.ServiceName
                End If
            End If

        Catch ex As Exception
            ShowHourglass(Me, False)
            ShowError(ex, Me)
        Finally
            ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try

            ' Rejects only when the text is empty and nothing is selected.
            If serviceSelector.Text.Length = 0 Then
                If serviceSelector.SelectedIndex < 0 Then
                    ShowError("You must select a service", Me)
                    Exit Sub
                End If
            End If

            ' Values are written before ValidateObject runs, so a failed validation leaves them on
            ' the step and task while the dialog stays open.
            jobStep.Enabled = stepEnabled.Checked
            jobStep.Name = stepName.Text
            jobStep.Description = stepDescription.Text

            responses.SaveTo(jobStep.Responses)
            conditions.Save()

            If sctStartService.Checked Then
                task.ControlType = 0
            End If
            If sctStopService.Checked Then
                task.ControlType = 1
            End If
            task.StartupParameters = startupParameters.Text

            With (task)
                SetFlag(.options, 3, (scoTerminateOnJobAbort.Checked))
                SetFlag(.options, 1, (scoMonitor.Checked))
            End With

            ' A listed item supplies its ServiceName, not the display name it shows. Otherwise the
            ' typed text is stored as the service name.
            If serviceSelector.SelectedIndex >= 0 Then
                task.ServiceName = CType(CType(serviceSelector.SelectedItem, ListData).value, adTempus.Client.ServiceInfo).ServiceName
            Else
                task.ServiceName = serviceSelector.Text
            End If

            If (task Is Nothing) Then

            Else
                ' Any result other than OK keeps the dialog open for correction.
                If ValidateObject(task) <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Help is chosen by the tab that is currently selected.
        help.ShowHelp(Me.HelpProvider1, Me.TabControl1.SelectedTab, Me)
    End Sub
End Class
