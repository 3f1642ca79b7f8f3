<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimpleUI
   Inherits System.Windows.Forms.Form

   'Form overrides dispose to clean up the component list.
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      MyBase.Dispose(disposing)
   End Sub
   Friend WithEvents outputWindow As System.Windows.Forms.TextBox
   Friend WithEvents Label1 As System.Windows.Forms.Label

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
      Me.outputWindow = New System.Windows.Forms.TextBox
      Me.Label1 = New System.Windows.Forms.Label
      Me.btnClose = New System.Windows.Forms.Button
      Me.SuspendLayout()
      '
      'outputWindow
      '
      Me.outputWindow.AcceptsReturn = True
      Me.outputWindow.AcceptsTab = True
      Me.outputWindow.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.outputWindow.Location = New System.Drawing.Point(8, 40)
      Me.outputWindow.Multiline = True
      Me.outputWindow.Name = "outputWindow"
      Me.outputWindow.ReadOnly = True
      Me.outputWindow.ScrollBars = System.Windows.Forms.ScrollBars.Both
      Me.outputWindow.Size = New System.Drawing.Size(488, 200)
      Me.outputWindow.TabIndex = 1
      Me.outputWindow.WordWrap = False
      '
      'Label1
      '
      Me.Label1.Location = New System.Drawing.Point(8, 8)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(344, 23)
      Me.Label1.TabIndex = 2
      Me.Label1.Text = "Converting adTempus to use SQL Server. Please wait."
      '
      'btnClose
      '
      Me.btnClose.Enabled = False
      Me.btnClose.Location = New System.Drawing.Point(432, 256)
      Me.btnClose.Name = "btnClose"
      Me.btnClose.Size = New System.Drawing.Size(64, 24)
      Me.btnClose.TabIndex = 3
      Me.btnClose.Text = "Close"
      '
      'SimpleUI
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(506, 288)
      Me.ControlBox = False
      Me.Controls.Add(Me.btnClose)
      Me.Controls.Add(Me.Label1)
      Me.Controls.Add(Me.outputWindow)
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "SimpleUI"
      Me.Text = "adTempus Database Configuration"
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents btnClose As System.Windows.Forms.Button

End Class
