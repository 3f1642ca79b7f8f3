Option Compare Text

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FailedJobPanel
    Inherits ConsolePanel

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ConsoleJobHistory1 As RenroTia.adTempus.UI.JobHistoryList
    Friend WithEvents Ack As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FailedJobPanel))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Ack = New System.Windows.Forms.Button()
        Me.ConsoleJobHistory1 = New RenroTia.adTempus.UI.JobHistoryList()
        Me.cbShowWarnings = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cbShowWarnings)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Ack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(716, 178)
        Me.Panel1.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(709, 78)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Ack
        '
        Me.Ack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Ack.Location = New System.Drawing.Point(11, 139)
        Me.Ack.Name = "Ack"
        Me.Ack.Size = New System.Drawing.Size(103, 24)
        Me.Ack.TabIndex = 6
        Me.Ack.Text = "Acknowledge All"
        '
        'ConsoleJobHistory1
        '
        Me.ConsoleJobHistory1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConsoleJobHistory1.Location = New System.Drawing.Point(0, 178)
        Me.ConsoleJobHistory1.Name = "ConsoleJobHistory1"
        Me.ConsoleJobHistory1.ShowQueryButton = True
        Me.ConsoleJobHistory1.ShowResultPanel = True
        Me.ConsoleJobHistory1.Size = New System.Drawing.Size(716, 282)
        Me.ConsoleJobHistory1.TabIndex = 7
        '
        'cbShowWarnings
        '
        Me.cbShowWarnings.AutoSize = True
        Me.cbShowWarnings.Location = New System.Drawing.Point(11, 102)
        Me.cbShowWarnings.Name = "cbShowWarnings"
        Me.cbShowWarnings.Size = New System.Drawing.Size(262, 17)
        Me.cbShowWarnings.TabIndex = 8
        Me.cbShowWarnings.Text = "Also show instances that completed with warnings"
        Me.cbShowWarnings.UseVisualStyleBackColor = True
        '
        'FailedJobPanel
        '
        Me.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Controls.Add(Me.ConsoleJobHistory1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FailedJobPanel"
        Me.Size = New System.Drawing.Size(716, 460)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Private ServerNode As ServerNode
    Friend WithEvents cbShowWarnings As System.Windows.Forms.CheckBox

End Class
