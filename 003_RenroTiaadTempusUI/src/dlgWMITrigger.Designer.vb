Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgWMITrigger
    Inherits System.Windows.Forms.Form

    Friend WithEvents minimumInterval As System.Windows.Forms.NumericUpDown

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents wmiNamespace As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents query As System.Windows.Forms.TextBox
    Friend WithEvents triggerName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents triggerEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ScriptSelector1 As RenroTia.adTempus.UI.scriptSelector
    Friend WithEvents useSelectionScript As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.wmiNamespace = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.query = New System.Windows.Forms.TextBox()
        Me.triggerName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.triggerEnabled = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ScriptSelector1 = New RenroTia.adTempus.UI.scriptSelector()
        Me.useSelectionScript = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.minimumInterval = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3.SuspendLayout()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(264, 360)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(192, 360)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(336, 360)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 13
        Me.btnHelp.Text = "Help"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Namespace:"
        '
        'wmiNamespace
        '
        Me.wmiNamespace.Location = New System.Drawing.Point(8, 80)
        Me.wmiNamespace.MaxLength = 255
        Me.wmiNamespace.Name = "wmiNamespace"
        Me.wmiNamespace.Size = New System.Drawing.Size(152, 20)
        Me.wmiNamespace.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Query:"
        '
        'query
        '
        Me.query.AcceptsReturn = True
        Me.query.Location = New System.Drawing.Point(8, 128)
        Me.query.Multiline = True
        Me.query.Name = "query"
        Me.query.Size = New System.Drawing.Size(392, 80)
        Me.query.TabIndex = 6
        '
        'triggerName
        '
        Me.triggerName.Location = New System.Drawing.Point(160, 14)
        Me.triggerName.MaxLength = 255
        Me.triggerName.Name = "triggerName"
        Me.triggerName.Size = New System.Drawing.Size(240, 20)
        Me.triggerName.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Optional Descriptive Name:"
        '
        'triggerEnabled
        '
        Me.triggerEnabled.Location = New System.Drawing.Point(160, 40)
        Me.triggerEnabled.Name = "triggerEnabled"
        Me.triggerEnabled.Size = New System.Drawing.Size(120, 16)
        Me.triggerEnabled.TabIndex = 2
        Me.triggerEnabled.Text = "Enable this trigger"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ScriptSelector1)
        Me.GroupBox3.Controls.Add(Me.useSelectionScript)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 216)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(216, 104)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Selection Script"
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.Enabled = False
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(8, 48)
        Me.ScriptSelector1.Name = "ScriptSelector1"
        Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(184, 48)
        Me.ScriptSelector1.TabIndex = 1
        '
        'useSelectionScript
        '
        Me.useSelectionScript.Location = New System.Drawing.Point(8, 24)
        Me.useSelectionScript.Name = "useSelectionScript"
        Me.useSelectionScript.Size = New System.Drawing.Size(184, 16)
        Me.useSelectionScript.TabIndex = 0
        Me.useSelectionScript.Text = "Use a script to select events"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(304, 242)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "seconds"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(232, 224)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Minimum time between triggers:"
        '
        'minimumInterval
        '
        Me.minimumInterval.Enabled = True
        Me.minimumInterval.Location = New System.Drawing.Point(235, 240)
        Me.minimumInterval.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.minimumInterval.Name = "minimumInterval"
        Me.minimumInterval.Size = New System.Drawing.Size(63, 20)
        Me.minimumInterval.TabIndex = 19
        '
        'dlgWMITrigger
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(410, 392)
        Me.Controls.Add(Me.minimumInterval)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.triggerEnabled)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.triggerName)
        Me.Controls.Add(Me.query)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.wmiNamespace)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgWMITrigger"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "WMI Event Trigger Properties"
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
