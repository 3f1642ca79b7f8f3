Namespace RenroTia.UpdateClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UpdateViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UpdateViewer))
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lnkShowHiddenMessages = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.downloadPanel = New System.Windows.Forms.Panel()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.selectedItemSize = New System.Windows.Forms.Label()
        Me.selectedItemCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnSettings = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.productSelector = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.messageList = New RenroTia.UpdateClient.MessageDataGridView()
        Me.Panel1.SuspendLayout()
        Me.downloadPanel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.messageList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.AllowWebBrowserDrop = False
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.IsWebBrowserContextMenuEnabled = False
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScriptErrorsSuppressed = True
        Me.WebBrowser1.Size = New System.Drawing.Size(538, 194)
        Me.WebBrowser1.TabIndex = 0
        Me.WebBrowser1.WebBrowserShortcutsEnabled = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Panel1.Controls.Add(Me.lnkShowHiddenMessages)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 452)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(774, 32)
        Me.Panel1.TabIndex = 1
        '
        'lnkShowHiddenMessages
        '
        Me.lnkShowHiddenMessages.AutoSize = True
        Me.lnkShowHiddenMessages.Location = New System.Drawing.Point(4, 7)
        Me.lnkShowHiddenMessages.Name = "lnkShowHiddenMessages"
        Me.lnkShowHiddenMessages.Size = New System.Drawing.Size(169, 13)
        Me.lnkShowHiddenMessages.TabIndex = 0
        Me.lnkShowHiddenMessages.TabStop = True
        Me.lnkShowHiddenMessages.Text = "Show previously-hidden messages"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(60, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 29)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Update Center"
        '
        'downloadPanel
        '
        Me.downloadPanel.Controls.Add(Me.btnDownload)
        Me.downloadPanel.Controls.Add(Me.btnInstall)
        Me.downloadPanel.Controls.Add(Me.selectedItemSize)
        Me.downloadPanel.Controls.Add(Me.selectedItemCount)
        Me.downloadPanel.Controls.Add(Me.Label3)
        Me.downloadPanel.Controls.Add(Me.Label2)
        Me.downloadPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.downloadPanel.Location = New System.Drawing.Point(0, 398)
        Me.downloadPanel.Name = "downloadPanel"
        Me.downloadPanel.Size = New System.Drawing.Size(774, 54)
        Me.downloadPanel.TabIndex = 3
        '
        'btnDownload
        '
        Me.btnDownload.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDownload.Location = New System.Drawing.Point(623, 9)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(139, 23)
        Me.btnDownload.TabIndex = 5
        Me.btnDownload.Text = "Download Only"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnInstall
        '
        Me.btnInstall.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInstall.Location = New System.Drawing.Point(472, 9)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(139, 23)
        Me.btnInstall.TabIndex = 4
        Me.btnInstall.Text = "Download and Install"
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'selectedItemSize
        '
        Me.selectedItemSize.AutoSize = True
        Me.selectedItemSize.Location = New System.Drawing.Point(206, 27)
        Me.selectedItemSize.Name = "selectedItemSize"
        Me.selectedItemSize.Size = New System.Drawing.Size(30, 13)
        Me.selectedItemSize.TabIndex = 3
        Me.selectedItemSize.Text = "0 KB"
        '
        'selectedItemCount
        '
        Me.selectedItemCount.AutoSize = True
        Me.selectedItemCount.Location = New System.Drawing.Point(206, 9)
        Me.selectedItemCount.Name = "selectedItemCount"
        Me.selectedItemCount.Size = New System.Drawing.Size(13, 13)
        Me.selectedItemCount.TabIndex = 2
        Me.selectedItemCount.Text = "0"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(4, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(161, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Download size of selected items:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(196, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Number of items selected for installation:"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Panel2.Controls.Add(Me.btnSettings)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(774, 76)
        Me.Panel2.TabIndex = 5
        '
        'btnSettings
        '
        Me.btnSettings.AutoSize = True
        Me.btnSettings.Location = New System.Drawing.Point(726, 13)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Size = New System.Drawing.Size(45, 13)
        Me.btnSettings.TabIndex = 6
        Me.btnSettings.TabStop = True
        Me.btnSettings.Text = "Settings"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(62, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(691, 36)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "The %1 keeps you informed of software updates and important product-related messag" & _
            "es."
        '
        'productSelector
        '
        Me.productSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.productSelector.FormattingEnabled = True
        Me.productSelector.Location = New System.Drawing.Point(7, 111)
        Me.productSelector.Name = "productSelector"
        Me.productSelector.Size = New System.Drawing.Size(211, 21)
        Me.productSelector.Sorted = True
        Me.productSelector.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(132, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Show updates for product:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(224, 76)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.messageList)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer1.Size = New System.Drawing.Size(538, 322)
        Me.SplitContainer1.SplitterDistance = 127
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 8
        '
        'messageList
        '
        Me.messageList.AllowUserToAddRows = False
        Me.messageList.AllowUserToDeleteRows = False
        Me.messageList.AllowUserToResizeColumns = False
        Me.messageList.AllowUserToResizeRows = False
        Me.messageList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.messageList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.messageList.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.messageList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.messageList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.messageList.GridColor = System.Drawing.SystemColors.Control
        Me.messageList.Location = New System.Drawing.Point(0, 0)
        Me.messageList.MultiSelect = False
        Me.messageList.Name = "messageList"
        Me.messageList.RowHeadersVisible = False
        Me.messageList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.messageList.Size = New System.Drawing.Size(538, 127)
        Me.messageList.TabIndex = 0
        '
        'UpdateViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(774, 484)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.productSelector)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.downloadPanel)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "UpdateViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update Center"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.downloadPanel.ResumeLayout(False)
        Me.downloadPanel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.messageList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lnkShowHiddenMessages As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents downloadPanel As System.Windows.Forms.Panel
    Friend WithEvents selectedItemSize As System.Windows.Forms.Label
    Friend WithEvents selectedItemCount As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents productSelector As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnSettings As System.Windows.Forms.LinkLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents messageList As RenroTia.UpdateClient.MessageDataGridView

End Class
End Namespace
