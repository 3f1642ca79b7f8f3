<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class RunbookReportParameters
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
    Me.OK_Button = New System.Windows.Forms.Button
    Me.Cancel_Button = New System.Windows.Forms.Button
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label2 = New System.Windows.Forms.Label
    Me.endDateSelector = New System.Windows.Forms.DateTimePicker
    Me.startDateSelector = New System.Windows.Forms.DateTimePicker
    Me.btnSelectNone = New System.Windows.Forms.Button
    Me.btnSelectAll = New System.Windows.Forms.Button
    Me.Label1 = New System.Windows.Forms.Label
    Me.jobList = New RenroTia.adTempus.UI.JobTreeView
    Me.GroupBox1 = New System.Windows.Forms.GroupBox
    Me.rbOrganizeByJob = New System.Windows.Forms.RadioButton
    Me.rbOrganizeByDate = New System.Windows.Forms.RadioButton
    Me.includeHeldJobs = New System.Windows.Forms.CheckBox
    Me.btnHelp = New System.Windows.Forms.Button
    Me.TableLayoutPanel1.SuspendLayout()
    Me.GroupBox1.SuspendLayout()
    Me.SuspendLayout()
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.ColumnCount = 3
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.Controls.Add(Me.btnHelp, 2, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(383, 484)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(173, 29)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'OK_Button
    '
    Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.OK_Button.Location = New System.Drawing.Point(3, 3)
    Me.OK_Button.Name = "OK_Button"
    Me.OK_Button.Size = New System.Drawing.Size(51, 23)
    Me.OK_Button.TabIndex = 0
    Me.OK_Button.Text = "OK"
    '
    'Cancel_Button
    '
    Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.Location = New System.Drawing.Point(60, 3)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New System.Drawing.Size(51, 23)
    Me.Cancel_Button.TabIndex = 1
    Me.Cancel_Button.Text = "Cancel"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(164, 360)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(25, 13)
    Me.Label3.TabIndex = 37
    Me.Label3.Text = "and"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(12, 340)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(173, 13)
    Me.Label2.TabIndex = 36
    Me.Label2.Text = "List scheduled executions between"
    '
    'endDateSelector
    '
    Me.endDateSelector.CustomFormat = "MMM dd yyyy hh:mm tt"
    Me.endDateSelector.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.endDateSelector.Location = New System.Drawing.Point(195, 356)
    Me.endDateSelector.Name = "endDateSelector"
    Me.endDateSelector.Size = New System.Drawing.Size(144, 20)
    Me.endDateSelector.TabIndex = 35
    '
    'startDateSelector
    '
    Me.startDateSelector.CustomFormat = "MMM dd yyyy hh:mm tt"
    Me.startDateSelector.Format = System.Windows.Forms.DateTimePickerFormat.Custom
    Me.startDateSelector.Location = New System.Drawing.Point(15, 356)
    Me.startDateSelector.Name = "startDateSelector"
    Me.startDateSelector.Size = New System.Drawing.Size(144, 20)
    Me.startDateSelector.TabIndex = 34
    '
    'btnSelectNone
    '
    Me.btnSelectNone.Location = New System.Drawing.Point(92, 305)
    Me.btnSelectNone.Name = "btnSelectNone"
    Me.btnSelectNone.Size = New System.Drawing.Size(75, 23)
    Me.btnSelectNone.TabIndex = 33
    Me.btnSelectNone.Text = "None"
    Me.btnSelectNone.UseVisualStyleBackColor = True
    '
    'btnSelectAll
    '
    Me.btnSelectAll.Location = New System.Drawing.Point(11, 305)
    Me.btnSelectAll.Name = "btnSelectAll"
    Me.btnSelectAll.Size = New System.Drawing.Size(75, 23)
    Me.btnSelectAll.TabIndex = 32
    Me.btnSelectAll.Text = "All"
    Me.btnSelectAll.UseVisualStyleBackColor = True
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(9, 12)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(180, 13)
    Me.Label1.TabIndex = 31
    Me.Label1.Text = "Select the jobs you want to report on"
    '
    'jobList
    '
    Me.jobList.CheckBoxes = True
    Me.jobList.ImageIndex = 0
    Me.jobList.Location = New System.Drawing.Point(12, 28)
    Me.jobList.Name = "jobList"
    Me.jobList.SelectedImageIndex = 0
    Me.jobList.Size = New System.Drawing.Size(424, 271)
    Me.jobList.Sorted = True
    Me.jobList.TabIndex = 30
    '
    'GroupBox1
    '
    Me.GroupBox1.Controls.Add(Me.rbOrganizeByJob)
    Me.GroupBox1.Controls.Add(Me.rbOrganizeByDate)
    Me.GroupBox1.Location = New System.Drawing.Point(15, 394)
    Me.GroupBox1.Name = "GroupBox1"
    Me.GroupBox1.Size = New System.Drawing.Size(200, 69)
    Me.GroupBox1.TabIndex = 38
    Me.GroupBox1.TabStop = False
    Me.GroupBox1.Text = "Organize listing by"
    '
    'rbOrganizeByJob
    '
    Me.rbOrganizeByJob.AutoSize = True
    Me.rbOrganizeByJob.Location = New System.Drawing.Point(7, 43)
    Me.rbOrganizeByJob.Name = "rbOrganizeByJob"
    Me.rbOrganizeByJob.Size = New System.Drawing.Size(42, 17)
    Me.rbOrganizeByJob.TabIndex = 1
    Me.rbOrganizeByJob.Text = "Job"
    Me.rbOrganizeByJob.UseVisualStyleBackColor = True
    '
    'rbOrganizeByDate
    '
    Me.rbOrganizeByDate.AutoSize = True
    Me.rbOrganizeByDate.Checked = True
    Me.rbOrganizeByDate.Location = New System.Drawing.Point(7, 20)
    Me.rbOrganizeByDate.Name = "rbOrganizeByDate"
    Me.rbOrganizeByDate.Size = New System.Drawing.Size(48, 17)
    Me.rbOrganizeByDate.TabIndex = 0
    Me.rbOrganizeByDate.TabStop = True
    Me.rbOrganizeByDate.Text = "Date"
    Me.rbOrganizeByDate.UseVisualStyleBackColor = True
    '
    'includeHeldJobs
    '
    Me.includeHeldJobs.AutoSize = True
    Me.includeHeldJobs.Location = New System.Drawing.Point(222, 394)
    Me.includeHeldJobs.Name = "includeHeldJobs"
    Me.includeHeldJobs.Size = New System.Drawing.Size(108, 17)
    Me.includeHeldJobs.TabIndex = 39
    Me.includeHeldJobs.Text = "Include Held jobs"
    Me.includeHeldJobs.UseVisualStyleBackColor = True
    '
    'btnHelp
    '
    Me.btnHelp.Location = New System.Drawing.Point(117, 3)
    Me.btnHelp.Name = "btnHelp"
    Me.btnHelp.Size = New System.Drawing.Size(52, 23)
    Me.btnHelp.TabIndex = 4
    Me.btnHelp.Text = "Help"
    Me.btnHelp.UseVisualStyleBackColor = True
    '
    'RunbookReportParameters
    '
    Me.AcceptButton = Me.OK_Button
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.Cancel_Button
    Me.ClientSize = New System.Drawing.Size(568, 525)
    Me.Controls.Add(Me.includeHeldJobs)
    Me.Controls.Add(Me.GroupBox1)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.endDateSelector)
    Me.Controls.Add(Me.startDateSelector)
    Me.Controls.Add(Me.btnSelectNone)
    Me.Controls.Add(Me.btnSelectAll)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.jobList)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "RunbookReportParameters"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Runbook Report Settings"
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.GroupBox1.ResumeLayout(False)
    Me.GroupBox1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents endDateSelector As System.Windows.Forms.DateTimePicker
    Friend WithEvents startDateSelector As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnSelectNone As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents jobList As JobTreeView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOrganizeByJob As System.Windows.Forms.RadioButton
    Friend WithEvents rbOrganizeByDate As System.Windows.Forms.RadioButton
    Friend WithEvents includeHeldJobs As System.Windows.Forms.CheckBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button

End Class
