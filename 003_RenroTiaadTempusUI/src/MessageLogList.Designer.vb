Partial Class MessageLogList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents lvJobEvents As System.Windows.Forms.ListView
    Friend WithEvents colJob As System.Windows.Forms.ColumnHeader
    Friend WithEvents colSeverity As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMessageID As System.Windows.Forms.ColumnHeader
    Friend WithEvents colTimestamp As System.Windows.Forms.ColumnHeader
    Friend WithEvents colInstance As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStep As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMessage As System.Windows.Forms.ColumnHeader
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuEventDetails As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAcknowledge As System.Windows.Forms.MenuItem
    Friend WithEvents resultpanel As System.Windows.Forms.Panel
    Friend WithEvents historyQuery As System.Windows.Forms.Button
    Friend WithEvents eventStatus As System.Windows.Forms.Label
    Friend WithEvents colComputer As System.Windows.Forms.ColumnHeader

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.resultpanel = New System.Windows.Forms.Panel
        Me.eventStatus = New System.Windows.Forms.Label
        Me.historyQuery = New System.Windows.Forms.Button
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lvJobEvents = New System.Windows.Forms.ListView
        Me.colJob = New System.Windows.Forms.ColumnHeader
        Me.colSeverity = New System.Windows.Forms.ColumnHeader
        Me.colMessageID = New System.Windows.Forms.ColumnHeader
        Me.colTimestamp = New System.Windows.Forms.ColumnHeader
        Me.colComputer = New System.Windows.Forms.ColumnHeader
        Me.colInstance = New System.Windows.Forms.ColumnHeader
        Me.colStep = New System.Windows.Forms.ColumnHeader
        Me.colMessage = New System.Windows.Forms.ColumnHeader
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.mnuEventDetails = New System.Windows.Forms.MenuItem
        Me.mnuAcknowledge = New System.Windows.Forms.MenuItem
        Me.resultpanel.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'resultpanel
        '
        Me.resultpanel.BackColor = System.Drawing.Color.Transparent
        Me.resultpanel.Controls.Add(Me.eventStatus)
        Me.resultpanel.Controls.Add(Me.historyQuery)
        Me.resultpanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.resultpanel.Location = New System.Drawing.Point(0, 246)
        Me.resultpanel.Name = "resultpanel"
        Me.resultpanel.Size = New System.Drawing.Size(480, 32)
        Me.resultpanel.TabIndex = 5
        '
        'eventStatus
        '
        Me.eventStatus.AutoSize = True
        Me.eventStatus.Location = New System.Drawing.Point(63, 7)
        Me.eventStatus.Name = "eventStatus"
        Me.eventStatus.Size = New System.Drawing.Size(0, 13)
        Me.eventStatus.TabIndex = 5
        '
        'historyQuery
        '
        Me.historyQuery.Enabled = False
        Me.historyQuery.Location = New System.Drawing.Point(0, 4)
        Me.historyQuery.Name = "historyQuery"
        Me.historyQuery.Size = New System.Drawing.Size(56, 24)
        Me.historyQuery.TabIndex = 4
        Me.historyQuery.Text = "Query..."
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.Transparent
        Me.Panel5.Controls.Add(Me.lvJobEvents)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(480, 246)
        Me.Panel5.TabIndex = 6
        '
        'lvJobEvents
        '
        Me.lvJobEvents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSeverity, Me.colJob, Me.colMessageID, Me.colTimestamp, Me.colComputer, Me.colInstance, Me.colStep, Me.colMessage})
        Me.lvJobEvents.ContextMenu = Me.ContextMenu1
        Me.lvJobEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvJobEvents.FullRowSelect = True
        Me.lvJobEvents.Location = New System.Drawing.Point(0, 0)
        Me.lvJobEvents.Name = "lvJobEvents"
        Me.lvJobEvents.Size = New System.Drawing.Size(480, 246)
        Me.lvJobEvents.TabIndex = 1
        Me.lvJobEvents.UseCompatibleStateImageBehavior = False
        Me.lvJobEvents.View = System.Windows.Forms.View.Details
        '
        'colJob
        '
        Me.colJob.Text = "Job"
        Me.colJob.Width = 200
        '
        'colSeverity
        '
        Me.colSeverity.Text = "Severity"
        '
        'colMessageID
        '
        Me.colMessageID.Text = "Message ID"
        '
        'colTimestamp
        '
        Me.colTimestamp.Text = "Timestamp"
        Me.colTimestamp.Width = 72
        '
        'colComputer
        '
        Me.colComputer.Text = "Computer"
        Me.colComputer.Width = 100
        '
        'colInstance
        '
        Me.colInstance.Text = "Instance"
        Me.colInstance.Width = 57
        '
        'colStep
        '
        Me.colStep.Text = "Step"
        Me.colStep.Width = 42
        '
        'colMessage
        '
        Me.colMessage.Text = "Message"
        Me.colMessage.Width = 344
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEventDetails, Me.mnuAcknowledge})
        '
        'mnuEventDetails
        '
        Me.mnuEventDetails.Index = 0
        Me.mnuEventDetails.Text = "&Details"
        '
        'mnuAcknowledge
        '
        Me.mnuAcknowledge.Index = 1
        Me.mnuAcknowledge.Text = "&Acknowledge"
        '
        'MessageLogList
        '
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.resultpanel)
        Me.Name = "MessageLogList"
        Me.Size = New System.Drawing.Size(480, 278)
        Me.resultpanel.ResumeLayout(False)
        Me.resultpanel.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
