' Shows a properties dialog for a job step whose task comes from an add-in. The constructor has
' the broker build the add-in's interface and places its tab pages, each wrapped, between the
' first built-in tab and the remaining built-in tabs. Load copies the step's settings into the
' standard controls. OK writes them back, asks the add-in to validate and save, and serializes the
' task instance into the task, closing only when both checks return OK.
Imports System.Windows.Forms
Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.Client

Public Class CustomTaskStep

    Protected Connection As UIShared.ClientContext
    Protected task As Client.CustomTask
    Protected jobStep As IJobStep
    Protected job As IJob
    Public isReadOnly As Boolean
    ''' <summary>
    ''' The add-in's task object, which OK serializes into the task's definition and description.
    ''' </summary>
    Protected taskInstance As CustomTaskInstance
    Protected broker As AddinSupport.AddinBroker
    Protected WithEvents CustomUI As AddinSupport.Client.CustomTaskUserInterface

    Public Sub New(ByVal js As IJobStep, ByVal j As IJob, ByVal s As UIShared.ClientContext, _
        ByVal taskBroker As CustomTaskBroker, ByVal instance As CustomTaskInstance)
        InitializeComponent()
        Me.jobStep = js
        Me.Connection = s
        Me.job = j
        Me.isReadOnly = False
        Me.taskInstance = instance
        broker = taskBroker
        ' With no broker keyword, the Help button is disabled, so per-page add-in help can never
        ' be reached.
        standardHelpProvider.HelpNamespace = broker.HelpFileName
        If broker.HelpKeyword.Length > 0 Then
            help.SetHelpForControlAndChildren(Me, standardHelpProvider, broker.HelpKeyword)
        Else
            btnHelp.Enabled = False
        End If
        task = CType(Me.jobStep.Task, Client.CustomTask)

        Dim addinClientContext As New AddinSupport.Client.AddinClientContext(s, js, j, task.ReferencedObjects)
        CustomUI = taskBroker.CreateUserInterface(addinClientContext, taskInstance)

        'raw tabs come from the CustomUI, but get wrapped so supported events can be handled without driving
        'the addin crazy
        Dim pageStack As New Stack(Of TabPage)

        ' Stops at index 1 so the first built-in tab stays in front. Pushing from the end lets the
        ' pops below restore the original order: with tabs A,B,C and add-in tabs X,Y, the result
        ' is A,X,Y,B,C.
        For i As Integer = TabControl1.TabPages.Count - 1 To 1 Step -1
            Dim p As TabPage = TabControl1.TabPages(i)
            pageStack.Push(p)
            TabControl1.TabPages.RemoveAt(i)
        Next

        For Each rawTab As AddinSupport.Client.CustomTaskTabPage In CustomUI.TabPages
            ' The wrapper keeps the raw page so btnHelp_Click can reach the add-in's own help.
            Dim newTab As TabPage = New CustomTabPage(rawTab)
            TabControl1.TabPages.Add(newTab)
        Next

        While pageStack.Count > 0
            Dim oldTab As TabPage = pageStack.Pop
            TabControl1.TabPages.Add(oldTab)
        End While

        Me.Text = broker.Name & " Task Properties"
    End Sub

    Private Class CustomTabPage
        Inherits TabPage
        Private m_Page As AddinSupport.Client.CustomTaskTabPage

        Public Sub New(ByVal page As AddinSupport.Client.CustomTaskTabPage)
            Me.m_Page = page
            page.Dock = DockStyle.Fill
            Me.Controls.Add(page)
            Me.Text = page.Text
        End Sub

        Public ReadOnly Property Page() As AddinSupport.Client.CustomTaskTabPage
            Get
                Return Me.m_Page
            End Get
        End Property
    End Class

    Private Sub CustomTaskStep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ShowHourglass(Me, True)
            ' isReadOnly is reset to False in the constructor, so the caller must set it before
            ' Load. It only disables OK.
            If isReadOnly Then btnOK.Enabled = False

            stepEnabled.Checked = jobStep.Enabled
            stepName.Text = jobStep.Name
            stepDescription.Text = jobStep.Description
            Me.responses.Init(Connection, job, jobStep, Me)
            responses.AddItems(jobStep.Responses)

            conditions.Init(Connection, job, jobStep, Me)
            JobVariableList1.Initialize(Connection, jobStep, job)
        Catch ex As Exception
            ' The busy cursor is cleared before the error is shown; Finally clears it again
            ' harmlessly.
            ShowHourglass(Me, False)
            ShowError(ex, Me)
        Finally
            ShowHourglass(Me, False)
        End Try

    End Sub



    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            jobStep.Enabled = stepEnabled.Checked
            jobStep.Name = stepName.Text
            jobStep.Description = stepDescription.Text
            Me.responses.SaveTo(jobStep.Responses)
            conditions.Save()
            ' Collects the add-in's validation messages. If there are any, the viewer lets
            ' warnings be ignored, and any result other than OK leaves the dialog open without
            ' saving the add-in data.
            Dim errFuzz As ADErrors = New ADErrorsClass
            Me.CustomUI.ValidateData(errFuzz)
            If errFuzz.Count > 0 Then
                Dim vr As WelroRio.MessageViewer = New WelroRio.MessageViewer(errFuzz, Nothing, ErrorHandling.GetMessageLookupInfo(Nothing))
                vr.ShowIgnoreForWarnings = True
                Dim dr As DialogResult = vr.ShowDialog()
                If dr <> DialogResult.OK Then Exit Sub
            End If
            ' Runs before Serialize below, so the stored definition is read after the add-in has
            ' saved its data.
            Me.CustomUI.SaveData()

            Me.task.CustomTaskTypeID = Me.taskInstance.AddinID
            Me.task.TaskDefinition = Me.taskInstance.Serialize
            Me.task.TaskDescription = Me.taskInstance.Description

            ' A non-OK result from the task-level check keeps the dialog open for correction.
            If ValidateObject(task) <> DialogResult.OK Then Exit Sub
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
        ' Help falls through in order: the add-in page's own handler, the page keyword, then the
        ' broker keyword.
        If TypeOf (Me.TabControl1.SelectedTab) Is CustomTabPage Then
            Dim selected As AddinSupport.Client.CustomTaskTabPage = CType(Me.TabControl1.SelectedTab, CustomTabPage).Page
            If selected.ShowHelp() = True Then Exit Sub
            If selected.HelpKeyword.Length > 0 Then
                help.ShowHelp(selected.HelpKeyword, Me, Me.broker.HelpFileName)
                Exit Sub
            ElseIf broker.HelpKeyword.Length > 0 Then
                help.ShowHelp(broker.HelpKeyword, Me, broker.HelpFileName)
                Exit Sub
            End If
        End If
        ' Reached for built-in tabs or when neither keyword is set.
        help.ShowHelp(Me.standardHelpProvider, Me.TabControl1.SelectedTab, Me)
    End Sub

End Class
