' Lets the user pick assemblies to reference. On load it gathers every .dll in the folders named
' under two registry keys and in the running framework's folder. It loads each one through
' reflection, drops duplicates, sorts them and fills assemblyList. Browse adds one more file,
' either by path only through dlgRemoteFileBrowse when the connection is to another computer, or
' by loading it locally. OK copies the list's selected items into SelectedAssemblies. AssemblyItem
' is a ListViewItem whose equality and sort order come from the assembly's full name, or from its
' path when no assembly was loaded.
Imports System.Windows.Forms
Imports System.Collections.Generic
Imports System.ComponentModel
Imports Microsoft.Win32

Public Class dlgAddAssemblyReference

    ''' <summary>
    ''' Filled only by OK_Button_Click, from the items selected in assemblyList at that moment.
    ''' </summary>
    Private selectedAssembyCollection As New List(Of AssemblyItem)
    ''' <summary>
    ''' May be Nothing; btnBrowse_Click then treats the computer as local.
    ''' </summary>
    Private connection As UIShared.ClientContext

    Sub New(ByVal context As UIShared.ClientContext)
        MyBase.New()
        Me.InitializeComponent()
        Me.connection = context
    End Sub

    ''' <summary>
    ''' Returns the field's own list, so callers read it after ShowDialog returns OK.
    ''' </summary>
    Public ReadOnly Property SelectedAssemblies() As List(Of dlgAddAssemblyReference.AssemblyItem)
        Get
            Return Me.selectedAssembyCollection
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' This includes items added by browsing, because btnBrowse_Click marks each new item
        ' Selected.
        For Each asItem As AssemblyItem In assemblyList.SelectedItems
            selectedAssembyCollection.Add(asItem)
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()

    End Sub

    ''' <summary>
    ''' Reads and writes the checkbox directly, so it can be set before the dialog is shown and read
    ''' after it closes.
    ''' </summary>
    Public Property ReferenceSpecificVersion() As Boolean
        Get
            Return Me.cbSpecificVersion.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.cbSpecificVersion.Checked = value
        End Set
    End Property

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        ' Remote only when a connection exists and reports that it is not the local computer.
        Dim remote As Boolean = False

        If Not Me.connection Is Nothing Then
            If Not Me.connection.IsLocalComputer Then
                remote = True
            End If
        End If

        If remote Then


            ' A file on another computer cannot be loaded into this process, so the item is built
            ' from its path alone; it gets no version or path columns and compares by path.
            Using fd As New dlgRemoteFileBrowse(Me.connection)

            fd.Filter = "Component Files (*.dll;*.tlb;*.olb;*.ocx;*.exe;*.manifest)|*.dll;*.tlb;*.olb;*.ocx;*.exe;*.manifest|All Files|*.*"
            fd.FilterIndex = 1
            fd.Title = "Select Component"

            If fd.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Return
            End If

            ' Any failure here is dropped without a message, unlike the local branch.
            Try
                Dim anItem As AssemblyItem
                anItem = New AssemblyItem(fd.FileName)
                Me.assemblyList.Items.Add(anItem)
                anItem.Selected = True
            Catch exp As Exception
            End Try
            End Using

        Else


            Dim opfd As New System.Windows.Forms.OpenFileDialog()

            opfd.Filter = "Component Files (*.dll;*.tlb;*.olb;*.ocx;*.exe;*.manifest)|*.dll;*.tlb;*.olb;*.ocx;*.exe;*.manifest|All Files|*.*"
            opfd.FilterIndex = 1
            opfd.Title = "Select Component"

            'Show the dialog and process the result if OK was clicked
            If opfd.ShowDialog(Me) <> Windows.Forms.DialogResult.OK Then
                Return
            End If

            Try
                Dim asmbly As System.Reflection.Assembly
                ' LoadFile loads the file into this process. Files that are not .NET assemblies,
                ' such as .tlb or .ocx, throw here and the error message is shown.
                asmbly = System.Reflection.Assembly.LoadFile(opfd.FileName)
                ' The item's text comes from the title attribute or the assembly name; version and
                ' path fill the other columns.
                Dim anItem As New AssemblyItem(asmbly, opfd.FileName)
                Me.assemblyList.Items.Add(anItem)
                anItem.Selected = True
            Catch exp As Exception
                MessageBox.Show(Me, exp.Message, "Select Component", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
    End Sub

    Private Sub dlgAddAssemblyReference_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Enumeration loads every candidate dll, which can take a while; Finally restores the
            ' cursor even after a failure.
            Cursor.Current = Cursors.WaitCursor

            Dim assemblyCollection As New List(Of AssemblyItem)
            ' Items reach the list only after enumeration finishes, so an exception escaping it,
            ' such as a missing framework folder, leaves the list empty with no message.
            EnumerateAssemblies(assemblyCollection)
            ' Sorting uses AssemblyItem.CompareTo, so entries are ordered by full assembly name,
            ' not by displayed title.
            assemblyCollection.Sort()

            For Each asItem As AssemblyItem In assemblyCollection
                Me.assemblyList.Items.Add(asItem)
            Next

        Catch exp As Exception
        Finally
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The version key and folder use the first three parts of the runtime version; for runtime
    ''' 2.0.50727.x that gives "v2.0.50727".
    ''' </summary>
    Private Sub EnumerateAssemblies(ByVal list As List(Of AssemblyItem))

        '------------------------------------------------------------------------
        '
        'Procedure:  EnumerateAssemblies
        ' Purpose:  Adds an entry for each .NET framework dll in the registered
        '   assembly folders and the framework folder.
        '
        '------------------------------------------------------------------------
        Dim ver As String = Environment.Version.ToString(3)

        '// Add entries from registry
        AddFromRegKey( _
        Registry.LocalMachine, _
        "Software\Microsoft\.NETFramework\AssemblyFolders", _
            list)
        ' The version-specific AssemblyFoldersEx key is searched after the general AssemblyFolders
        ' key, so for duplicates the copy found first is kept.
        AddFromRegKey( _
        Registry.LocalMachine, _
        "SOFTWARE\Microsoft\.NETFramework\v" + _
        ver + "\AssemblyFoldersEx", list)
        '// Add entries from known location where all .NET
        '// assemblies should reside
        AddAssembliesFromFolder( _
        Environment.ExpandEnvironmentVariables( _
            "%windir%\Microsoft.NET\Framework\v" + ver), list, False)

    End Sub


    ''' <summary>
    ''' Each subkey's default value names one folder; a missing key simply adds nothing.
    ''' </summary>
    Private Sub AddFromRegKey( _
    ByVal root As RegistryKey, _
    ByVal keyName As String, _
    ByVal list As List(Of AssemblyItem))

        '------------------------------------------------------------------------
        'Procedure:  AddFromRegKey
        ' Purpose:  Adds entries in list from a registry location
        '------------------------------------------------------------------------
        Dim key As RegistryKey = Nothing
        Dim subkey As RegistryKey = Nothing
        Dim subkeyName As String
        Try
            ' False opens the key read-only.
            key = root.OpenSubKey(keyName, False)
            If (key Is Nothing) Then
                Return
            End If
            For Each subkeyName In key.GetSubKeyNames()
                Try
                    ' Reset so that if OpenSubKey throws, Finally does not close the previous
                    ' iteration's subkey a second time.
                    subkey = Nothing
                    subkey = key.OpenSubKey(subkeyName)
                    ' The folder path is the subkey's default value. A failing subkey is
                    ' skipped and the loop goes on with the later subkeys.
                    AddAssembliesFromFolder( _
                    CType(subkey.GetValue(""), String), list, False)
                Catch subExp As Exception
                    '// silently fail...
                Finally
                    ' Closed per iteration so each subkey handle is released before the next one
                    ' is opened.
                    If subkey IsNot Nothing Then subkey.Close()
                End Try
            Next subkeyName
        Catch exp As Exception
            '// silently fail...
        Finally
            If key IsNot Nothing Then key.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Only the top folder is scanned unless recursive is True; every call from outside this method
    ''' passes False.
    ''' </summary>
    Private Sub AddAssembliesFromFolder( _
        ByVal folderName As String, _
        ByVal list As List(Of AssemblyItem), _
        ByVal recursive As Boolean)

        '------------------------------------------------------------------------
        'Procedure:  AddAssembliesFromFolder
        ' Purpose:  Adds entries in list for .dll files in the folder
        '------------------------------------------------------------------------

        Dim dirInfo As New System.IO.DirectoryInfo(folderName)
        '// Add dlls
        For Each fInfo As System.IO.FileInfo In dirInfo.GetFiles("*.dll")
            ' Each file is tried on its own, so a dll that fails to load is skipped without
            ' stopping the scan.
            AddAssembly(fInfo.FullName, list)
        Next fInfo
        '// Check for recursion
        If recursive Then
            ' Each subfolder is scanned with recursive True, so the whole tree below folderName is
            ' covered.
            For Each dInfo As System.IO.DirectoryInfo In dirInfo.GetDirectories()
                AddAssembliesFromFolder(dInfo.FullName, list, True)
            Next dInfo
        End If
    End Sub

    ''' <summary>
    ''' Uses the assembly's Location as the item's path.
    ''' </summary>
    Private Sub AddAssembly(ByVal theAssembly As System.Reflection.Assembly, ByVal list As List(Of AssemblyItem))
        '------------------------------------------------------------------------
        '
        'Procedure:  AddAssembly
        ' Purpose:  Adds entry in list for an assembly if not already present
        '
        '------------------------------------------------------------------------
        Try
            Dim itm As New AssemblyItem(theAssembly, theAssembly.Location)
            ' Contains relies on the overridden Equals and so on CompareTo; an assembly with the
            ' same full name seen in two folders is added once.
            If Not list.Contains(itm) Then
                list.Add(itm)
            End If
        Catch exp As Exception
            '// silently fail...
        End Try
    End Sub

    Private Sub AddAssembly(ByVal filename As String, ByVal list As List(Of AssemblyItem))
        '------------------------------------------------------------------------
        '
        'Procedure:  AddAssembly
        ' Purpose:  Adds entry in list for an assembly if not already present
        '
        '------------------------------------------------------------------------
        Try
            Dim asmbly As System.Reflection.Assembly
            ' LoadFile loads the file into this process; native dlls throw here and are skipped by
            ' the empty Catch.
            asmbly = System.Reflection.Assembly.LoadFile(filename)
            Dim itm As New AssemblyItem(asmbly, filename)
            If Not list.Contains(itm) Then
                list.Add(itm)
            End If
        Catch exp As Exception
            '// silently fail...
        End Try
    End Sub

    ''' <summary>
    ''' Rows are ordered and matched by assembly identity rather than by their displayed text.
    ''' </summary>
    Public Class AssemblyItem
        Inherits ListViewItem
        Implements IComparable

        Private theAssembly As System.Reflection.Assembly
        ''' <summary>
        ''' Stays Nothing for items built from a path alone.
        ''' </summary>
        Private theAssemblyName As System.Reflection.AssemblyName
        ''' <summary>
        ''' Holds the path as given by the caller.
        ''' </summary>
        Private fileLocation As String = ""

        ''' <summary>
        ''' For a loaded assembly, the runtime's Location is returned, which can differ in form from
        ''' the path passed in.
        ''' </summary>
        Public ReadOnly Property ReferenceName() As String
            Get
                If theAssembly Is Nothing Then
                    Return fileLocation
                Else
                    Return theAssembly.Location
                End If
            End Get
        End Property

        Public ReadOnly Property FileName() As String
            Get
                Return Me.fileLocation
            End Get
        End Property

        Public ReadOnly Property AssemblyName() As System.Reflection.AssemblyName
            Get
                Return theAssemblyName
            End Get
        End Property

        Public ReadOnly Property Assembly() As System.Reflection.Assembly
            Get
                Return Me.theAssembly
            End Get
        End Property

        '------------------------------------------------------------------------
        'Procedure:  New
        ' Purpose:  Constructor.
        '------------------------------------------------------------------------
        Public Sub New(ByVal filename As String)
            MyBase.New()

            Me.fileLocation = filename

            ' A path-only item shows the full path as its text.
            Me.Text = filename

        End Sub

        '------------------------------------------------------------------------
        'Procedure:  New
        ' Purpose:  Constructor.
        '------------------------------------------------------------------------
        Public Sub New(ByVal newAssembly As System.Reflection.Assembly, ByVal filename As String)
            MyBase.New()

            Me.fileLocation = filename

            theAssembly = newAssembly
            ' Parsed from FullName to get Name and Version for the display fallbacks below.
            theAssemblyName = New System.Reflection.AssemblyName(newAssembly.FullName)
            ' The Assembly property returns theAssembly, so it must be assigned before this check.
            If Attribute.IsDefined _
                (Assembly, GetType(System.Reflection.AssemblyTitleAttribute)) Then
                Me.Text = ( _
                    CType(Attribute.GetCustomAttribute( _
                    theAssembly, GetType(System.Reflection.AssemblyTitleAttribute)), _
                    System.Reflection.AssemblyTitleAttribute)).Title
            End If
            ' Text is empty when there is no title attribute or its title is blank. A name such as
            ' "Foo.dll" shows as "Foo". "System.Xml" shows unchanged, since stripping its
            ' "extension" would leave "System".
            If (Me.Text.Length = 0) Then
                If (theAssemblyName.Name.EndsWith(".dll")) Then
                    Me.Text = _
                    System.IO.Path.GetFileNameWithoutExtension(theAssemblyName.Name)
                Else
                    Me.Text = theAssemblyName.Name
                End If
            End If
            ' Appended after Text, so version and path fill the second and third columns in that
            ' order.
            Me.SubItems.Add(theAssemblyName.Version.ToString())
            Me.SubItems.Add(filename)
        End Sub

        '------------------------------------------------------------------------
        'Procedure:  Equals
        ' Purpose:  Checks equality.
        '------------------------------------------------------------------------
        Public Overloads Overrides Function Equals(ByVal other As Object) As Boolean
            ' Two items are equal exactly when CompareTo returns 0, that is, when their full names
            ' or paths match as strings.
            Return (Me.CompareTo(other) = 0)
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

            ' Any other object, Nothing included, sorts before this item and is never equal to it.
            If Not TypeOf obj Is AssemblyItem Then
                Return -1
            End If

            Dim thisFN As String
            Dim otherFN As String

            Dim other As AssemblyItem = CType(obj, AssemblyItem)

            ' Path-only items use their path as the key, so a mixed pair compares a path against a
            ' full name.
            If Me.Assembly Is Nothing Then
                thisFN = Me.fileLocation
            Else
                thisFN = Me.Assembly.FullName
            End If

            If other.Assembly Is Nothing Then
                otherFN = other.fileLocation
            Else
                otherFN = other.Assembly.FullName
            End If

            ' String.CompareTo uses the current culture, so the order can vary with the culture
            ' settings.
            Dim result As Integer = thisFN.CompareTo(otherFN)

            Return result

        End Function

    End Class

End Class
