Partial Class MessageLogPanel
    Inherits ConsolePanel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cbError As System.Windows.Forms.CheckBox
    Friend WithEvents cbWarning As System.Windows.Forms.CheckBox
    Friend WithEvents cbInformational As System.Windows.Forms.CheckBox
    Friend WithEvents lnkProduceReport As System.Windows.Forms.LinkLabel
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents hqClearAllJobs As System.Windows.Forms.Button
    Friend WithEvents hqSelectAllJobs As System.Windows.Forms.Button
    Friend WithEvents hqQuery As System.Windows.Forms.Button
    Friend WithEvents hqExBeforeCheck As System.Windows.Forms.CheckBox
    Friend WithEvents hqExBeforeDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents hqExAfterCheck As System.Windows.Forms.CheckBox
    Friend WithEvents hqExAfterDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents includeNonjobEvents As System.Windows.Forms.CheckBox
    Friend WithEvents ConsoleJobEventlog1 As RenroTia.adTempus.UI.MessageLogList
    Friend WithEvents autorefresh As System.Windows.Forms.CheckBox
    Friend WithEvents messageClass As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents messageID As System.Windows.Forms.TextBox
    Friend WithEvents jobSelector As RenroTia.adTempus.UI.JobTreeView

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageLogPanel))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lnkProduceReport = New System.Windows.Forms.LinkLabel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbError = New System.Windows.Forms.CheckBox
        Me.cbWarning = New System.Windows.Forms.CheckBox
        Me.cbInformational = New System.Windows.Forms.CheckBox
        Me.jobSelector = New RenroTia.adTempus.UI.JobTreeView
        Me.Label3 = New System.Windows.Forms.Label
        Me.messageID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.messageClass = New System.Windows.Forms.TextBox
        Me.autorefresh = New System.Windows.Forms.CheckBox
        Me.includeNonjobEvents = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.hqClearAllJobs = New System.Windows.Forms.Button
        Me.hqSelectAllJobs = New System.Windows.Forms.Button
        Me.hqQuery = New System.Windows.Forms.Button
        Me.hqExBeforeCheck = New System.Windows.Forms.CheckBox
        Me.hqExBeforeDate = New System.Windows.Forms.DateTimePicker
        Me.hqExAfterCheck = New System.Windows.Forms.CheckBox
        Me.hqExAfterDate = New System.Windows.Forms.DateTimePicker
        Me.ConsoleJobEventlog1 = New RenroTia.adTempus.UI.MessageLogList
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.lnkProduceReport)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.jobSelector)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.messageID)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.messageClass)
        Me.Panel1.Controls.Add(Me.autorefresh)
        Me.Panel1.Controls.Add(Me.includeNonjobEvents)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.hqClearAllJobs)
        Me.Panel1.Controls.Add(Me.hqSelectAllJobs)
        Me.Panel1.Controls.Add(Me.hqQuery)
        Me.Panel1.Controls.Add(Me.hqExBeforeCheck)
        Me.Panel1.Controls.Add(Me.hqExBeforeDate)
        Me.Panel1.Controls.Add(Me.hqExAfterCheck)
        Me.Panel1.Controls.Add(Me.hqExAfterDate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(740, 227)
        Me.Panel1.TabIndex = 0
        '
        'lnkProduceReport
        '
        Me.lnkProduceReport.AutoSize = True
        Me.lnkProduceReport.Location = New System.Drawing.Point(393, 193)
        Me.lnkProduceReport.Name = "lnkProduceReport"
        Me.lnkProduceReport.Size = New System.Drawing.Size(111, 13)
        Me.lnkProduceReport.TabIndex = 218
        Me.lnkProduceReport.TabStop = True
        Me.lnkProduceReport.Text = "Show results as report"
        Me.lnkProduceReport.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cbError)
        Me.GroupBox1.Controls.Add(Me.cbWarning)
        Me.GroupBox1.Controls.Add(Me.cbInformational)
        Me.GroupBox1.Location = New System.Drawing.Point(232, 70)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(115, 79)
        Me.GroupBox1.TabIndex = 217
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Message Type"
        '
        'cbError
        '
        Me.cbError.AutoSize = True
        Me.cbError.Checked = True
        Me.cbError.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbError.Location = New System.Drawing.Point(6, 53)
        Me.cbError.Name = "cbError"
        Me.cbError.Size = New System.Drawing.Size(48, 17)
        Me.cbError.TabIndex = 2
        Me.cbError.Text = "Error"
        Me.cbError.UseVisualStyleBackColor = True
        '
        'cbWarning
        '
        Me.cbWarning.AutoSize = True
        Me.cbWarning.Checked = True
        Me.cbWarning.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbWarning.Location = New System.Drawing.Point(6, 36)
        Me.cbWarning.Name = "cbWarning"
        Me.cbWarning.Size = New System.Drawing.Size(66, 17)
        Me.cbWarning.TabIndex = 1
        Me.cbWarning.Text = "Warning"
        Me.cbWarning.UseVisualStyleBackColor = True
        '
        'cbInformational
        '
        Me.cbInformational.AutoSize = True
        Me.cbInformational.Checked = True
        Me.cbInformational.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbInformational.Location = New System.Drawing.Point(6, 19)
        Me.cbInformational.Name = "cbInformational"
        Me.cbInformational.Size = New System.Drawing.Size(86, 17)
        Me.cbInformational.TabIndex = 0
        Me.cbInformational.Text = "Informational"
        Me.cbInformational.UseVisualStyleBackColor = True
        '
        'jobSelector
        '
        Me.jobSelector.CheckBoxes = True
        Me.jobSelector.ExcludedJobs = CType(resources.GetObject("jobSelector.ExcludedJobs"), System.Collections.Generic.List(Of String))
        Me.jobSelector.ImageIndex = 0
        Me.jobSelector.Location = New System.Drawing.Point(8, 24)
        Me.jobSelector.Name = "jobSelector"
        Me.jobSelector.SelectedImageIndex = 0
        Me.jobSelector.Size = New System.Drawing.Size(216, 101)
        Me.jobSelector.Sorted = True
        Me.jobSelector.TabIndex = 216
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(357, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Message ID:"
        '
        'messageID
        '
        Me.messageID.Location = New System.Drawing.Point(448, 111)
        Me.messageID.Name = "messageID"
        Me.messageID.Size = New System.Drawing.Size(56, 20)
        Me.messageID.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(357, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Message Class:"
        '
        'messageClass
        '
        Me.messageClass.Location = New System.Drawing.Point(448, 85)
        Me.messageClass.Name = "messageClass"
        Me.messageClass.Size = New System.Drawing.Size(56, 20)
        Me.messageClass.TabIndex = 8
        '
        'autorefresh
        '
        Me.autorefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.autorefresh.Location = New System.Drawing.Point(71, 192)
        Me.autorefresh.Name = "autorefresh"
        Me.autorefresh.Size = New System.Drawing.Size(136, 16)
        Me.autorefresh.TabIndex = 11
        Me.autorefresh.Text = "Refresh Automatically"
        '
        'includeNonjobEvents
        '
        Me.includeNonjobEvents.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.includeNonjobEvents.Location = New System.Drawing.Point(8, 163)
        Me.includeNonjobEvents.Name = "includeNonjobEvents"
        Me.includeNonjobEvents.Size = New System.Drawing.Size(144, 16)
        Me.includeNonjobEvents.TabIndex = 3
        Me.includeNonjobEvents.Text = "List non-job messages"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Jobs"
        '
        'hqClearAllJobs
        '
        Me.hqClearAllJobs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hqClearAllJobs.Location = New System.Drawing.Point(64, 131)
        Me.hqClearAllJobs.Name = "hqClearAllJobs"
        Me.hqClearAllJobs.Size = New System.Drawing.Size(50, 26)
        Me.hqClearAllJobs.TabIndex = 2
        Me.hqClearAllJobs.Text = "None"
        '
        'hqSelectAllJobs
        '
        Me.hqSelectAllJobs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hqSelectAllJobs.Location = New System.Drawing.Point(8, 131)
        Me.hqSelectAllJobs.Name = "hqSelectAllJobs"
        Me.hqSelectAllJobs.Size = New System.Drawing.Size(50, 26)
        Me.hqSelectAllJobs.TabIndex = 1
        Me.hqSelectAllJobs.Text = "All"
        '
        'hqQuery
        '
        Me.hqQuery.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.hqQuery.Location = New System.Drawing.Point(8, 187)
        Me.hqQuery.Name = "hqQuery"
        Me.hqQuery.Size = New System.Drawing.Size(57, 24)
        Me.hqQuery.TabIndex = 10
        Me.hqQuery.Text = "Search"
        '
        'hqExBeforeCheck
        '
        Me.hqExBeforeCheck.Location = New System.Drawing.Point(232, 48)
        Me.hqExBeforeCheck.Name = "hqExBeforeCheck"
        Me.hqExBeforeCheck.Size = New System.Drawing.Size(120, 16)
        Me.hqExBeforeCheck.TabIndex = 6
        Me.hqExBeforeCheck.Text = "Timestamp Before"
        '
        'hqExBeforeDate
        '
        Me.hqExBeforeDate.CustomFormat = "MMM dd yyyy hh:mm tt"
        Me.hqExBeforeDate.Enabled = False
        Me.hqExBeforeDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.hqExBeforeDate.Location = New System.Drawing.Point(360, 48)
        Me.hqExBeforeDate.Name = "hqExBeforeDate"
        Me.hqExBeforeDate.Size = New System.Drawing.Size(144, 20)
        Me.hqExBeforeDate.TabIndex = 7
        '
        'hqExAfterCheck
        '
        Me.hqExAfterCheck.Location = New System.Drawing.Point(232, 26)
        Me.hqExAfterCheck.Name = "hqExAfterCheck"
        Me.hqExAfterCheck.Size = New System.Drawing.Size(112, 16)
        Me.hqExAfterCheck.TabIndex = 4
        Me.hqExAfterCheck.Text = "Timestamp After"
        '
        'hqExAfterDate
        '
        Me.hqExAfterDate.CustomFormat = "MMM dd yyyy hh:mm tt"
        Me.hqExAfterDate.Enabled = False
        Me.hqExAfterDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.hqExAfterDate.Location = New System.Drawing.Point(360, 24)
        Me.hqExAfterDate.Name = "hqExAfterDate"
        Me.hqExAfterDate.Size = New System.Drawing.Size(144, 20)
        Me.hqExAfterDate.TabIndex = 5
        '
        'ConsoleJobEventlog1
        '
        Me.ConsoleJobEventlog1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConsoleJobEventlog1.Location = New System.Drawing.Point(0, 227)
        Me.ConsoleJobEventlog1.Name = "ConsoleJobEventlog1"
        Me.ConsoleJobEventlog1.ShowQueryButton = True
        Me.ConsoleJobEventlog1.Size = New System.Drawing.Size(740, 243)
        Me.ConsoleJobEventlog1.TabIndex = 1
        '
        'MessageLogPanel
        '
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.ConsoleJobEventlog1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "MessageLogPanel"
        Me.Size = New System.Drawing.Size(740, 470)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
