Option Strict On
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Alerts
	Inherits ConsolePanel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(disposing)
		End Try
	End Sub
	Private components As System.ComponentModel.IContainer

	'REQUIRED BY THE WINDOWS FORM DESIGNER
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Alerts))
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.cbIncludeInformational = New System.Windows.Forms.CheckBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.Ack = New System.Windows.Forms.Button
		Me.ConsoleJobEventlog1 = New RenroTia.adTempus.UI.MessageLogList
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Panel1
		'
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel1.Controls.Add(Me.cbIncludeInformational)
		Me.Panel1.Controls.Add(Me.Label1)
		Me.Panel1.Controls.Add(Me.Ack)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(680, 163)
		Me.Panel1.TabIndex = 0
		'
		'cbIncludeInformational
		'
		Me.cbIncludeInformational.AutoSize = True
		Me.cbIncludeInformational.Location = New System.Drawing.Point(6, 106)
		Me.cbIncludeInformational.Name = "cbIncludeInformational"
		Me.cbIncludeInformational.Size = New System.Drawing.Size(151, 17)
		Me.cbIncludeInformational.TabIndex = 9
		Me.cbIncludeInformational.Text = "Include informational alerts"
		Me.cbIncludeInformational.UseVisualStyleBackColor = True
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(3, 9)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(670, 83)
		Me.Label1.TabIndex = 8
		Me.Label1.Text = resources.GetString("Label1.Text")
		'
		'Ack
		'
		Me.Ack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Ack.Location = New System.Drawing.Point(3, 131)
		Me.Ack.Name = "Ack"
		Me.Ack.Size = New System.Drawing.Size(103, 24)
		Me.Ack.TabIndex = 7
		Me.Ack.Text = "Acknowledge All"
		'
		'ConsoleJobEventlog1
		'
		Me.ConsoleJobEventlog1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ConsoleJobEventlog1.Location = New System.Drawing.Point(0, 163)
		Me.ConsoleJobEventlog1.Name = "ConsoleJobEventlog1"
		Me.ConsoleJobEventlog1.ShowQueryButton = False
		Me.ConsoleJobEventlog1.Size = New System.Drawing.Size(680, 167)
		Me.ConsoleJobEventlog1.TabIndex = 1
		'
		'Alerts
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.ConsoleJobEventlog1)
		Me.Controls.Add(Me.Panel1)
		Me.Name = "Alerts"
		Me.Size = New System.Drawing.Size(680, 330)
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents ConsoleJobEventlog1 As RenroTia.adTempus.UI.MessageLogList
	Friend WithEvents Ack As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cbIncludeInformational As System.Windows.Forms.CheckBox
End Class
