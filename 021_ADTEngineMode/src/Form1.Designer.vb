Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents modeStandalone As System.Windows.Forms.RadioButton
    Friend WithEvents modeMaster As System.Windows.Forms.RadioButton
    Friend WithEvents modeAgent As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents resetMaster As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents currentMaster As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.modeAgent = New System.Windows.Forms.RadioButton
        Me.modeMaster = New System.Windows.Forms.RadioButton
        Me.modeStandalone = New System.Windows.Forms.RadioButton
        Me.resetMaster = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.currentMaster = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(352, 368)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 16
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(280, 368)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 15
        Me.btnOK.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.currentMaster, Me.Label5, Me.Label4, Me.resetMaster, Me.Label3, Me.Label2, Me.Label1, Me.modeAgent, Me.modeMaster, Me.modeStandalone})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 336)
        Me.GroupBox1.TabIndex = 17
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Engine Mode"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(376, 40)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "This can run jobs on behalf of another server where adTempus us running in Master " & _
        "mode."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(368, 32)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "This server can run jobs on other servers where adTempus is running in Agent mode." & _
        ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 40)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "This server does not control jobs on any other server, and is not controlled by an" & _
        "y other server."
        '
        'modeAgent
        '
        Me.modeAgent.Location = New System.Drawing.Point(8, 152)
        Me.modeAgent.Name = "modeAgent"
        Me.modeAgent.Size = New System.Drawing.Size(160, 16)
        Me.modeAgent.TabIndex = 2
        Me.modeAgent.Text = "Agent"
        '
        'modeMaster
        '
        Me.modeMaster.Location = New System.Drawing.Point(8, 88)
        Me.modeMaster.Name = "modeMaster"
        Me.modeMaster.Size = New System.Drawing.Size(160, 16)
        Me.modeMaster.TabIndex = 1
        Me.modeMaster.Text = "Master"
        '
        'modeStandalone
        '
        Me.modeStandalone.Checked = True
        Me.modeStandalone.Location = New System.Drawing.Point(8, 24)
        Me.modeStandalone.Name = "modeStandalone"
        Me.modeStandalone.Size = New System.Drawing.Size(160, 16)
        Me.modeStandalone.TabIndex = 0
        Me.modeStandalone.TabStop = True
        Me.modeStandalone.Text = "Standalone"
        '
        'resetMaster
        '
        Me.resetMaster.Enabled = False
        Me.resetMaster.Location = New System.Drawing.Point(24, 248)
        Me.resetMaster.Name = "resetMaster"
        Me.resetMaster.Size = New System.Drawing.Size(120, 16)
        Me.resetMaster.TabIndex = 6
        Me.resetMaster.Text = "Reset Master"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 272)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(376, 40)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Check this box to clear the Agent's association with its Master so that a new Mast" & _
        "er can take control of the Agent. An Agent may belong to only one Master."
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 224)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(88, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Current Master:"
        '
        'currentMaster
        '
        Me.currentMaster.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.currentMaster.Enabled = False
        Me.currentMaster.Location = New System.Drawing.Point(120, 226)
        Me.currentMaster.Name = "currentMaster"
        Me.currentMaster.ReadOnly = True
        Me.currentMaster.Size = New System.Drawing.Size(256, 13)
        Me.currentMaster.TabIndex = 9
        Me.currentMaster.Text = ""
        '
        'Form1
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(426, 400)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.btnCancel, Me.btnOK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "adTempus Engine Mode"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
