<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AgentSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AgentSettings))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.cbAutoCheck = New System.Windows.Forms.CheckBox
        Me.productSettingsGroup = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.productSelector = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbCheckUpdates = New System.Windows.Forms.CheckBox
        Me.updateInterval = New System.Windows.Forms.NumericUpDown
        Me.TableLayoutPanel1.SuspendLayout()
        Me.productSettingsGroup.SuspendLayout()
        CType(Me.updateInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(277, 274)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'cbAutoCheck
        '
        Me.cbAutoCheck.AutoSize = True
        Me.cbAutoCheck.Location = New System.Drawing.Point(13, 25)
        Me.cbAutoCheck.Name = "cbAutoCheck"
        Me.cbAutoCheck.Size = New System.Drawing.Size(177, 17)
        Me.cbAutoCheck.TabIndex = 1
        Me.cbAutoCheck.Text = "Check for updates automatically"
        Me.cbAutoCheck.UseVisualStyleBackColor = True
        '
        'productSettingsGroup
        '
        Me.productSettingsGroup.Controls.Add(Me.Label3)
        Me.productSettingsGroup.Controls.Add(Me.productSelector)
        Me.productSettingsGroup.Controls.Add(Me.Label2)
        Me.productSettingsGroup.Controls.Add(Me.cbCheckUpdates)
        Me.productSettingsGroup.Controls.Add(Me.updateInterval)
        Me.productSettingsGroup.Location = New System.Drawing.Point(12, 60)
        Me.productSettingsGroup.Name = "productSettingsGroup"
        Me.productSettingsGroup.Size = New System.Drawing.Size(408, 128)
        Me.productSettingsGroup.TabIndex = 2
        Me.productSettingsGroup.TabStop = False
        Me.productSettingsGroup.Text = "Product Settings"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(47, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Product:"
        '
        'productSelector
        '
        Me.productSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.productSelector.FormattingEnabled = True
        Me.productSelector.Location = New System.Drawing.Point(55, 24)
        Me.productSelector.Name = "productSelector"
        Me.productSelector.Size = New System.Drawing.Size(246, 21)
        Me.productSelector.Sorted = True
        Me.productSelector.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(218, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "days"
        '
        'cbCheckUpdates
        '
        Me.cbCheckUpdates.AutoSize = True
        Me.cbCheckUpdates.Location = New System.Drawing.Point(6, 83)
        Me.cbCheckUpdates.Name = "cbCheckUpdates"
        Me.cbCheckUpdates.Size = New System.Drawing.Size(142, 17)
        Me.cbCheckUpdates.TabIndex = 5
        Me.cbCheckUpdates.Text = "Check for updates every"
        Me.cbCheckUpdates.UseVisualStyleBackColor = True
        '
        'updateInterval
        '
        Me.updateInterval.Location = New System.Drawing.Point(154, 82)
        Me.updateInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.updateInterval.Name = "updateInterval"
        Me.updateInterval.Size = New System.Drawing.Size(58, 20)
        Me.updateInterval.TabIndex = 4
        Me.updateInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'AgentSettings
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(435, 315)
        Me.Controls.Add(Me.productSettingsGroup)
        Me.Controls.Add(Me.cbAutoCheck)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AgentSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Update Center Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.productSettingsGroup.ResumeLayout(False)
        Me.productSettingsGroup.PerformLayout()
        CType(Me.updateInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents cbAutoCheck As System.Windows.Forms.CheckBox
    Friend WithEvents productSettingsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbCheckUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents updateInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents productSelector As System.Windows.Forms.ComboBox

End Class
