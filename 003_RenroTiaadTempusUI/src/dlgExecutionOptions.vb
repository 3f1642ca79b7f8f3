''' <summary>
''' The options of a manual run: a new instance even if one is running, conditions and held queues
''' ignored, where it runs, the checkpoint to start from, variables for this run and, for one job, the steps to run. After
''' OK, ExecutionOptions holds them for Job.ExecuteJob. job may be Nothing when several jobs are
''' run at once; the step list is then hidden.
''' </summary>
Public Class dlgExecutionOptions
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private job As IJob
    ''' <summary>
    ''' Load reads showMasterOptions and agentName, so callers must set them before showing the
    ''' form. When showMasterOptions is False the two master check boxes are hidden and their bits
    ''' are never set.
    ''' </summary>
    Public showMasterOptions As Boolean = True
    Public agentName As String = ""
    ''' <summary>
    ''' Stays Nothing unless OK succeeds, so callers should read it only after a DialogResult of OK.
    ''' </summary>
    Public ExecutionOptions As JobExecutionOptions

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal j As IJob)
        MyBase.New()
        InitializeComponent()
        Connection = s
        job = j
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgExecutionOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            If job IsNot Nothing Then
                Text = "Run Job - " & job.Name
                For Each st As IJobStep In job.Steps
                    ' Each step is listed as its number and name, or as its task's description
                    ' when the name is empty and a task exists. The box starts checked exactly
                    ' when the step is enabled. For example, an unnamed step 3 with a task becomes
                    ' "3. " followed by the task description.
                    stepList.Items.Add(New ListData(st, st.StepNumber & ". " & If(st.Name <> "" OrElse st.Task Is Nothing, st.Name, st.Task.GetDescription)), st.Enabled)
                Next
            End If
            ' With no job, or a job without steps, the list is empty and disabled.
            stepList.Enabled = (stepList.Items.Count > 0)
            runOnMaster.Visible = showMasterOptions
            skipIfMasterNotAvailable.Visible = showMasterOptions
            agentLabel.Text = If(agentName.Length = 0, "(the job's own agents)", agentName)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim opts As New JobExecutionOptions
            ' flags starts at zero and each check box adds its option bit through utils.SetFlag.
            ' The combined integer goes into opts.options.
            Dim flags As Integer = 0
            utils.SetFlag(flags, ADTJobExecutionOptionsType.ForceNewInstance, forceNewInstance.Checked)
            utils.SetFlag(flags, ADTJobExecutionOptionsType.IgnoreHeldResourceQueue, ignoreHeldQueue.Checked)
            utils.SetFlag(flags, ADTJobExecutionOptionsType.IgnoreJobLevelConditions, ignoreJobConditions.Checked)
            utils.SetFlag(flags, ADTJobExecutionOptionsType.IgnoreStepLevelConditions, ignoreStepConditions.Checked)
            If showMasterOptions Then
                utils.SetFlag(flags, ADTJobExecutionOptionsType.ForceRunOnMaster, runOnMaster.Checked)
                utils.SetFlag(flags, ADTJobExecutionOptionsType.SkipIfMasterNotAvailable, skipIfMasterNotAvailable.Checked)
            End If
            opts.options = flags
            opts.checkpoint = checkpoint.Text.Trim
            dlgEditJob.SaveVariables(variableGrid, opts.JobVariables, Connection)
            ' The steps are named only when the user changed the choice from the enabled steps.
            Dim changed As Boolean = False
            ' Compares each box with its step's Enabled value. With steps 1 and 2 enabled and step
            ' 3 disabled, leaving the boxes alone keeps changed False and StepsToExecute empty.
            ' Unticking step 2 sets changed, and only step 1 is sent.
            For i As Integer = 0 To stepList.Items.Count - 1
                If stepList.GetItemChecked(i) <> CType(CType(stepList.Items(i), ListData).value, IJobStep).Enabled Then changed = True
            Next
            If changed Then
                ' An explicit choice with nothing ticked is refused, and the dialog stays open.
                If stepList.CheckedItems.Count = 0 Then
                    ErrorHandling.ShowError("Select at least one step to run.", Me)
                    Exit Sub
                End If
                For Each item As ListData In stepList.CheckedItems
                    opts.StepsToExecute.Add(item.value)
                Next
            End If
            ' ExecutionOptions is assigned only here, after every check has passed.
            ExecutionOptions = opts
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents forceNewInstance As CheckBox
    Friend WithEvents ignoreHeldQueue As CheckBox
    Friend WithEvents ignoreJobConditions As CheckBox
    Friend WithEvents ignoreStepConditions As CheckBox
    Friend WithEvents runOnMaster As CheckBox
    Friend WithEvents skipIfMasterNotAvailable As CheckBox
    Friend WithEvents agentLabel As Label
    Friend WithEvents checkpoint As TextBox
    Friend WithEvents stepList As CheckedListBox
    Friend WithEvents variableGrid As DataGridView
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        forceNewInstance = New CheckBox
        ignoreHeldQueue = New CheckBox
        ignoreJobConditions = New CheckBox
        ignoreStepConditions = New CheckBox
        runOnMaster = New CheckBox
        skipIfMasterNotAvailable = New CheckBox
        agentLabel = New Label
        checkpoint = New TextBox
        stepList = New CheckedListBox
        variableGrid = dlgEditJob.NewVariableGrid()
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgExecutionOptions"
        forceNewInstance.Text = "Start a new instance even if the job is already running"
        ignoreHeldQueue.Text = "Run even if the job's queue is held"
        ignoreJobConditions.Text = "Ignore job conditions"
        ignoreStepConditions.Text = "Ignore step conditions"
        runOnMaster.Text = "Run on the master server only"
        skipIfMasterNotAvailable.Text = "Skip if the master server is not available"
        agentLabel.AutoSize = True
        stepList.CheckOnClick = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Run Job", New Size(460, 520), btnOK, btnCancel, btnHelp)
        For Each c As CheckBox In New CheckBox() {forceNewInstance, ignoreHeldQueue, ignoreJobConditions, ignoreStepConditions, runOnMaster, skipIfMasterNotAvailable}
            c.AutoSize = True
            DialogLayout.AddField(t, "", c)
        Next
        DialogLayout.AddField(t, "Agent:", agentLabel)
        DialogLayout.AddField(t, "Start at checkpoint:", checkpoint)
        DialogLayout.AddField(t, "Variables:", variableGrid, 110)
        DialogLayout.AddField(t, "Steps to run:", stepList, 120)
    End Sub

End Class
