<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class consoleJoblistPane
    Inherits ADTConsole.ConsolePanel

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lnkClearJobHistory As System.Windows.Forms.LinkLabel
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmNewJobTemplate As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.listView = New System.Windows.Forms.ListView
        Me.clmJobName = New System.Windows.Forms.ColumnHeader
        Me.clmStatus = New System.Windows.Forms.ColumnHeader
        Me.clmNextStart = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmJobs = New System.Windows.Forms.ContextMenu
        Me.cmJobsEdit = New System.Windows.Forms.MenuItem
        Me.cmJobsDelete = New System.Windows.Forms.MenuItem
        Me.cmJobsNew = New System.Windows.Forms.MenuItem
        Me.mnuNewJobWizard = New System.Windows.Forms.MenuItem
        Me.cmNewJobTemplate = New System.Windows.Forms.MenuItem
        Me.cmDuplicateJob = New System.Windows.Forms.MenuItem
        Me.cmSep1 = New System.Windows.Forms.MenuItem
        Me.cmJobsHold = New System.Windows.Forms.MenuItem
        Me.cmJobsRelease = New System.Windows.Forms.MenuItem
        Me.cmDuplicateGroup = New System.Windows.Forms.MenuItem
        Me.cmSep2 = New System.Windows.Forms.MenuItem
        Me.cmJobsRun = New System.Windows.Forms.MenuItem
        Me.cmJobsTerminate = New System.Windows.Forms.MenuItem
        Me.cmSep3 = New System.Windows.Forms.MenuItem
        Me.mnuNewGroup = New System.Windows.Forms.MenuItem
        Me.cmGroupJob = New System.Windows.Forms.MenuItem
        Me.cmSep4 = New System.Windows.Forms.MenuItem
        Me.cmJobDiagram = New System.Windows.Forms.MenuItem
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.bottomTabs = New System.Windows.Forms.TabControl
        Me.TabPage0 = New System.Windows.Forms.TabPage
        Me.ConsoleJobHistory1 = New RenroTia.adTempus.UI.JobHistoryList
        Me.TabAgents = New System.Windows.Forms.TabPage
        Me.agentListView = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader
        Me.cmAgents = New System.Windows.Forms.ContextMenu
        Me.cmRunOnAgent = New System.Windows.Forms.MenuItem
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ConsoleJobEventlog1 = New RenroTia.adTempus.UI.MessageLogList
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.lnkClearJobHistory = New System.Windows.Forms.LinkLabel
        Me.averageExecutionTime = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.totalExecutionTime = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.averageProcessorTime = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.totalProcessorTime = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.totalExecutions = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.bottomTabs.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.TabAgents.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'listView
        '
        Me.listView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmJobName, Me.clmStatus, Me.clmNextStart, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.listView.ContextMenu = Me.cmJobs
        Me.listView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listView.FullRowSelect = True
        Me.listView.HideSelection = False
        Me.listView.Location = New System.Drawing.Point(0, 0)
        Me.listView.Name = "listView"
        Me.listView.Size = New System.Drawing.Size(584, 184)
        Me.listView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.listView.TabIndex = 1
        Me.listView.UseCompatibleStateImageBehavior = False
        Me.listView.View = System.Windows.Forms.View.Details
        '
        'clmJobName
        '
        Me.clmJobName.Text = "Job Name"
        Me.clmJobName.Width = 197
        '
        'clmStatus
        '
        Me.clmStatus.Text = "Status"
        Me.clmStatus.Width = 106
        '
        'clmNextStart
        '
        Me.clmNextStart.Text = "Next Start"
        Me.clmNextStart.Width = 132
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Last Start"
        Me.ColumnHeader1.Width = 132
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Last Finish"
        Me.ColumnHeader2.Width = 132
        '
        'cmJobs
        '
        Me.cmJobs.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmJobsEdit, Me.cmJobsDelete, Me.cmJobsNew, Me.mnuNewJobWizard, Me.cmNewJobTemplate, Me.cmDuplicateJob, Me.cmSep1, Me.cmJobsHold, Me.cmJobsRelease, Me.cmDuplicateGroup, Me.cmSep2, Me.cmJobsRun, Me.cmJobsTerminate, Me.cmSep3, Me.mnuNewGroup, Me.cmGroupJob, Me.cmSep4, Me.cmJobDiagram})
        '
        'cmJobsEdit
        '
        Me.cmJobsEdit.Index = 0
        Me.cmJobsEdit.Text = "&Edit..."
        '
        'cmJobsDelete
        '
        Me.cmJobsDelete.Index = 1
        Me.cmJobsDelete.Text = "&Delete..."
        '
        'cmJobsNew
        '
        Me.cmJobsNew.Index = 2
        Me.cmJobsNew.Text = "&New Job..."
        '
        'mnuNewJobWizard
        '
        Me.mnuNewJobWizard.Index = 3
        Me.mnuNewJobWizard.Text = "New Job &Wizard..."
        '
        'cmNewJobTemplate
        '
        Me.cmNewJobTemplate.Index = 4
        Me.cmNewJobTemplate.Text = "New Job from &Template..."
        '
        'cmDuplicateJob
        '
        Me.cmDuplicateJob.Index = 5
        Me.cmDuplicateJob.Text = "D&uplicate..."
        '
        'cmSep1
        '
        Me.cmSep1.Index = 6
        Me.cmSep1.Text = "-"
        '
        'cmJobsHold
        '
        Me.cmJobsHold.Index = 7
        Me.cmJobsHold.Text = "&Hold"
        '
        'cmJobsRelease
        '
        Me.cmJobsRelease.Index = 8
        Me.cmJobsRelease.Text = "Re&lease"
        '
        'cmDuplicateGroup
        '
        Me.cmDuplicateGroup.Index = 9
        Me.cmDuplicateGroup.Text = "D&uplicate Group..."
        '
        'cmSep2
        '
        Me.cmSep2.Index = 10
        Me.cmSep2.Text = "-"
        '
        'cmJobsRun
        '
        Me.cmJobsRun.Index = 11
        Me.cmJobsRun.Text = "&Run..."
        '
        'cmJobsTerminate
        '
        Me.cmJobsTerminate.Index = 12
        Me.cmJobsTerminate.Text = "&Terminate..."
        '
        'cmSep3
        '
        Me.cmSep3.Index = 13
        Me.cmSep3.Text = "-"
        '
        'mnuNewGroup
        '
        Me.mnuNewGroup.Index = 14
        Me.mnuNewGroup.Text = "New &Group..."
        '
        'cmGroupJob
        '
        Me.cmGroupJob.Index = 15
        Me.cmGroupJob.Text = "&Move to Group..."
        '
        'cmSep4
        '
        Me.cmSep4.Index = 16
        Me.cmSep4.Text = "-"
        '
        'cmJobDiagram
        '
        Me.cmJobDiagram.Index = 17
        Me.cmJobDiagram.Text = "D&iagram job/chain"
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 184)
        Me.Splitter1.MinSize = 100
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(584, 8)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        '
        'bottomTabs
        '
        Me.bottomTabs.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.bottomTabs.Controls.Add(Me.TabPage0)
        Me.bottomTabs.Controls.Add(Me.TabPage1)
        Me.bottomTabs.Controls.Add(Me.TabAgents)
        Me.bottomTabs.Controls.Add(Me.TabPage2)
        Me.bottomTabs.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomTabs.Location = New System.Drawing.Point(0, 192)
        Me.bottomTabs.Name = "bottomTabs"
        Me.bottomTabs.SelectedIndex = 0
        Me.bottomTabs.Size = New System.Drawing.Size(584, 200)
        Me.bottomTabs.TabIndex = 2
        '
        'TabPage0
        '
        Me.TabPage0.Controls.Add(Me.ConsoleJobHistory1)
        Me.TabPage0.Location = New System.Drawing.Point(4, 4)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Size = New System.Drawing.Size(576, 174)
        Me.TabPage0.TabIndex = 0
        Me.TabPage0.Text = "History"
        Me.TabPage0.UseVisualStyleBackColor = True
        '
        'ConsoleJobHistory1
        '
        Me.ConsoleJobHistory1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConsoleJobHistory1.Location = New System.Drawing.Point(0, 0)
        Me.ConsoleJobHistory1.Name = "ConsoleJobHistory1"
        Me.ConsoleJobHistory1.ShowQueryButton = False
        Me.ConsoleJobHistory1.ShowResultPanel = False
        Me.ConsoleJobHistory1.Size = New System.Drawing.Size(576, 174)
        Me.ConsoleJobHistory1.TabIndex = 0
        '
        'TabAgents
        '
        Me.TabAgents.Controls.Add(Me.agentListView)
        Me.TabAgents.Location = New System.Drawing.Point(4, 4)
        Me.TabAgents.Name = "TabAgents"
        Me.TabAgents.Size = New System.Drawing.Size(576, 174)
        Me.TabAgents.TabIndex = 3
        Me.TabAgents.Text = "Agents"
        Me.TabAgents.UseVisualStyleBackColor = True
        '
        'agentListView
        '
        Me.agentListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader8, Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader5})
        Me.agentListView.ContextMenu = Me.cmAgents
        Me.agentListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.agentListView.FullRowSelect = True
        Me.agentListView.HideSelection = False
        Me.agentListView.Location = New System.Drawing.Point(0, 0)
        Me.agentListView.MultiSelect = False
        Me.agentListView.Name = "agentListView"
        Me.agentListView.Size = New System.Drawing.Size(576, 174)
        Me.agentListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.agentListView.TabIndex = 2
        Me.agentListView.UseCompatibleStateImageBehavior = False
        Me.agentListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Computer"
        Me.ColumnHeader3.Width = 150
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Status"
        Me.ColumnHeader4.Width = 106
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Next Start"
        Me.ColumnHeader8.Width = 132
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Last Start"
        Me.ColumnHeader6.Width = 132
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Last Finish"
        Me.ColumnHeader7.Width = 132
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Agent Status"
        Me.ColumnHeader5.Width = 150
        '
        'cmAgents
        '
        Me.cmAgents.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmRunOnAgent})
        '
        'cmRunOnAgent
        '
        Me.cmRunOnAgent.Index = 0
        Me.cmRunOnAgent.Text = "&Run job on this agent..."
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ConsoleJobEventlog1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(576, 174)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Job Log"
        Me.TabPage1.UseVisualStyleBackColor = True
        Me.TabPage1.Visible = False
        '
        'ConsoleJobEventlog1
        '
        Me.ConsoleJobEventlog1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConsoleJobEventlog1.Location = New System.Drawing.Point(0, 0)
        Me.ConsoleJobEventlog1.Name = "ConsoleJobEventlog1"
        Me.ConsoleJobEventlog1.ShowQueryButton = False
        Me.ConsoleJobEventlog1.Size = New System.Drawing.Size(576, 174)
        Me.ConsoleJobEventlog1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Window
        Me.TabPage2.Controls.Add(Me.lnkClearJobHistory)
        Me.TabPage2.Controls.Add(Me.averageExecutionTime)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.totalExecutionTime)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.averageProcessorTime)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.totalProcessorTime)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.totalExecutions)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(576, 174)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Statistics"
        Me.TabPage2.UseVisualStyleBackColor = True
        Me.TabPage2.Visible = False
        '
        'lnkClearJobHistory
        '
        Me.lnkClearJobHistory.AutoSize = True
        Me.lnkClearJobHistory.Location = New System.Drawing.Point(8, 112)
        Me.lnkClearJobHistory.Name = "lnkClearJobHistory"
        Me.lnkClearJobHistory.Size = New System.Drawing.Size(81, 13)
        Me.lnkClearJobHistory.TabIndex = 12
        Me.lnkClearJobHistory.TabStop = True
        Me.lnkClearJobHistory.Text = "Clear job history"
        '
        'averageExecutionTime
        '
        Me.averageExecutionTime.BackColor = System.Drawing.SystemColors.Window
        Me.averageExecutionTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.averageExecutionTime.Location = New System.Drawing.Point(152, 40)
        Me.averageExecutionTime.Name = "averageExecutionTime"
        Me.averageExecutionTime.ReadOnly = True
        Me.averageExecutionTime.Size = New System.Drawing.Size(144, 13)
        Me.averageExecutionTime.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 16)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Average Execution Time:"
        '
        'totalExecutionTime
        '
        Me.totalExecutionTime.BackColor = System.Drawing.SystemColors.Window
        Me.totalExecutionTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.totalExecutionTime.Location = New System.Drawing.Point(152, 24)
        Me.totalExecutionTime.Name = "totalExecutionTime"
        Me.totalExecutionTime.ReadOnly = True
        Me.totalExecutionTime.Size = New System.Drawing.Size(144, 13)
        Me.totalExecutionTime.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Total Execution Time:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(392, 16)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Note: Processor times only reflect Program Execution and Script tasks."
        '
        'averageProcessorTime
        '
        Me.averageProcessorTime.BackColor = System.Drawing.SystemColors.Window
        Me.averageProcessorTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.averageProcessorTime.Location = New System.Drawing.Point(152, 80)
        Me.averageProcessorTime.Name = "averageProcessorTime"
        Me.averageProcessorTime.ReadOnly = True
        Me.averageProcessorTime.Size = New System.Drawing.Size(144, 13)
        Me.averageProcessorTime.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Average Processor Time:"
        '
        'totalProcessorTime
        '
        Me.totalProcessorTime.BackColor = System.Drawing.SystemColors.Window
        Me.totalProcessorTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.totalProcessorTime.Location = New System.Drawing.Point(152, 64)
        Me.totalProcessorTime.Name = "totalProcessorTime"
        Me.totalProcessorTime.ReadOnly = True
        Me.totalProcessorTime.Size = New System.Drawing.Size(144, 13)
        Me.totalProcessorTime.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Total Processor Time:"
        '
        'totalExecutions
        '
        Me.totalExecutions.BackColor = System.Drawing.SystemColors.Window
        Me.totalExecutions.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.totalExecutions.Location = New System.Drawing.Point(152, 8)
        Me.totalExecutions.Name = "totalExecutions"
        Me.totalExecutions.ReadOnly = True
        Me.totalExecutions.Size = New System.Drawing.Size(144, 13)
        Me.totalExecutions.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Total Executions:"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.listView)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(584, 184)
        Me.Panel1.TabIndex = 11
        '
        'consoleJoblistPane
        '
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.bottomTabs)
        Me.Name = "consoleJoblistPane"
        Me.Size = New System.Drawing.Size(584, 392)
        Me.bottomTabs.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabAgents.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents listView As System.Windows.Forms.ListView
    Friend WithEvents clmJobName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmNextStart As System.Windows.Forms.ColumnHeader
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents bottomTabs As System.Windows.Forms.TabControl
    Friend WithEvents TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cmJobs As System.Windows.Forms.ContextMenu
    Friend WithEvents cmJobsEdit As System.Windows.Forms.MenuItem
    Friend WithEvents cmJobsDelete As System.Windows.Forms.MenuItem
    Friend WithEvents cmJobsNew As System.Windows.Forms.MenuItem
    Friend WithEvents cmJobsHold As System.Windows.Forms.MenuItem
    Friend WithEvents cmJobsRun As System.Windows.Forms.MenuItem
    Friend WithEvents cmJobsTerminate As System.Windows.Forms.MenuItem
    Friend WithEvents ConsoleJobEventlog1 As RenroTia.adTempus.UI.MessageLogList
    Friend WithEvents cmDuplicateJob As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents totalExecutions As System.Windows.Forms.TextBox
    Friend WithEvents totalProcessorTime As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents averageProcessorTime As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents totalExecutionTime As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents averageExecutionTime As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ConsoleJobHistory1 As RenroTia.adTempus.UI.JobHistoryList
    Friend WithEvents mnuNewJobWizard As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents mnuNewGroup As System.Windows.Forms.MenuItem
    Friend WithEvents cmGroupJob As System.Windows.Forms.MenuItem
    Friend WithEvents cmSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents cmSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents cmSep3 As System.Windows.Forms.MenuItem
    Friend WithEvents cmSep4 As System.Windows.Forms.MenuItem
    Friend WithEvents TabAgents As System.Windows.Forms.TabPage
    Friend WithEvents agentListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmAgents As System.Windows.Forms.ContextMenu
    Friend WithEvents cmRunOnAgent As System.Windows.Forms.MenuItem
    Friend WithEvents cmJobDiagram As System.Windows.Forms.MenuItem
    Friend WithEvents cmDuplicateGroup As System.Windows.Forms.MenuItem
    Friend WithEvents cmJobsRelease As System.Windows.Forms.MenuItem
End Class
