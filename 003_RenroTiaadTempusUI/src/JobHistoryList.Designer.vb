Partial Class JobHistoryList
    Inherits System.Windows.Forms.UserControl

    'JobHistoryList overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuAcknowledgeFailure As System.Windows.Forms.MenuItem
    Friend WithEvents mnuForceExecution As System.Windows.Forms.MenuItem
    Friend WithEvents historyStatus As System.Windows.Forms.Label
    Friend WithEvents cmEditJob As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOverride As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOverideToSuccess As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOverrideToFailed As System.Windows.Forms.MenuItem
    Friend WithEvents historyQuery As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents historyList As System.Windows.Forms.ListView
    Friend WithEvents clmInstInstanceID As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmInstStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmInstStart As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmInstFinish As System.Windows.Forms.ColumnHeader
    Friend WithEvents clmStep As System.Windows.Forms.ColumnHeader
    Friend WithEvents resultPanel As System.Windows.Forms.Panel
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTerminate As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.resultPanel = New System.Windows.Forms.Panel
        Me.historyStatus = New System.Windows.Forms.Label
        Me.historyQuery = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.historyList = New System.Windows.Forms.ListView
        Me.clmInstInstanceID = New System.Windows.Forms.ColumnHeader
        Me.clmInstStatus = New System.Windows.Forms.ColumnHeader
        Me.clmStep = New System.Windows.Forms.ColumnHeader
        Me.clmInstStart = New System.Windows.Forms.ColumnHeader
        Me.clmInstFinish = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuDetails = New System.Windows.Forms.MenuItem
        Me.mnuTerminate = New System.Windows.Forms.MenuItem
        Me.mnuForceExecution = New System.Windows.Forms.MenuItem
        Me.mnuAcknowledgeFailure = New System.Windows.Forms.MenuItem
        Me.cmEditJob = New System.Windows.Forms.MenuItem
        Me.mnuOverride = New System.Windows.Forms.MenuItem
        Me.mnuOverideToSuccess = New System.Windows.Forms.MenuItem
        Me.mnuOverrideToFailed = New System.Windows.Forms.MenuItem
        Me.resultPanel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'resultPanel
        '
        Me.resultPanel.BackColor = System.Drawing.Color.Transparent
        Me.resultPanel.Controls.Add(Me.historyStatus)
        Me.resultPanel.Controls.Add(Me.historyQuery)
        Me.resultPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.resultPanel.Location = New System.Drawing.Point(0, 288)
        Me.resultPanel.Name = "resultPanel"
        Me.resultPanel.Size = New System.Drawing.Size(656, 32)
        Me.resultPanel.TabIndex = 4
        '
        'historyStatus
        '
        Me.historyStatus.AutoSize = True
        Me.historyStatus.Location = New System.Drawing.Point(63, 7)
        Me.historyStatus.Name = "historyStatus"
        Me.historyStatus.Size = New System.Drawing.Size(0, 13)
        Me.historyStatus.TabIndex = 3
        '
        'historyQuery
        '
        Me.historyQuery.Enabled = False
        Me.historyQuery.Location = New System.Drawing.Point(0, 4)
        Me.historyQuery.Name = "historyQuery"
        Me.historyQuery.Size = New System.Drawing.Size(56, 24)
        Me.historyQuery.TabIndex = 2
        Me.historyQuery.Text = "Query..."
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.historyList)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(656, 288)
        Me.Panel2.TabIndex = 5
        '
        'historyList
        '
        Me.historyList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clmInstInstanceID, Me.clmInstStatus, Me.clmStep, Me.clmInstStart, Me.clmInstFinish})
        Me.historyList.ContextMenu = Me.ContextMenu1
        Me.historyList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.historyList.FullRowSelect = True
        Me.historyList.HideSelection = False
        Me.historyList.Location = New System.Drawing.Point(0, 0)
        Me.historyList.Name = "historyList"
        Me.historyList.Size = New System.Drawing.Size(656, 288)
        Me.historyList.TabIndex = 1
        Me.historyList.UseCompatibleStateImageBehavior = False
        Me.historyList.View = System.Windows.Forms.View.Details
        '
        'clmInstInstanceID
        '
        Me.clmInstInstanceID.Text = "Instance"
        Me.clmInstInstanceID.Width = 55
        '
        'clmInstStatus
        '
        Me.clmInstStatus.Text = "Status"
        Me.clmInstStatus.Width = 71
        '
        'clmStep
        '
        Me.clmStep.Text = "Step"
        '
        'clmInstStart
        '
        Me.clmInstStart.Text = "Start Time"
        Me.clmInstStart.Width = 140
        '
        'clmInstFinish
        '
        Me.clmInstFinish.Text = "Finish Time"
        Me.clmInstFinish.Width = 140
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDetails, Me.mnuTerminate, Me.mnuForceExecution, Me.mnuAcknowledgeFailure, Me.mnuOverride, Me.cmEditJob})
        '
        'mnuDetails
        '
        Me.mnuDetails.Index = 0
        Me.mnuDetails.Text = "Details..."
        '
        'mnuTerminate
        '
        Me.mnuTerminate.Index = 1
        Me.mnuTerminate.Text = "Terminate"
        '
        'mnuForceExecution
        '
        Me.mnuForceExecution.Enabled = False
        Me.mnuForceExecution.Index = 2
        Me.mnuForceExecution.Text = "Force Execution"
        '
        'mnuAcknowledgeFailure
        '
        Me.mnuAcknowledgeFailure.Index = 3
        Me.mnuAcknowledgeFailure.Text = "Ac&knowledge Status"
        '
        'cmEditJob
        '
        Me.cmEditJob.Index = 5
        Me.cmEditJob.Text = "Edit Job..."
        '
        'mnuOverride
        '
        Me.mnuOverride.Index = 4
        Me.mnuOverride.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOverideToSuccess, Me.mnuOverrideToFailed})
        Me.mnuOverride.Text = "Override Status"
        '
        'mnuOverideToSuccess
        '
        Me.mnuOverideToSuccess.Index = 0
        Me.mnuOverideToSuccess.Text = "Succeeded"
        '
        'mnuOverrideToFailed
        '
        Me.mnuOverrideToFailed.Index = 1
        Me.mnuOverrideToFailed.Text = "Failed"
        '
        'JobHistoryList
        '
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.resultPanel)
        Me.Name = "JobHistoryList"
        Me.Size = New System.Drawing.Size(656, 320)
        Me.resultPanel.ResumeLayout(False)
        Me.resultPanel.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
