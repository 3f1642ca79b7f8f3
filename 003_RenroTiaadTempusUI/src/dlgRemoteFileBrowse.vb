' Lets the user pick a file or a folder on the scheduler's machine by browsing XML listings
' returned from context.Scheduler.FileBrowse. On load it fetches the drive list and turns each
' drive element into a DirectoryNode. A node whose element is marked processed="false" gets a
' placeholder child and fetches its folders and files only when first expanded. Selecting a tree
' node either records the folder path (Folder mode) or fills the list view with that folder's
' files that pass the chosen wildcard filter (File mode). BrowseMode, Filter and FilterIndex are
' read only during Load, so callers set them before showing the dialog, then read the result
' through FileName.
Option Compare Text

Imports RenroTia.adTempus.ClientTypes
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports RenroTia.ErrorHandling

Public Class dlgRemoteFileBrowse
    Private drives As New List(Of TreeNode)
    ''' <summary>
    ''' Set by the constructor and used for every FileBrowse call, including the lazy fetches made
    ''' by DirectoryNode.FetchChildren.
    ''' </summary>
    Private context As ClientContext
    ''' <summary>
    ''' Alternating descriptions and patterns separated by pipes, e.g. "Text files|*.txt|All
    ''' files|*.*", parsed by LoadFilters.
    ''' </summary>
    Private filterString As String = ""
    ''' <summary>
    ''' Anchored regular expressions built by PrepareFilter; MatchesFilter accepts a name if any one
    ''' of them matches.
    ''' </summary>
    Private filters As New List(Of String)
    ''' <summary>
    ''' One-based position of the initial filter; the default 0 leaves the combo box without a
    ''' selection.
    ''' </summary>
    Private m_filterIndex As Integer = 0
    ''' <summary>
    ''' Result in both modes: a file's full path, or a folder path with a backslash appended to bare
    ''' drives.
    ''' </summary>
    Private m_selectedFile As String = ""

    Public Enum RemoteBrowseMode
        [File]
        [Folder]
    End Enum

    Private mode As RemoteBrowseMode = RemoteBrowseMode.File

    Public Sub New(ByVal aContext As ClientContext)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        context = aContext

    End Sub

    Public Property BrowseMode As RemoteBrowseMode
        Get
            Return mode
        End Get
        Set(ByVal value As RemoteBrowseMode)
            mode = value
        End Set
    End Property

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' List view row for one file element. It keeps its owning DirectoryNode so FullName can
    ''' rebuild the path, and compares by name so List.Sort orders files. Inside this dialog the
    ''' name hides System.IO.FileInfo.
    ''' </summary>
    Private Class FileInfo
        Inherits ListViewItem
        Implements IComparable
        Private m_filename As String
        Private m_directory As DirectoryNode

        Public Sub New(ByVal element As System.Xml.XmlElement, ByVal directory As DirectoryNode)
            m_filename = element.GetAttribute("name")
            MyBase.Text = m_filename
            m_directory = directory
        End Sub

        Public Shadows Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Return FileName.CompareTo(CType(obj, FileInfo).FileName)
        End Function

        Public Overrides Function ToString() As String
            Return FileName
        End Function

        Public ReadOnly Property FileName As String
            Get
                Return m_filename
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                ' For directory "C:\Temp" and file "a.txt" this gives "C:\Temp\a.txt".
                Return m_directory.FullName() & "\" & FileName
            End Get
        End Property

    End Class

    Private Sub dlgRemoteFileBrowse_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Folder mode removes the filter panel and collapses the file pane, so the tree fills
            ' the split container.
            If mode = RemoteBrowseMode.Folder Then
                Controls.Remove(fileFilterPanel)
                fileListView.Visible = False
                SplitContainer1.Panel2Collapsed = True
                SplitContainer1.Panel2MinSize = 0
                SplitContainer1.IsSplitterFixed = True
            End If
            ' Runs before the tree is filled, so a SelectedIndexChanged raised here only clears
            ' the list view, because no node is selected yet.
            LoadFilters()
            Dim reply As String = context.Scheduler.FileBrowse("", 3, 2, "")
            Dim doc As New XmlDocument
            ' Keeps the parser from fetching external DTDs or entities referenced by the reply.
            doc.XmlResolver = Nothing
            doc.LoadXml(reply)
            Dim nlist As New List(Of DirectoryNode)
            For Each node As XmlElement In doc.DocumentElement.SelectNodes("drive")
                nlist.Add(New DirectoryNode(node))
            Next
            ' Orders drives by name through DirectoryNode.CompareTo before they are added.
            nlist.Sort()
            For Each dnode As DirectoryNode In nlist
                TreeView1.Nodes.Add(dnode)
            Next

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub LoadFilters()
        ' Each match is one description|pattern pair: "Text files|*.txt|All|*.*" yields ("Text
        ' files", "*.txt") and ("All", "*.*"). The pattern is read back later from the item's
        ' value.
        Dim matches As MatchCollection = Regex.Matches(filterString, "([^\|]+)\|([^\|]+)")
        For Each str As Match In matches
            filterSelector.Items.Add(New ListData(str.Groups(2).Value, str.Groups(1).Value))
        Next
        ' FilterIndex is one-based: with two filters and FilterIndex 2, the second item (index 1)
        ' is selected. The default 0 sets -1, meaning no selection.
        If filterSelector.Items.Count >= m_filterIndex Then
            filterSelector.SelectedIndex = m_filterIndex - 1
        End If
    End Sub

    Private Sub TreeView1_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCollapse
        ' AfterCollapse and AfterExpand fire once IsExpanded has changed, so SetIcon sees the new
        ' state.
        If TypeOf (e.Node) Is DirectoryNode Then
            CType(e.Node, DirectoryNode).OnCollapse()
        End If
    End Sub

    Private Sub TreeView1_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        If TypeOf (e.Node) Is DirectoryNode Then
            CType(e.Node, DirectoryNode).OnExpand()
        End If
    End Sub

    ''' <summary>
    ''' Folder mode only records the path; File mode lists the node's files.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        If mode = RemoteBrowseMode.Folder Then
            SelectFolder()
        Else
            ShowFiles()
        End If
    End Sub

    ''' <summary>
    ''' Runs before the children are drawn, so the placeholder is replaced by real folders on first
    ''' expansion.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        If TypeOf (e.Node) Is DirectoryNode Then
            Dim node As DirectoryNode = CType(e.Node, DirectoryNode)
            If Not node.Processed Then
                node.FetchChildren(context)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tree node for one drive or folder. It holds its sorted files and builds its path from its
    ''' ancestors.
    ''' </summary>
    Private Class DirectoryNode
        Inherits TreeNode
        Implements IComparable

        Private fileName As String
        ''' <summary>
        ''' Stays True unless the element says processed="false", in which case the node's contents
        ''' are fetched on expansion.
        ''' </summary>
        Private isProcessed As Boolean = True
        Private m_files As New List(Of FileInfo)
        Private lastFileFilter As String = Nothing

        Public ReadOnly Property Processed As Boolean
            Get
                Return isProcessed
            End Get
        End Property

        Public Sub FetchChildren(ByVal context As ClientContext)
            If Me.isProcessed Then Return
            ' Removes the placeholder child added by the constructor.
            Nodes.Clear()

            Dim doc As New XmlDocument
            doc.XmlResolver = Nothing
            Dim reply As String = context.Scheduler.FileBrowse(Me.FullName(), 3, 1, "")
            doc.LoadXml(reply)
            LoadChildren(doc.DocumentElement)
            ' Set only after a successful load, so if the fetch or parse throws, the next
            ' expansion tries again.
            isProcessed = True
        End Sub

        Private Sub LoadChildren(ByVal root As XmlNode)
            LoadSubdirectories(root.SelectNodes("folder"))
            LoadFiles(root.SelectNodes("file"))
        End Sub

        Private Sub LoadFiles(ByVal nodes As XmlNodeList)
            For Each node As XmlElement In nodes
                m_files.Add(New FileInfo(node, Me))
            Next
            ' Sorted by FileInfo.CompareTo, i.e. by file name.
            m_files.Sort()
        End Sub

        Public ReadOnly Property Files As List(Of FileInfo)
            Get
                Return m_files
            End Get
        End Property

        Private Sub LoadSubdirectories(ByVal nodes As XmlNodeList)
            Dim list As New List(Of DirectoryNode)
            For Each node As XmlElement In nodes
                list.Add(New DirectoryNode(node))
            Next
            For Each e As DirectoryNode In list
                Me.Nodes.Add(e)
            Next
        End Sub

        Public Sub New(ByVal element As XmlElement)
            fileName = element.GetAttribute("name")
            ' Drive names such as "C:\" become "C:" so FullName does not double the separator.
            If fileName.EndsWith("\") Then
                fileName = fileName.Substring(0, fileName.Length - 1)
            End If
            Dim proc As String = element.GetAttribute("processed")
            ' A missing attribute does not equal "false", so the children are read from this
            ' element. Option Compare Text also makes "False" match.
            If proc IsNot Nothing AndAlso proc = "false" Then
                isProcessed = False
                ' The empty placeholder gives the node an expand arrow, so BeforeExpand fires and
                ' triggers FetchChildren.
                Me.Nodes.Add(New TreeNode)
            Else
                LoadChildren(element)
            End If
            Text = fileName
            SetIcon()
        End Sub

        Public Sub OnExpand()
            SetIcon()
        End Sub
        Public Sub OnCollapse()
            SetIcon()
        End Sub

        ''' <summary>
        ''' Image 0 is used when expanded and 1 otherwise, on both normal and selected images, so
        ''' selecting a node keeps its icon.
        ''' </summary>
        Private Sub SetIcon()
            If Me.IsExpanded Then
                Me.ImageIndex = 0
                Me.SelectedImageIndex = 0
            Else
                Me.ImageIndex = 1
                Me.SelectedImageIndex = 1
            End If
        End Sub

        ''' <summary>
        ''' Joins ancestor names with backslashes: "C:" &gt; "Windows" &gt; "System32" gives
        ''' "C:\Windows\System32". A root returns just its own name.
        ''' </summary>
        Public Function FullName() As String
            If Parent Is Nothing Then
                Return fileName
            ElseIf TypeOf (Parent) Is DirectoryNode Then
                Return (CType(Parent, DirectoryNode).FullName()) & "\" & fileName
            Else
                Return fileName
            End If
        End Function

        Public Shadows Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            Return fileName.CompareTo((DirectCast(obj, DirectoryNode)).fileName)
        End Function
    End Class

    ''' <summary>
    ''' One-based; values of 0 or less are ignored and the previous index stays.
    ''' </summary>
    Public Property FilterIndex As Integer
        Get
            Return m_filterIndex
        End Get
        Set(value As Integer)
            If value > 0 Then
                m_filterIndex = value
            End If
        End Set
    End Property

    Public Property Filter As String
        Get
            Return filterString
        End Get
        Set(value As String)
            filterString = value
        End Set
    End Property

    Private Sub filterSelector_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles filterSelector.SelectedIndexChanged
        ' The regex list must be rebuilt before ShowFiles filters with it.
        PrepareFilter()
        ShowFiles()
    End Sub

    ''' <summary>
    ''' When no filter is selected the regex list is empty, MatchesFilter rejects every name and the
    ''' list stays empty.
    ''' </summary>
    Private Sub ShowFiles()
        fileListView.Items.Clear()
        If (TypeOf (TreeView1.SelectedNode) Is DirectoryNode) Then
            Dim node As DirectoryNode = DirectCast(TreeView1.SelectedNode, DirectoryNode)
            For Each e As FileInfo In node.Files
                If MatchesFilter(e.FileName) Then
                    fileListView.Items.Add(e)
                End If
            Next
        End If
    End Sub

    Private Sub PrepareFilter()
        filters.Clear()
        If filterSelector.SelectedIndex < 0 Then Return
        ' Splits the pattern text on whitespace, semicolons and commas, so "*.txt; *.log" yields
        ' "*.txt" and "*.log".
        Dim matches As MatchCollection = Regex.Matches(CStr(DirectCast(filterSelector.SelectedItem, ListData).value), "[^\s;,]+")
        Dim f As String
        For Each m As Match In matches
            ' Wildcards become anchored regexes: "*.txt" becomes "^.+\.txt$", so "*" needs at
            ' least one character and "?" exactly one.
            f = "^" & m.Value.Replace(".", "\.").Replace("*", ".+").Replace("?", ".") & "$"
            filters.Add(f)
        Next
    End Sub

    Private Function MatchesFilter(candidateName As String) As Boolean
        For Each f As String In filters
            ' Matching ignores case, so "A.TXT" passes "*.txt".
            If Regex.IsMatch(candidateName, f, RegexOptions.IgnoreCase) Then Return True
        Next
        Return False
    End Function

    Private Sub fileListView_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles fileListView.SelectedIndexChanged
        ' OK is enabled only while a file is selected, and the selection is recorded at once.
        If fileListView.SelectedItems.Count = 0 Then
            OK_Button.Enabled = False
        Else
            SelectFile()
            OK_Button.Enabled = True
        End If
    End Sub

    Public ReadOnly Property FileName As String
        Get
            Return m_selectedFile
        End Get
    End Property

    Private Sub SelectFile()
        If fileListView.SelectedItems.Count = 0 Then Return
        m_selectedFile = DirectCast(fileListView.SelectedItems(0), FileInfo).FullName
    End Sub

    Public Property Title As String
        Get
            Return Me.Text
        End Get
        Set(value As String)
            Me.Text = value
        End Set
    End Property

    Private Sub SelectFolder()
        If (TreeView1.SelectedNode Is Nothing) Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
            m_selectedFile = DirectCast(TreeView1.SelectedNode, DirectoryNode).FullName()
            ' A drive root "C:" becomes "C:\".
            If m_selectedFile.EndsWith(":") Then m_selectedFile &= "\"
        End If
    End Sub

    Private Sub TreeView1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles TreeView1.DoubleClick
        ' Only Folder mode accepts on double-click; in File mode a double-click just works the
        ' tree as usual.
        If mode = RemoteBrowseMode.Folder Then
            SelectFolder()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub SplitContainer1_Resize(sender As System.Object, e As System.EventArgs) Handles SplitContainer1.Resize

    End Sub

    Private Sub fileListView_DoubleClick(sender As System.Object, e As System.EventArgs) Handles fileListView.DoubleClick
        SelectFile()
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ListView1_Resize(sender As System.Object, e As System.EventArgs) Handles fileListView.Resize
        ' Stretches a single column to the list's client width so file names are not cut off.
        If fileListView.Columns.Count = 1 Then
            fileListView.Columns(0).Width = fileListView.ClientSize.Width
        End If
    End Sub

End Class
