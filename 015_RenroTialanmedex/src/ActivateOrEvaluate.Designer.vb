Partial Class ActivateOrEvaluate
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnActivateSoftware As System.Windows.Forms.LinkLabel
    Friend WithEvents btnEvaluate As System.Windows.Forms.LinkLabel
    Friend WithEvents btnTempLicense As System.Windows.Forms.LinkLabel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActivateOrEvaluate))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.btnTempLicense = New System.Windows.Forms.LinkLabel
        Me.btnEvaluate = New System.Windows.Forms.LinkLabel
        Me.btnActivateSoftware = New System.Windows.Forms.LinkLabel
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.btnTempLicense)
        Me.Panel1.Controls.Add(Me.btnEvaluate)
        Me.Panel1.Controls.Add(Me.btnActivateSoftware)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 352)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(530, 56)
        Me.Panel1.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Location = New System.Drawing.Point(0, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(528, 1)
        Me.Panel2.TabIndex = 3
        '
        'btnTempLicense
        '
        Me.btnTempLicense.Location = New System.Drawing.Point(189, 24)
        Me.btnTempLicense.Name = "btnTempLicense"
        Me.btnTempLicense.Size = New System.Drawing.Size(152, 23)
        Me.btnTempLicense.TabIndex = 2
        Me.btnTempLicense.TabStop = True
        Me.btnTempLicense.Text = "Request Evaluation License"
        Me.btnTempLicense.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnEvaluate
        '
        Me.btnEvaluate.Location = New System.Drawing.Point(376, 24)
        Me.btnEvaluate.Name = "btnEvaluate"
        Me.btnEvaluate.Size = New System.Drawing.Size(136, 23)
        Me.btnEvaluate.TabIndex = 1
        Me.btnEvaluate.TabStop = True
        Me.btnEvaluate.Text = "Continue with Evaluation"
        Me.btnEvaluate.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnActivateSoftware
        '
        Me.btnActivateSoftware.Location = New System.Drawing.Point(8, 24)
        Me.btnActivateSoftware.Name = "btnActivateSoftware"
        Me.btnActivateSoftware.Size = New System.Drawing.Size(100, 23)
        Me.btnActivateSoftware.TabIndex = 0
        Me.btnActivateSoftware.TabStop = True
        Me.btnActivateSoftware.Text = "Activate Software"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(530, 352)
        Me.WebBrowser1.TabIndex = 7
        '
        'ActivateOrEvaluate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(530, 408)
        Me.ControlBox = False
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ActivateOrEvaluate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "No License Found"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
