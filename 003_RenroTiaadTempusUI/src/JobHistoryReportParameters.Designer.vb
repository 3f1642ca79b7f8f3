Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JobHistoryReportParameters
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose( ByVal disposing As Boolean )
        try
            if (disposing) then
                if (not(components is nothing)) then
                    components.Dispose()
                End If
            End If
        finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button 
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button 
    Friend WithEvents btnSelectNone As System.Windows.Forms.Button 
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button 
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents jobList As RenroTia.adTempus.UI.JobTreeView
    Friend WithEvents btnHelp As System.Windows.Forms.Button 
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents statusSelector As RenroTia.adTempus.UI.JobStatusSelector
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents endDateSelector As System.Windows.Forms.DateTimePicker
    Friend WithEvents startDateSelector As System.Windows.Forms.DateTimePicker
    Friend WithEvents groupSelector As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnSelectNone = New System.Windows.Forms.Button
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.jobList = New RenroTia.adTempus.UI.JobTreeView
        Me.Label3 = New System.Windows.Forms.Label
        Me.statusSelector = New RenroTia.adTempus.UI.JobStatusSelector
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.endDateSelector = New System.Windows.Forms.DateTimePicker
        Me.startDateSelector = New System.Windows.Forms.DateTimePicker
        Me.groupSelector = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnHelp, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(270, 410)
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
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(117, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(53, 23)
        Me.btnHelp.TabIndex = 2
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'btnSelectNone
        '
        Me.btnSelectNone.Location = New System.Drawing.Point(93, 199)
        Me.btnSelectNone.Name = "btnSelectNone"
        Me.btnSelectNone.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectNone.TabIndex = 25
        Me.btnSelectNone.Text = "None"
        Me.btnSelectNone.UseVisualStyleBackColor = True
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Location = New System.Drawing.Point(12, 199)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(75, 23)
        Me.btnSelectAll.TabIndex = 24
        Me.btnSelectAll.Text = "All"
        Me.btnSelectAll.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(180, 13)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Select the jobs you want to report on"
        '
        'jobList
        '
        Me.jobList.CheckBoxes = True
        Me.jobList.ImageIndex = 0
        Me.jobList.Location = New System.Drawing.Point(12, 22)
        Me.jobList.Name = "jobList"
        Me.jobList.SelectedImageIndex = 0
        Me.jobList.Size = New System.Drawing.Size(431, 171)
        Me.jobList.Sorted = True
        Me.jobList.TabIndex = 22
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 233)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(166, 34)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Include instances with the following statuses:"
        '
        'statusSelector
        '
        Me.statusSelector.Location = New System.Drawing.Point(12, 263)
        Me.statusSelector.Name = "statusSelector"
        Me.statusSelector.Size = New System.Drawing.Size(166, 137)
        Me.statusSelector.TabIndex = 217
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(333, 267)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 13)
        Me.Label2.TabIndex = 221
        Me.Label2.Text = "and"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(181, 247)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(202, 13)
        Me.Label4.TabIndex = 220
        Me.Label4.Text = "Report on instances that started between"
        '
        'endDateSelector
        '
        Me.endDateSelector.CustomFormat = "MMM dd yyyy hh:mm tt"
        Me.endDateSelector.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.endDateSelector.Location = New System.Drawing.Point(184, 289)
        Me.endDateSelector.Name = "endDateSelector"
        Me.endDateSelector.Size = New System.Drawing.Size(144, 20)
        Me.endDateSelector.TabIndex = 219
        '
        'startDateSelector
        '
        Me.startDateSelector.CustomFormat = "MMM dd yyyy hh:mm tt"
        Me.startDateSelector.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.startDateSelector.Location = New System.Drawing.Point(184, 263)
        Me.startDateSelector.Name = "startDateSelector"
        Me.startDateSelector.Size = New System.Drawing.Size(144, 20)
        Me.startDateSelector.TabIndex = 218
        '
        'groupSelector
        '
        Me.groupSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.groupSelector.FormattingEnabled = True
        Me.groupSelector.Items.AddRange(New Object() {"No grouping", "Status", "Status and Job", "Job", "Job and Status"})
        Me.groupSelector.Location = New System.Drawing.Point(243, 320)
        Me.groupSelector.Name = "groupSelector"
        Me.groupSelector.Size = New System.Drawing.Size(200, 21)
        Me.groupSelector.TabIndex = 222
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(184, 323)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 223
        Me.Label5.Text = "Group by:"
        '
        'JobHistoryReportParameters
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(455, 451)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.groupSelector)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.endDateSelector)
        Me.Controls.Add(Me.startDateSelector)
        Me.Controls.Add(Me.statusSelector)
        Me.Controls.Add(Me.btnSelectNone)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.jobList)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "JobHistoryReportParameters"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Job History Report Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
