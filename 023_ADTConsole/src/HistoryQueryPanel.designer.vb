<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HistoryQueryPanel
    Inherits ADTConsole.ConsolePanel

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents hqClearAllJobs As System.Windows.Forms.Button
    Friend WithEvents hqSelectAllJobs As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents hqQuery As System.Windows.Forms.Button
    Friend WithEvents hqExBeforeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents hqExBeforeDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents hqExAfterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents hqExAfterDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents autorefresh As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents maxRecords As System.Windows.Forms.TextBox
    Friend WithEvents ConsoleJobHistory1 As RenroTia.adTempus.UI.JobHistoryList
    Friend WithEvents statusSelector As RenroTia.adTempus.UI.JobStatusSelector
    Friend WithEvents jobSelector As RenroTia.adTempus.UI.JobTreeView
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.statusSelector = New RenroTia.adTempus.UI.JobStatusSelector
        Me.jobSelector = New RenroTia.adTempus.UI.JobTreeView
        Me.maxRecords = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.autorefresh = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.hqClearAllJobs = New System.Windows.Forms.Button
        Me.hqSelectAllJobs = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.hqQuery = New System.Windows.Forms.Button
        Me.hqExBeforeCheck = New System.Windows.Forms.CheckBox
        Me.hqExBeforeDate = New System.Windows.Forms.DateTimePicker
        Me.hqExAfterCheck = New System.Windows.Forms.CheckBox
        Me.hqExAfterDate = New System.Windows.Forms.DateTimePicker
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.ConsoleJobHistory1 = New RenroTia.adTempus.UI.JobHistoryList
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.statusSelector)
        Me.Panel3.Controls.Add(Me.jobSelector)
        Me.Panel3.Controls.Add(Me.maxRecords)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.autorefresh)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.hqClearAllJobs)
        Me.Panel3.Controls.Add(Me.hqSelectAllJobs)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.hqQuery)
        Me.Panel3.Controls.Add(Me.hqExBeforeCheck)
        Me.Panel3.Controls.Add(Me.hqExBeforeDate)
        Me.Panel3.Controls.Add(Me.hqExAfterCheck)
        Me.Panel3.Controls.Add(Me.hqExAfterDate)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(820, 207)
        Me.Panel3.TabIndex = 4
        '
        'statusSelector
        '
        Me.statusSelector.Location = New System.Drawing.Point(238, 24)
        Me.statusSelector.Name = "statusSelector"
        Me.statusSelector.Size = New System.Drawing.Size(148, 137)
        Me.statusSelector.TabIndex = 216
        '
        'jobSelector
        '
        Me.jobSelector.CheckBoxes = True
        Me.jobSelector.ImageIndex = 0
        Me.jobSelector.Location = New System.Drawing.Point(8, 24)
        Me.jobSelector.Name = "jobSelector"
        Me.jobSelector.SelectedImageIndex = 0
        Me.jobSelector.Size = New System.Drawing.Size(224, 109)
        Me.jobSelector.Sorted = True
        Me.jobSelector.TabIndex = 215
        '
        'maxRecords
        '
        Me.maxRecords.Location = New System.Drawing.Point(544, 78)
        Me.maxRecords.Name = "maxRecords"
        Me.maxRecords.Size = New System.Drawing.Size(40, 20)
        Me.maxRecords.TabIndex = 11
        Me.maxRecords.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(392, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(152, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Maximum number of records:"
        Me.Label2.Visible = False
        '
        'autorefresh
        '
        Me.autorefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.autorefresh.Location = New System.Drawing.Point(71, 178)
        Me.autorefresh.Name = "autorefresh"
        Me.autorefresh.Size = New System.Drawing.Size(136, 16)
        Me.autorefresh.TabIndex = 13
        Me.autorefresh.Text = "Refresh Automatically"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Jobs"
        '
        'hqClearAllJobs
        '
        Me.hqClearAllJobs.Location = New System.Drawing.Point(54, 138)
        Me.hqClearAllJobs.Name = "hqClearAllJobs"
        Me.hqClearAllJobs.Size = New System.Drawing.Size(46, 23)
        Me.hqClearAllJobs.TabIndex = 2
        Me.hqClearAllJobs.Text = "None"
        '
        'hqSelectAllJobs
        '
        Me.hqSelectAllJobs.Location = New System.Drawing.Point(6, 138)
        Me.hqSelectAllJobs.Name = "hqSelectAllJobs"
        Me.hqSelectAllJobs.Size = New System.Drawing.Size(46, 23)
        Me.hqSelectAllJobs.TabIndex = 1
        Me.hqSelectAllJobs.Text = "All"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(240, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Status"
        '
        'hqQuery
        '
        Me.hqQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hqQuery.Location = New System.Drawing.Point(8, 173)
        Me.hqQuery.Name = "hqQuery"
        Me.hqQuery.Size = New System.Drawing.Size(57, 24)
        Me.hqQuery.TabIndex = 12
        Me.hqQuery.Text = "Search"
        '
        'hqExBeforeCheck
        '
        Me.hqExBeforeCheck.Location = New System.Drawing.Point(392, 48)
        Me.hqExBeforeCheck.Name = "hqExBeforeCheck"
        Me.hqExBeforeCheck.Size = New System.Drawing.Size(112, 16)
        Me.hqExBeforeCheck.TabIndex = 8
        Me.hqExBeforeCheck.Text = "Executed Before"
        '
        'hqExBeforeDate
        '
        Me.hqExBeforeDate.CustomFormat = "MMM dd yyyy hh:mm tt"
        Me.hqExBeforeDate.Enabled = False
        Me.hqExBeforeDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.hqExBeforeDate.Location = New System.Drawing.Point(504, 46)
        Me.hqExBeforeDate.Name = "hqExBeforeDate"
        Me.hqExBeforeDate.Size = New System.Drawing.Size(144, 20)
        Me.hqExBeforeDate.TabIndex = 9
        '
        'hqExAfterCheck
        '
        Me.hqExAfterCheck.Location = New System.Drawing.Point(392, 24)
        Me.hqExAfterCheck.Name = "hqExAfterCheck"
        Me.hqExAfterCheck.Size = New System.Drawing.Size(104, 16)
        Me.hqExAfterCheck.TabIndex = 6
        Me.hqExAfterCheck.Text = "Executed After"
        '
        'hqExAfterDate
        '
        Me.hqExAfterDate.CustomFormat = "MMM dd yyyy hh:mm tt"
        Me.hqExAfterDate.Enabled = False
        Me.hqExAfterDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.hqExAfterDate.Location = New System.Drawing.Point(504, 22)
        Me.hqExAfterDate.Name = "hqExAfterDate"
        Me.hqExAfterDate.Size = New System.Drawing.Size(144, 20)
        Me.hqExAfterDate.TabIndex = 7
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.ConsoleJobHistory1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 207)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(820, 325)
        Me.Panel4.TabIndex = 6
        '
        'ConsoleJobHistory1
        '
        Me.ConsoleJobHistory1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConsoleJobHistory1.Location = New System.Drawing.Point(0, 0)
        Me.ConsoleJobHistory1.Name = "ConsoleJobHistory1"
        Me.ConsoleJobHistory1.ShowQueryButton = True
        Me.ConsoleJobHistory1.ShowResultPanel = True
        Me.ConsoleJobHistory1.Size = New System.Drawing.Size(820, 325)
        Me.ConsoleJobHistory1.TabIndex = 0
        '
        'HistoryQueryPanel
        '
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "HistoryQueryPanel"
        Me.Size = New System.Drawing.Size(820, 532)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
