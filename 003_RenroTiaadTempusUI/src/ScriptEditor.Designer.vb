<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScriptEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim Document1 As ActiproSoftware.SyntaxEditor.Document = New ActiproSoftware.SyntaxEditor.Document
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.assemblyList = New System.Windows.Forms.ListBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.btnAddAssembly = New System.Windows.Forms.Button
        Me.btnRemoveAssembly = New System.Windows.Forms.Button
        Me.scriptLibraryReferences = New System.Windows.Forms.GroupBox
        Me.referencedModules = New System.Windows.Forms.CheckedListBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.scriptLanguage = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.SyntaxEditor1 = New ActiproSoftware.SyntaxEditor.SyntaxEditor
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnRevertToTemplate = New System.Windows.Forms.ToolStripButton
        Me.btnOpenFile = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSearch = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btnUndo = New System.Windows.Forms.ToolStripButton
        Me.btnRedo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnOutdent = New System.Windows.Forms.ToolStripButton
        Me.btnIndent = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnCommentSelection = New System.Windows.Forms.ToolStripButton
        Me.btnUncomment = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnToggleBookmark = New System.Windows.Forms.ToolStripButton
        Me.btnPreviousBookmark = New System.Windows.Forms.ToolStripButton
        Me.btnNextBookmark = New System.Windows.Forms.ToolStripButton
        Me.btnClearBookmarks = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btnMemberList = New System.Windows.Forms.ToolStripButton
        Me.btnParameterInfo = New System.Windows.Forms.ToolStripButton
        Me.btnQuickInfo = New System.Windows.Forms.ToolStripButton
        Me.btnWordCompletion = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.statusLine = New System.Windows.Forms.ToolStripStatusLabel
        Me.statusColumn = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdFileLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmdCut = New System.Windows.Forms.ToolStripMenuItem
        Me.cmdCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.AdvancedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OutdentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.TabifySelectedLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UntabifySelectedLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.CommentSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UncommentSelectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FindReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.IncrementalSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReverseIncrementalSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.GoToLineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.scriptLibraryReferences.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SplitContainer1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.MinimumSize = New System.Drawing.Size(629, 142)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(661, 142)
        Me.Panel1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 30)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.scriptLibraryReferences)
        Me.SplitContainer1.Size = New System.Drawing.Size(661, 112)
        Me.SplitContainer1.SplitterDistance = 410
        Me.SplitContainer1.TabIndex = 16
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.assemblyList)
        Me.GroupBox1.Controls.Add(Me.Panel5)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(410, 112)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Referenced Assemblies"
        '
        'assemblyList
        '
        Me.assemblyList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.assemblyList.FormattingEnabled = True
        Me.assemblyList.Location = New System.Drawing.Point(3, 16)
        Me.assemblyList.Name = "assemblyList"
        Me.assemblyList.Size = New System.Drawing.Size(322, 82)
        Me.assemblyList.TabIndex = 9
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.btnAddAssembly)
        Me.Panel5.Controls.Add(Me.btnRemoveAssembly)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(325, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(82, 93)
        Me.Panel5.TabIndex = 1
        '
        'btnAddAssembly
        '
        Me.btnAddAssembly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddAssembly.Location = New System.Drawing.Point(4, 0)
        Me.btnAddAssembly.Name = "btnAddAssembly"
        Me.btnAddAssembly.Size = New System.Drawing.Size(75, 23)
        Me.btnAddAssembly.TabIndex = 11
        Me.btnAddAssembly.Text = "Add"
        Me.btnAddAssembly.UseVisualStyleBackColor = True
        '
        'btnRemoveAssembly
        '
        Me.btnRemoveAssembly.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAssembly.Enabled = False
        Me.btnRemoveAssembly.Location = New System.Drawing.Point(4, 29)
        Me.btnRemoveAssembly.Name = "btnRemoveAssembly"
        Me.btnRemoveAssembly.Size = New System.Drawing.Size(75, 23)
        Me.btnRemoveAssembly.TabIndex = 12
        Me.btnRemoveAssembly.Text = "Remove"
        Me.btnRemoveAssembly.UseVisualStyleBackColor = True
        '
        'scriptLibraryReferences
        '
        Me.scriptLibraryReferences.Controls.Add(Me.referencedModules)
        Me.scriptLibraryReferences.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scriptLibraryReferences.Location = New System.Drawing.Point(0, 0)
        Me.scriptLibraryReferences.Name = "scriptLibraryReferences"
        Me.scriptLibraryReferences.Size = New System.Drawing.Size(247, 112)
        Me.scriptLibraryReferences.TabIndex = 0
        Me.scriptLibraryReferences.TabStop = False
        Me.scriptLibraryReferences.Text = "Included Script Libraries"
        '
        'referencedModules
        '
        Me.referencedModules.CheckOnClick = True
        Me.referencedModules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.referencedModules.Location = New System.Drawing.Point(3, 16)
        Me.referencedModules.Name = "referencedModules"
        Me.referencedModules.Size = New System.Drawing.Size(241, 79)
        Me.referencedModules.Sorted = True
        Me.referencedModules.TabIndex = 14
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.scriptLanguage)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(661, 30)
        Me.Panel3.TabIndex = 15
        '
        'scriptLanguage
        '
        Me.scriptLanguage.Location = New System.Drawing.Point(79, 3)
        Me.scriptLanguage.Name = "scriptLanguage"
        Me.scriptLanguage.Size = New System.Drawing.Size(128, 21)
        Me.scriptLanguage.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Language:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SyntaxEditor1)
        Me.Panel2.Controls.Add(Me.ToolStrip1)
        Me.Panel2.Controls.Add(Me.StatusStrip1)
        Me.Panel2.Controls.Add(Me.MenuStrip1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 142)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(661, 312)
        Me.Panel2.TabIndex = 1
        '
        'SyntaxEditor1
        '
        Me.SyntaxEditor1.BracketHighlightingVisible = True
        Me.SyntaxEditor1.CurrentLineHighlightingVisible = True
        Me.SyntaxEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SyntaxEditor1.Document = Document1
        Me.SyntaxEditor1.LineNumberMarginVisible = True
        Me.SyntaxEditor1.Location = New System.Drawing.Point(0, 49)
        Me.SyntaxEditor1.Name = "SyntaxEditor1"
        Me.SyntaxEditor1.Size = New System.Drawing.Size(661, 241)
        Me.SyntaxEditor1.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRevertToTemplate, Me.btnOpenFile, Me.ToolStripSeparator5, Me.btnSearch, Me.ToolStripSeparator6, Me.btnUndo, Me.btnRedo, Me.ToolStripSeparator1, Me.btnOutdent, Me.btnIndent, Me.ToolStripSeparator2, Me.btnCommentSelection, Me.btnUncomment, Me.ToolStripSeparator3, Me.btnToggleBookmark, Me.btnPreviousBookmark, Me.btnNextBookmark, Me.btnClearBookmarks, Me.ToolStripSeparator4, Me.btnMemberList, Me.btnParameterInfo, Me.btnQuickInfo, Me.btnWordCompletion})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(661, 25)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnRevertToTemplate
        '
        Me.btnRevertToTemplate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRevertToTemplate.Image = My.Resources.Resources.newdocument
        Me.btnRevertToTemplate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRevertToTemplate.Name = "btnRevertToTemplate"
        Me.btnRevertToTemplate.Size = New System.Drawing.Size(23, 22)
        Me.btnRevertToTemplate.Text = "Revert to Template"
        '
        'btnOpenFile
        '
        Me.btnOpenFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenFile.Image = My.Resources.Resources.openfile
        Me.btnOpenFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(23, 22)
        Me.btnOpenFile.Text = "Insert File"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnSearch
        '
        Me.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearch.Image = My.Resources.Resources.search
        Me.btnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(23, 22)
        Me.btnSearch.Text = "Find/Replace"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = My.Resources.Resources.undo
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 22)
        Me.btnUndo.Text = "Undo"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Image = My.Resources.Resources.redo
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 22)
        Me.btnRedo.Text = "Redo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnOutdent
        '
        Me.btnOutdent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOutdent.Image = My.Resources.Resources.outdent
        Me.btnOutdent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOutdent.Name = "btnOutdent"
        Me.btnOutdent.Size = New System.Drawing.Size(23, 22)
        Me.btnOutdent.Text = "Outdent"
        '
        'btnIndent
        '
        Me.btnIndent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIndent.Image = My.Resources.Resources.indent
        Me.btnIndent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIndent.Name = "btnIndent"
        Me.btnIndent.Size = New System.Drawing.Size(23, 22)
        Me.btnIndent.Text = "Indent"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnCommentSelection
        '
        Me.btnCommentSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCommentSelection.Image = My.Resources.Resources.comment
        Me.btnCommentSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCommentSelection.Name = "btnCommentSelection"
        Me.btnCommentSelection.Size = New System.Drawing.Size(23, 22)
        Me.btnCommentSelection.Text = "Comment Selection"
        '
        'btnUncomment
        '
        Me.btnUncomment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUncomment.Image = My.Resources.Resources.uncomment
        Me.btnUncomment.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUncomment.Name = "btnUncomment"
        Me.btnUncomment.Size = New System.Drawing.Size(23, 22)
        Me.btnUncomment.Text = "Uncomment Selection"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnToggleBookmark
        '
        Me.btnToggleBookmark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToggleBookmark.Image = My.Resources.Resources.bookmark_toggle
        Me.btnToggleBookmark.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToggleBookmark.Name = "btnToggleBookmark"
        Me.btnToggleBookmark.Size = New System.Drawing.Size(23, 22)
        Me.btnToggleBookmark.Text = "Toggle Bookmark"
        '
        'btnPreviousBookmark
        '
        Me.btnPreviousBookmark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPreviousBookmark.Image = My.Resources.Resources.bookmark_prev
        Me.btnPreviousBookmark.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPreviousBookmark.Name = "btnPreviousBookmark"
        Me.btnPreviousBookmark.Size = New System.Drawing.Size(23, 22)
        Me.btnPreviousBookmark.Text = "Previous Bookmark"
        '
        'btnNextBookmark
        '
        Me.btnNextBookmark.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNextBookmark.Image = My.Resources.Resources.bookmark_next
        Me.btnNextBookmark.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNextBookmark.Name = "btnNextBookmark"
        Me.btnNextBookmark.Size = New System.Drawing.Size(23, 22)
        Me.btnNextBookmark.Text = "Next Bookmark"
        '
        'btnClearBookmarks
        '
        Me.btnClearBookmarks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClearBookmarks.Image = My.Resources.Resources.bookmarks_clear
        Me.btnClearBookmarks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearBookmarks.Name = "btnClearBookmarks"
        Me.btnClearBookmarks.Size = New System.Drawing.Size(23, 22)
        Me.btnClearBookmarks.Text = "Clear Bookmarks"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnMemberList
        '
        Me.btnMemberList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnMemberList.Image = My.Resources.Resources.memberlist
        Me.btnMemberList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMemberList.Name = "btnMemberList"
        Me.btnMemberList.Size = New System.Drawing.Size(23, 22)
        Me.btnMemberList.Text = "Display an object member list"
        Me.btnMemberList.ToolTipText = "Display an Object Member List"
        '
        'btnParameterInfo
        '
        Me.btnParameterInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnParameterInfo.Image = My.Resources.Resources.parameters
        Me.btnParameterInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnParameterInfo.Name = "btnParameterInfo"
        Me.btnParameterInfo.Size = New System.Drawing.Size(23, 22)
        Me.btnParameterInfo.Text = "Display Parameter Information"
        '
        'btnQuickInfo
        '
        Me.btnQuickInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnQuickInfo.Image = My.Resources.Resources.quickinfo
        Me.btnQuickInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnQuickInfo.Name = "btnQuickInfo"
        Me.btnQuickInfo.Size = New System.Drawing.Size(23, 22)
        Me.btnQuickInfo.Text = "Display Quick Info"
        '
        'btnWordCompletion
        '
        Me.btnWordCompletion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnWordCompletion.Image = My.Resources.Resources.wordcompletion
        Me.btnWordCompletion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWordCompletion.Name = "btnWordCompletion"
        Me.btnWordCompletion.Size = New System.Drawing.Size(23, 22)
        Me.btnWordCompletion.Text = "Word Completion"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.statusLine, Me.statusColumn})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 290)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(661, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'statusLine
        '
        Me.statusLine.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusLine.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.statusLine.Name = "statusLine"
        Me.statusLine.Size = New System.Drawing.Size(25, 17)
        Me.statusLine.Text = "Ln "
        '
        'statusColumn
        '
        Me.statusColumn.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.statusColumn.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.statusColumn.Name = "statusColumn"
        Me.statusColumn.Size = New System.Drawing.Size(26, 17)
        Me.statusColumn.Text = "Col"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.SearchToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(661, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7, Me.cmdFileLoad})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(178, 22)
        Me.ToolStripMenuItem7.Text = "&Revert to Template"
        '
        'cmdFileLoad
        '
        Me.cmdFileLoad.Name = "cmdFileLoad"
        Me.cmdFileLoad.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.cmdFileLoad.Size = New System.Drawing.Size(178, 22)
        Me.cmdFileLoad.Text = "&Insert"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdUndo, Me.cmdRedo, Me.ToolStripMenuItem1, Me.cmdCut, Me.cmdCopy, Me.PasteToolStripMenuItem, Me.ToolStripMenuItem2, Me.AdvancedToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'cmdUndo
        '
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.cmdUndo.Size = New System.Drawing.Size(150, 22)
        Me.cmdUndo.Text = "&Undo"
        '
        'cmdRedo
        '
        Me.cmdRedo.Name = "cmdRedo"
        Me.cmdRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.cmdRedo.Size = New System.Drawing.Size(150, 22)
        Me.cmdRedo.Text = "&Redo"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(147, 6)
        '
        'cmdCut
        '
        Me.cmdCut.Name = "cmdCut"
        Me.cmdCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.cmdCut.Size = New System.Drawing.Size(150, 22)
        Me.cmdCut.Text = "Cu&t"
        '
        'cmdCopy
        '
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmdCopy.Size = New System.Drawing.Size(150, 22)
        Me.cmdCopy.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(147, 6)
        '
        'AdvancedToolStripMenuItem
        '
        Me.AdvancedToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.IndentToolStripMenuItem, Me.OutdentToolStripMenuItem, Me.ToolStripMenuItem3, Me.TabifySelectedLinesToolStripMenuItem, Me.UntabifySelectedLinesToolStripMenuItem, Me.ToolStripMenuItem4, Me.CommentSelectionToolStripMenuItem, Me.UncommentSelectionToolStripMenuItem})
        Me.AdvancedToolStripMenuItem.Name = "AdvancedToolStripMenuItem"
        Me.AdvancedToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.AdvancedToolStripMenuItem.Text = "Advanced"
        '
        'IndentToolStripMenuItem
        '
        Me.IndentToolStripMenuItem.Name = "IndentToolStripMenuItem"
        Me.IndentToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.IndentToolStripMenuItem.Text = "&Indent"
        '
        'OutdentToolStripMenuItem
        '
        Me.OutdentToolStripMenuItem.Name = "OutdentToolStripMenuItem"
        Me.OutdentToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.OutdentToolStripMenuItem.Text = "&Outdent"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(194, 6)
        '
        'TabifySelectedLinesToolStripMenuItem
        '
        Me.TabifySelectedLinesToolStripMenuItem.Name = "TabifySelectedLinesToolStripMenuItem"
        Me.TabifySelectedLinesToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.TabifySelectedLinesToolStripMenuItem.Text = "Tabify Selected Lines"
        '
        'UntabifySelectedLinesToolStripMenuItem
        '
        Me.UntabifySelectedLinesToolStripMenuItem.Name = "UntabifySelectedLinesToolStripMenuItem"
        Me.UntabifySelectedLinesToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.UntabifySelectedLinesToolStripMenuItem.Text = "Untabify Selected Lines"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(194, 6)
        '
        'CommentSelectionToolStripMenuItem
        '
        Me.CommentSelectionToolStripMenuItem.Name = "CommentSelectionToolStripMenuItem"
        Me.CommentSelectionToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.CommentSelectionToolStripMenuItem.Text = "Comment Selection"
        '
        'UncommentSelectionToolStripMenuItem
        '
        Me.UncommentSelectionToolStripMenuItem.Name = "UncommentSelectionToolStripMenuItem"
        Me.UncommentSelectionToolStripMenuItem.Size = New System.Drawing.Size(197, 22)
        Me.UncommentSelectionToolStripMenuItem.Text = "Uncomment Selection"
        '
        'SearchToolStripMenuItem
        '
        Me.SearchToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindReplaceToolStripMenuItem, Me.ToolStripMenuItem5, Me.IncrementalSearchToolStripMenuItem, Me.ReverseIncrementalSearchToolStripMenuItem, Me.ToolStripMenuItem6, Me.GoToLineToolStripMenuItem})
        Me.SearchToolStripMenuItem.Name = "SearchToolStripMenuItem"
        Me.SearchToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.SearchToolStripMenuItem.Size = New System.Drawing.Size(52, 20)
        Me.SearchToolStripMenuItem.Text = "&Search"
        '
        'FindReplaceToolStripMenuItem
        '
        Me.FindReplaceToolStripMenuItem.Name = "FindReplaceToolStripMenuItem"
        Me.FindReplaceToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.FindReplaceToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.FindReplaceToolStripMenuItem.Text = "&Find/Replace..."
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(218, 6)
        '
        'IncrementalSearchToolStripMenuItem
        '
        Me.IncrementalSearchToolStripMenuItem.Name = "IncrementalSearchToolStripMenuItem"
        Me.IncrementalSearchToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.IncrementalSearchToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.IncrementalSearchToolStripMenuItem.Text = "Incremental Search"
        '
        'ReverseIncrementalSearchToolStripMenuItem
        '
        Me.ReverseIncrementalSearchToolStripMenuItem.Name = "ReverseIncrementalSearchToolStripMenuItem"
        Me.ReverseIncrementalSearchToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.ReverseIncrementalSearchToolStripMenuItem.Text = "Reverse Incremental Search"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(218, 6)
        '
        'GoToLineToolStripMenuItem
        '
        Me.GoToLineToolStripMenuItem.Name = "GoToLineToolStripMenuItem"
        Me.GoToLineToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.GoToLineToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.GoToLineToolStripMenuItem.Text = "&Go to line..."
        '
        'ScriptEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ScriptEditor"
        Me.Size = New System.Drawing.Size(661, 454)
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.scriptLibraryReferences.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnRemoveAssembly As System.Windows.Forms.Button
    Friend WithEvents btnAddAssembly As System.Windows.Forms.Button
    Friend WithEvents assemblyList As System.Windows.Forms.ListBox
    Friend WithEvents scriptLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents SyntaxEditor1 As ActiproSoftware.SyntaxEditor.SyntaxEditor
    Friend WithEvents referencedModules As System.Windows.Forms.CheckedListBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents statusLine As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents statusColumn As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOutdent As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnIndent As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCommentSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUncomment As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnToggleBookmark As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPreviousBookmark As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNextBookmark As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClearBookmarks As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnMemberList As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnParameterInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnQuickInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnWordCompletion As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpenFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdFileLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AdvancedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutdentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TabifySelectedLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UntabifySelectedLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CommentSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UncommentSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IncrementalSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReverseIncrementalSearchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GoToLineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRevertToTemplate As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents scriptLibraryReferences As System.Windows.Forms.GroupBox

End Class
