' Hosts a syntax-highlighting editor for one script or one script library and keeps the language
' choice, assembly references and included libraries in step with the editor's IntelliPrompt
' resolver. A host calls one of the two Initialize overloads, lets the user edit, then calls
' SaveValues to write the language, body and references back. SaveValues and the template loader
' use the Script and ScriptLibrary properties to pick the script or library path. Changing the
' language combo swaps the syntax language and reloads injected code into the resolver. It can
' also replace template text the user has not edited, and it rebuilds the list of libraries a
' script can include. Option Compare Text makes every = and Select Case on strings
' case-insensitive, and the language names, the duplicate-assembly check and the template
' comparisons all depend on that.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System
Imports ActiproSoftware.SyntaxEditor
Imports System.Text

Public Class ScriptEditor
    ''' <summary>
    ''' Last language the change handler fully processed, so picking the same language again does
    ''' nothing; starting empty lets the first real selection run.
    ''' </summary>
    Private previousLanguage As String = ""
    ''' <summary>
    ''' Trimmed text of the template last put into the editor; LoadTemplate and SetModuleName
    ''' compare the trimmed body with it to tell whether the user has changed anything.
    ''' </summary>
    Private previousTemplate As String = ""
    ''' <summary>
    ''' Shared by both .NET languages: it holds the external assembly references, the injected code
    ''' and any included library source, and it is attached as LanguageData only while a .NET
    ''' language is loaded.
    ''' </summary>
    Dim netProjectResolver As ActiproSoftware.SyntaxEditor.Addons.DotNet.Dom.DotNetProjectResolver

    ''' <summary>
    ''' Initialize sets either this field or theLibrary; SaveValues and LoadTemplate test this one
    ''' first.
    ''' </summary>
    Dim theScript As RenroTia.adTempus.Client.Script
    Dim theLibrary As RenroTia.adTempus.Client.ScriptLibrary
    ''' <summary>
    ''' Passed to the add-assembly dialog and used to read script libraries from the scheduler
    ''' cache.
    ''' </summary>
    Dim Connection As RenroTia.adTempus.UIShared.ClientContext


    ''' <summary>
    ''' One instance of each .NET language is reused across language switches;
    ''' UpdateReferencedLibrary also uses them as parser processors.
    ''' </summary>
    Dim vbLanguage As New ActiproSoftware.SyntaxEditor.Addons.VB.VBSyntaxLanguage
    Dim csharpLanguage As New ActiproSoftware.SyntaxEditor.Addons.CSharp.CSharpSyntaxLanguage
    ''' <summary>
    ''' Name last passed to ObjectNameChanged; SetModuleName renames a VB.NET module only while it
    ''' still carries this name or the placeholder.
    ''' </summary>
    Dim objectName As String = ""
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        MyBase.New()
        Me.InitializeComponent()

        ' These four strings are the exact texts the Select Case blocks below match on; any other
        ' text is treated as an unknown, plain-text language.
        scriptLanguage.Items.Add("VBScript")
        scriptLanguage.Items.Add("VB.NET")
        scriptLanguage.Items.Add("C#")
        scriptLanguage.Items.Add("JScript")

        ' Add any initialization after the InitializeComponent() call.
        netProjectResolver = New Addons.DotNet.Dom.DotNetProjectResolver()
        ' Resolver cache goes in an EditorCache folder beside the executable.
        netProjectResolver.CachePath = IO.Path.Combine(IO.Path.GetDirectoryName(Windows.Forms.Application.ExecutablePath), "EditorCache\")
        ' Failures to add mscorlib or the script engine assembly are swallowed, so the editor
        ' still opens, only with fewer completions.
        Try
            netProjectResolver.AddExternalReferenceForMSCorLib()
            netProjectResolver.AddExternalReference(GetType(ScriptEngine.ScriptEngine).Assembly)
        Catch ex As Exception

        End Try

        ' AddAssembly also lists these names in assemblyList, so they count as references from the
        ' start and are written out on save; when a loaded script names them again,
        ' ContainsAssembly skips the duplicate.
        AddAssembly("RenroTia.adTempus.Client.dll")
        AddAssembly("RenroTia.adTempus.Server.dll")

    End Sub

    Public ReadOnly Property [Script]() As Client.Script
        Get
            Return theScript
        End Get
    End Property

    Public ReadOnly Property [ScriptLibrary]() As Client.ScriptLibrary
        Get
            Return theLibrary
        End Get
    End Property

    ''' <summary>
    ''' Order matters: theScript is set first so the language handler sees Script, and ScriptBody is
    ''' set before Language so LoadTemplate finds the stored body and only replaces it if it is
    ''' empty or matches the last template.
    ''' </summary>
    Public Sub Initialize(ByVal aScript As Client.Script, ByVal aConnection As UIShared.ClientContext)
        theScript = aScript
        Connection = aConnection

        ScriptBody = aScript.ScriptBody
        Language = aScript.ScriptLanguage

        ' The setter only adds, so the references already added in the constructor stay in the
        ' list.
        AssemblyReferenceList = aScript.References
        referencedModules.Enabled = True
    End Sub

    ''' <summary>
    ''' For a library, Script stays Nothing, so UpdateLibraryList and SaveScriptValues never run and
    ''' the include list is disabled and hidden.
    ''' </summary>
    Public Sub Initialize(ByVal aLibrary As Client.ScriptLibrary, ByVal aConnection As UIShared.ClientContext)
        theLibrary = aLibrary
        Connection = aConnection

        ScriptBody = aLibrary.ScriptBody
        Language = aLibrary.ScriptLanguage

        AssemblyReferenceList = aLibrary.References
        referencedModules.Enabled = False
        scriptLibraryReferences.Visible = False
    End Sub

    Private Sub assemblyList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles assemblyList.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected, which disables removal.
        btnRemoveAssembly.Enabled = (Me.assemblyList.SelectedIndex >= 0)

    End Sub

    Private Sub btnAddAssembly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddAssembly.Click
        ' Each chosen item goes through AddAssembly, so duplicates are ignored and the resolver
        ' learns of new references.
        Using addAssemblyDialog As New dlgAddAssemblyReference(Me.Connection)
            If addAssemblyDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                For Each item As dlgAddAssemblyReference.AssemblyItem In addAssemblyDialog.SelectedAssemblies
                    AddAssembly(item.ReferenceName)
                Next
            End If
        End Using
    End Sub

    Private Sub btnRemoveAssembly_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveAssembly.Click
        If (Me.assemblyList.SelectedIndex < 0) Then Exit Sub
        Dim selectedItem As String = Me.assemblyList.SelectedItem
        ' A resolver failure is ignored, and the row is still removed, so the saved reference list
        ' drops it either way.
        Try
            netProjectResolver.RemoveExternalReference(selectedItem)
        Catch ex As Exception

        End Try
        Me.assemblyList.Items.RemoveAt(Me.assemblyList.SelectedIndex)
    End Sub

    Private Sub SyntaxEditor1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SyntaxEditor1.KeyDown
        ' Runs on KeyDown: Alt+Backspace undoes, and SuppressKeyPress keeps the key from also
        ' reaching the editor as input.
        If e.Alt And e.KeyCode = Keys.Back Then
            SyntaxEditor1.Document.UndoRedo.Undo()
            e.SuppressKeyPress = True
            e.Handled = True
        End If
    End Sub

    Private Sub SyntaxEditor1_SelectionChanged(ByVal sender As System.Object, ByVal e As ActiproSoftware.SyntaxEditor.SelectionEventArgs) Handles SyntaxEditor1.SelectionChanged
        ' Shows the caret's display line and column in the status strip, then forwards the event
        ' to the host through this control's own SelectionChanged event.
        statusLine.Text = "Ln " & e.DisplayCaretDocumentPosition.Line.ToString()
        statusColumn.Text = "Col " & e.DisplayCaretCharacterColumn.ToString()
        RaiseEvent SelectionChanged(sender, e)
    End Sub

    Private Sub SyntaxEditor1_DocumentSyntaxLanguageLoaded(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.SyntaxLanguageEventArgs) Handles SyntaxEditor1.DocumentSyntaxLanguageLoaded

        ' Both the VB.NET and C# add-on languages derive from DotNetSyntaxLanguage and get the
        ' resolver, with its snippet folders emptied; other languages get Nothing, so no resolver
        ' data lingers from a .NET language.
        If TypeOf (e.Language) Is Addons.DotNet.Dom.DotNetSyntaxLanguage Then
            netProjectResolver.CodeSnippetFolders.Clear()

            ' Set the language data to the project resolver.
            SyntaxEditor1.Document.LanguageData = netProjectResolver
        Else
            SyntaxEditor1.Document.LanguageData = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Reads the combo's text; setting an empty value is ignored and leaves the current language in
    ''' place.
    ''' </summary>
    Public Property [Language]() As String
        Get
            Return scriptLanguage.Text
        End Get
        Set(ByVal Value As String)
            If Value.Length = 0 Then Return

            ' Items.Contains uses string equality, which is case-sensitive, unlike the =
            ' comparisons elsewhere; an unlisted name is added so it can be shown, and it maps to
            ' Unknown in the change handler.
            If Not scriptLanguage.Items.Contains(Value) Then
                scriptLanguage.Items.Add(Value)
            End If

            scriptLanguage.Text = Value
        End Set
    End Property

    Public Event LanguageChanged(ByVal newLanguage As String)
    Public Event SelectionChanged(ByVal sender As Object, ByVal e As ActiproSoftware.SyntaxEditor.SelectionEventArgs)


    Private Sub scriptLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles scriptLanguage.SelectedIndexChanged
        ' The comparison ignores case, so a different casing of the same name counts as unchanged.
        If scriptLanguage.Text = previousLanguage Then Exit Sub
        Dim langEnum As RenroTia.EditorResources.LanguageManager.Language
        Select Case scriptLanguage.Text
            Case "VBScript" : langEnum = EditorResources.LanguageManager.Language.VBScript
            Case "VB.NET" : langEnum = EditorResources.LanguageManager.Language.VBNET
            Case "C#" : langEnum = EditorResources.LanguageManager.Language.CSharp
            Case "JScript" : langEnum = EditorResources.LanguageManager.Language.JScript
            Case Else
                langEnum = EditorResources.LanguageManager.Language.Unknown
        End Select
        ' Drops injected code and any library code from the old language; UpdateLibraryList later
        ' re-checks included libraries, which reloads their code for the new language.
        netProjectResolver.SourceProjectContent.Clear()
        Select Case langEnum
            Case EditorResources.LanguageManager.Language.CSharp
                SyntaxEditor1.Document.Language = csharpLanguage
                ' Loads the code the script engine returns for C# as a file, so IntelliPrompt
                ' knows the members a script can use without declaring them.
                netProjectResolver.SourceProjectContent.LoadForCode(csharpLanguage, "InjectedCode.cs", ScriptEngine.ScriptEngine.GetInjectedCode("C#"))
            Case EditorResources.LanguageManager.Language.VBNET
                SyntaxEditor1.Document.Language = vbLanguage
                SyntaxEditor1.Document.AutoCaseCorrectEnabled = True
                netProjectResolver.SourceProjectContent.LoadForCode(vbLanguage, "InjectedCode.vb", ScriptEngine.ScriptEngine.GetInjectedCode("VB.NET"))
            ' Unknown has an empty case so it skips LoadLanguage; the block below resets the
            ' document instead.
            Case EditorResources.LanguageManager.Language.Unknown
            Case Else
                ' VBScript and JScript load an XML language definition from the language manager.
                LoadLanguage(langEnum)
        End Select

        ' Unknown turns the editor into plain text with parsing and outlining off; every known
        ' language turns them back on, in case an earlier Unknown choice turned them off.
        If langEnum = EditorResources.LanguageManager.Language.Unknown Then
            SyntaxEditor1.Document.ResetLanguage()
            SyntaxEditor1.Document.SemanticParsingEnabled = False
            SyntaxEditor1.Document.LexicalParsingEnabled = False
            SyntaxEditor1.Document.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.None
        Else
            SyntaxEditor1.Document.SemanticParsingEnabled = True
            SyntaxEditor1.Document.LexicalParsingEnabled = True
            SyntaxEditor1.Document.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
        End If

        ' References can be edited only for VB.NET and C#; a disabled list also makes
        ' AssemblyReferenceList return an empty string, so no references are saved for script
        ' languages.
        Select Case scriptLanguage.Text
            Case "VB.NET", "C#"
                assemblyList.Enabled = True
                btnAddAssembly.Enabled = True
            Case Else
                assemblyList.Enabled = False
                btnAddAssembly.Enabled = False
        End Select


        ' The template is loaded after the syntax language is set, and previousLanguage and the
        ' event follow only after the editor is fully updated.
        LoadTemplate(False)
        UpdateLibraryList()
        previousLanguage = scriptLanguage.Text
        RaiseEvent LanguageChanged(scriptLanguage.Text)
    End Sub

    ''' <summary>
    ''' Template source in order of precedence: a resource named from CodeTemplateID, for example
    ''' script_template_X.cs for ID X and C#; then a CodeTemplates entry for the language; then the
    ''' built-in script or library template. The result is placed in the editor only when
    ''' forceReplace is set or the body is untouched.
    ''' </summary>
    Private Sub LoadTemplate(ByVal forceReplace As Boolean)
        Dim currentScriptBody As String = SyntaxEditor1.Document.Text.Trim
        Dim resource As String = ""
        Dim resourceExt As String = ""
        If CodeTemplateID.Length > 0 Then
            Select Case scriptLanguage.Text
                Case "VB.NET" : resourceExt = ".vb"
                Case "C#" : resourceExt = ".cs"
                Case "VBScript" : resourceExt = ".vbs"
                Case "JScript" : resourceExt = ".js"
            End Select
            If resourceExt.Length > 0 Then
                ' Unlike the '#' lookup below, this call has no Try, so an exception from it
                ' reaches the caller.
                resource = Resources.ResourceManager.GetStreamResourceAsString("script_template_" & CodeTemplateID & resourceExt)
            End If
        End If
        If resource.Length = 0 Then
            ' Dictionary keys use the default comparer, so this lookup is case-sensitive despite
            ' Option Compare Text.
            If CodeTemplates.ContainsKey(scriptLanguage.Text) Then
                resource = CodeTemplates(scriptLanguage.Text)
                ' A value such as "#name.vb" names a resource, here name.vb; if that lookup
                ' throws, resource keeps the original "#name.vb" text.
                If resource.StartsWith("#") Then
                    Try
                        resource = Resources.ResourceManager.GetStreamResourceAsString(resource.Substring(1))
                    Catch ex As Exception

                    End Try
                End If
            Else
                ' Neither Script nor ScriptLibrary set leaves resource empty.
                If Script IsNot Nothing Then
                    resource = Me.GetScriptTemplate(scriptLanguage.Text)
                ElseIf ScriptLibrary IsNot Nothing Then
                    resource = Me.GetScriptLibraryTemplate(scriptLanguage.Text)
                End If
            End If
        End If

        ' Empty or whitespace-only text and text matching the last template count as untouched;
        ' previousTemplate is stored trimmed to match the trimmed body, and SetModuleName then
        ' puts the stored object name into a VB.NET module.
        If forceReplace OrElse currentScriptBody.Length = 0 OrElse currentScriptBody = previousTemplate Then
            SyntaxEditor1.Document.Text = resource
            previousTemplate = resource.Trim
            SetModuleName(objectName)
        End If
    End Sub

    ''' <summary>
    ''' Used only for languages without a .NET add-on language.
    ''' </summary>
    Private Sub LoadLanguage(ByVal language As EditorResources.LanguageManager.Language)
        SyntaxEditor1.Document.LoadLanguageFromXml(EditorResources.LanguageManager.GetLanguageDefinition(language), 0)
    End Sub

    Private Sub ScriptEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SyntaxEditor1.Document.Filename = "UserScript"

    End Sub

    Public Property ScriptBody() As String
        Get
            Return SyntaxEditor1.Document.Text
        End Get
        Set(ByVal value As String)
            SyntaxEditor1.Document.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns an empty string while the list is disabled; otherwise, for example,
    ''' System.Data.dll and Foo.dll give "System.Data.dll" CRLF "Foo.dll" CRLF.
    ''' </summary>
    Public Property AssemblyReferenceList() As String
        Get
            If Not assemblyList.Enabled Then Return ""
            Dim retVal As New Text.StringBuilder
            Dim itm As String
            For Each itm In assemblyList.Items
                retVal.Append(itm & vbNewLine)
            Next
            ' Each name is followed by a CRLF, including the last one, as the setter and the script
            ' engine split the list. The setter's RemoveEmptyEntries absorbs the trailing one.
            Return retVal.ToString
        End Get
        Set(ByVal value As String)
            ' Accepts CRLF or ';' as separators, so "A.dll;B.dll" adds two entries; existing
            ' entries are never cleared.
            Dim seps As String() = {vbNewLine, ";"}
            Dim list As String() = value.Split(seps, System.StringSplitOptions.RemoveEmptyEntries)
            Dim itm As String
            For Each itm In list
                AddAssembly(itm)
            Next
        End Set
    End Property

    ''' <summary>
    ''' The list entry is added before the resolver call, so a name the resolver rejects is still
    ''' listed and saved. Names starting with System. or Microsoft., in any case, go through the
    ''' system-assembly path, so System.Xml.dll does; all others go through AddExternalReference.
    ''' </summary>
    Public Sub AddAssembly(ByVal assemblyName As String)
        If ContainsAssembly(assemblyName) Then Exit Sub
        assemblyList.Items.Add(assemblyName)
        Try
            If assemblyName.StartsWith("System.", StringComparison.InvariantCultureIgnoreCase) OrElse assemblyName.StartsWith("Microsoft.", StringComparison.InvariantCultureIgnoreCase) Then
                netProjectResolver.AddExternalReferenceForSystemAssembly(assemblyName)
            Else
                netProjectResolver.AddExternalReference(assemblyName)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A linear scan; Option Compare Text makes "system.dll" match "System.dll".
    ''' </summary>
    Public Function ContainsAssembly(ByVal assemblyName As String) As Boolean
        For Each assembly As String In assemblyList.Items
            If assembly = assemblyName Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' Scripts only: rebuilds the include list from the cached libraries the user may view whose
    ''' language matches the current one, ignoring case, then checks those the script already
    ''' includes, matched by OID. Errors are shown to the user.
    ''' </summary>
    Private Sub UpdateLibraryList()
        If Not Me.Script Is Nothing Then
            Try
                ' Clearing discards check marks, so libraries of another language checked before a
                ' language change are not saved.
                referencedModules.Items.Clear()

                ' Call up the library list from the cache...
                Dim libList As Client.ADTObjects = Connection.Scheduler.GetObjectsForClassFromCache(Client.ClassIDEnum.OID_SCRIPTLIB)
                For i As Integer = 0 To libList.Count - 1
                    Dim tk As Client.ScriptLibrary = CType(libList(i), Client.ScriptLibrary)
                    If tk.CanPerform(Client.SecurityActionsEnum.PERM_VIEW_PARENT) AndAlso Me.Language = tk.ScriptLanguage Then
                        referencedModules.Items.Add(New ADTObjectHolder(libList(i)))
                    End If
                Next

                ' Do the selection stuff...
                For i As Integer = 0 To referencedModules.Items.Count - 1
                    ' SetItemChecked raises ItemCheck, which loads each included library's code
                    ' into the resolver that the language handler just cleared.
                    If Me.Script.IncludeLibraries.Contains(CType(referencedModules.Items(i), ADTObjectHolder).pObj.OID) Then
                        referencedModules.SetItemChecked(i, True)
                    End If
                Next
            Catch ex As Exception
                ErrorHandling.ShowError(ex, Me)
            Finally
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Library code is stored in the resolver under the library's Name: unchecking clears that
    ''' entry, and checking parses the body with the current .NET language. Other languages exit
    ''' without loading, and errors are swallowed.
    ''' </summary>
    Private Sub UpdateReferencedLibrary(ByVal library As Client.ScriptLibrary, ByVal include As Boolean)
        If Not include Then
            Try
                netProjectResolver.SourceProjectContent.Clear(library.Name)
            Catch ex As Exception

            End Try
        Else
            Try
                Dim pr As ActiproSoftware.SyntaxEditor.ISemanticParserServiceProcessor = Nothing
                Select Case Me.Language
                    Case "C#" : pr = csharpLanguage
                    Case "VB.NET" : pr = vbLanguage
                    Case Else : Exit Sub
                End Select
                netProjectResolver.SourceProjectContent.LoadForCode(pr, library.Name, library.ScriptBody)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes back to whichever object Initialize received, testing Script first; with neither set
    ''' it does nothing.
    ''' </summary>
    Public Sub SaveValues()
        If Not Script Is Nothing Then
            SaveScriptValues()
        ElseIf Not ScriptLibrary Is Nothing Then
            SaveLibraryValues()
        End If
    End Sub

    Private Sub SaveScriptValues()
        ' An empty string here for VBScript and JScript, since the getter returns "" while the
        ' list is disabled.
        Me.Script.References = Me.AssemblyReferenceList
        Me.Script.ScriptLanguage = Me.Language
        Me.Script.ScriptBody = Me.ScriptBody

        ' The include list is rebuilt entirely from the checked items, so unchecked libraries are
        ' removed.
        Me.Script.IncludeLibraries.RemoveAll()
        For i As Integer = 0 To referencedModules.CheckedItems.Count - 1
            Me.Script.IncludeLibraries.Add(CType(referencedModules.CheckedItems(i), ADTObjectHolder).pObj)
        Next
    End Sub

    Private Sub SaveLibraryValues()


        ScriptLibrary.ScriptLanguage = Me.Language
        ScriptLibrary.References = Me.AssemblyReferenceList
        ScriptLibrary.ScriptBody = Me.ScriptBody
    End Sub

    Private Sub referencedModules_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles referencedModules.ItemCheck
        Try
            ' ItemCheck fires before the state changes, so NewValue, not the item's current state,
            ' tells whether the library is being included.
            Dim [lib] As Client.ScriptLibrary = CType(CType(referencedModules.Items(e.Index), ADTObjectHolder).pObj, Client.ScriptLibrary)
            UpdateReferencedLibrary([lib], e.NewValue = CheckState.Checked)
        Catch ex As Exception

        End Try
    End Sub

    Public Property [LanguageEnabled]() As Boolean
        Get
            Return scriptLanguage.Enabled
        End Get
        Set(ByVal Value As Boolean)
            scriptLanguage.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Inserts the chosen file's contents into the current view rather than replacing the document;
    ''' both the toolbar button and the menu item route here.
    ''' </summary>
    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click, cmdFileLoad.Click
        Dim oFile As New System.Windows.Forms.OpenFileDialog
        oFile.Title = "Insert File"
        oFile.Filter = "Code Files (*.vb;*.vbs;*.cs;*.pl;*.js;*.wsf)|*.vb;*.vbs;*.cs;*.pl;*.js;*.wsf|Text Documents (*.txt)|*.txt|All Documents (*.*)|*.*"
        If oFile.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Exit Sub
        End If
        SyntaxEditor1.SelectedView.InsertFile(oFile.FileName)
    End Sub


    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click, FindReplaceToolStripMenuItem.Click, FindReplaceToolStripMenuItem.Click
        ShowSearch()
    End Sub

    ''' <summary>
    ''' The form is created once and reused with shared options; its owner is reset to the host form
    ''' each time so it stays above it.
    ''' </summary>
    Private Sub ShowSearch()
        If Me.findReplaceForm Is Nothing Then
            Me.findReplaceForm = New FindReplaceForm(Me.SyntaxEditor1, Me.findReplaceOptions)
            AddHandler Me.findReplaceForm.StatusChanged, New FindReplaceStatusChangeEventHandler(AddressOf Me.findReplaceForm_StatusChanged)
        End If

        Me.findReplaceForm.Owner = Me.ParentForm

        If Me.findReplaceForm.Visible Then
            Me.findReplaceForm.Activate()
        Else
            Me.findReplaceForm.Show()
        End If
    End Sub

    Private Sub IncrementalSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncrementalSearchToolStripMenuItem.Click
        ' The first use only opens the find form; later uses search forward, while the reverse
        ' item passes True.
        If Me.findReplaceForm Is Nothing Then
            Me.ShowSearch()
        Else
            SyntaxEditor1.SelectedView.FindReplace.IncrementalSearch.PerformSearch(False)
        End If
    End Sub

    Private Sub ReverseIncrementalSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReverseIncrementalSearchToolStripMenuItem.Click
        If Me.findReplaceForm Is Nothing Then
            Me.ShowSearch()
        Else
            SyntaxEditor1.SelectedView.FindReplace.IncrementalSearch.PerformSearch(True)
        End If
    End Sub

    Private Sub btnOutdent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutdent.Click, OutdentToolStripMenuItem.Click
        SyntaxEditor1.SelectedView.Outdent()
    End Sub

    Private Sub btnIndent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndent.Click, IndentToolStripMenuItem.Click
        SyntaxEditor1.SelectedView.Indent()
    End Sub

    Private Sub btnCommentSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCommentSelection.Click, CommentSelectionToolStripMenuItem.Click
        SyntaxEditor1.SelectedView.CommentLines()
    End Sub

    Private Sub btnUncomment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUncomment.Click, UncommentSelectionToolStripMenuItem.Click
        SyntaxEditor1.SelectedView.UncommentLines()
    End Sub


    Private Sub btnToggleBookmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnToggleBookmark.Click
        ' Toggles a bookmark on the caret's line: clears it if present, otherwise adds one.
        If SyntaxEditor1.SelectedView.CurrentDocumentLine.LineIndicators.Contains(BookmarkLineIndicator.DefaultName) Then
            SyntaxEditor1.SelectedView.CurrentDocumentLine.LineIndicators.Clear(BookmarkLineIndicator.DefaultName)
        Else
            SyntaxEditor1.Document.LineIndicators.Add(New BookmarkLineIndicator(), SyntaxEditor1.Caret.DocumentPosition.Line)
        End If
    End Sub

    Private Sub btnPreviousBookmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreviousBookmark.Click
        SyntaxEditor1.SelectedView.GotoPreviousLineIndicator(BookmarkLineIndicator.DefaultName)
    End Sub

    Private Sub btnNextBookmark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNextBookmark.Click
        SyntaxEditor1.SelectedView.GotoNextLineIndicator(BookmarkLineIndicator.DefaultName)
    End Sub

    Private Sub btnClearBookmarks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearBookmarks.Click
        SyntaxEditor1.Document.LineIndicators.Clear(BookmarkLineIndicator.DefaultName)
    End Sub

    Private Sub btnMemberList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMemberList.Click
        ' Each IntelliPrompt command asks the language at the caret whether it supports the
        ' feature before showing it; word completion checks the member-list flag.
        If SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().IntelliPromptMemberListSupported Then
            SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().ShowIntelliPromptMemberList(SyntaxEditor1)
        End If
    End Sub

    Private Sub btnParameterInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnParameterInfo.Click
        If SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().IntelliPromptParameterInfoSupported Then
            SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().ShowIntelliPromptParameterInfo(SyntaxEditor1)
        End If
    End Sub

    Private Sub btnQuickInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuickInfo.Click
        If SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().IntelliPromptQuickInfoSupported Then
            SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().ShowIntelliPromptQuickInfo(SyntaxEditor1)
        End If
    End Sub

    Private Sub btnWordCompletion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWordCompletion.Click
        If SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().IntelliPromptMemberListSupported Then
            SyntaxEditor1.SelectedView.GetCurrentLanguageForContext().IntelliPromptCompleteWord(SyntaxEditor1)
        End If
    End Sub

    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click, cmdUndo.Click
        SyntaxEditor1.Document.UndoRedo.Undo()
    End Sub

    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click, cmdRedo.Click
        SyntaxEditor1.Document.UndoRedo.Redo()
    End Sub

    Private Sub editor_DocumentUndoRedoStateChanged(ByVal sender As Object, ByVal e As UndoRedoStateChangedEventArgs) Handles SyntaxEditor1.DocumentUndoRedoStateChanged
        ' Buttons and menu items are refreshed only when CanUndo or CanRedo actually changed.
        If e.EnabledStatesChanged Then
            btnUndo.Enabled = SyntaxEditor1.Document.UndoRedo.CanUndo
            Me.cmdUndo.Enabled = SyntaxEditor1.Document.UndoRedo.CanUndo

            btnRedo.Enabled = SyntaxEditor1.Document.UndoRedo.CanRedo
            Me.cmdRedo.Enabled = SyntaxEditor1.Document.UndoRedo.CanRedo
        End If
    End Sub

    Private Sub cmdFileLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFileLoad.Click
    End Sub

    Private Sub cmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCut.Click
        SyntaxEditor1.SelectedView.CutToClipboard()
    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        SyntaxEditor1.SelectedView.CopyToClipboard()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        SyntaxEditor1.SelectedView.PasteFromClipboard()
    End Sub

    Private Sub TabifySelectedLinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabifySelectedLinesToolStripMenuItem.Click
        SyntaxEditor1.SelectedView.TabifySelectedLines()
    End Sub

    Private Sub UntabifySelectedLinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UntabifySelectedLinesToolStripMenuItem.Click
        SyntaxEditor1.SelectedView.UntabifySelectedLines()
    End Sub

    Private Sub findReplaceForm_StatusChanged(ByVal sender As System.Object, ByVal e As ActiproSoftware.SyntaxEditor.FindReplaceStatusChangeEventArgs)
        Select Case e.ChangeType
            Case CType(1, ActiproSoftware.SyntaxEditor.FindReplaceStatusChangeType)
            Case CType(3, ActiproSoftware.SyntaxEditor.FindReplaceStatusChangeType)
            Case CType(0, ActiproSoftware.SyntaxEditor.FindReplaceStatusChangeType)
        End Select
    End Sub

    Private Sub GoToLineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GoToLineToolStripMenuItem.Click
        Using goToLineForm As New GoToLineForm(Me.SyntaxEditor1)
            goToLineForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click, btnRevertToTemplate.Click
        ' Asks only when there is text to lose, with No as the default button.
        If SyntaxEditor1.Document.Text.Length > 0 Then
            If MessageBox.Show("This action will erase your current code and replace it with the template code for this language. Continue?", "Reset Code", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        End If
        LoadTemplate(True)
    End Sub

    ''' <summary>
    ''' Built-in script templates; JScript and any other language get an empty string.
    ''' </summary>
    Private Function GetScriptTemplate(ByVal language As String) As String
        Select Case language
            Case "VB.NET" : Return Resources.ResourceManager.GetStreamResourceAsString("vbtemplate.vb")
            Case "C#" : Return Resources.ResourceManager.GetStreamResourceAsString("cstemplate.cs")
            Case "VBScript" : Return Resources.ResourceManager.GetStreamResourceAsString("vbstemplate.vbs")
        End Select
        Return ""
    End Function

    Private Function GetScriptLibraryTemplate(ByVal language As String) As String
        Select Case language
            Case "VB.NET" : Return Resources.ResourceManager.GetStreamResourceAsString("vblibrarytemplate.vb")
            Case "C#" : Return Resources.ResourceManager.GetStreamResourceAsString("cslibrarytemplate.cs")
            Case "VBScript" : Return Resources.ResourceManager.GetStreamResourceAsString("vbslibrarytemplate.vbs")
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' SetModuleName runs before objectName is updated so it can still match the old name; for
    ''' example a module named Old, with objectName Old and newName Job2, becomes Public Module
    ''' Job2.
    ''' </summary>
    Public Sub ObjectNameChanged(ByVal newName As String)
        If newName.Length = 0 Then Exit Sub
        SetModuleName(newName)
        objectName = newName
    End Sub

    ''' <summary>
    ''' VB.NET only: finds the first "Public Module name", ignoring case, and renames it only if the
    ''' name equals objectName or "LibraryName". The whole text is written back trimmed, and when it
    ''' was untouched template text, previousTemplate follows it, so the renamed template still
    ''' counts as untouched.
    ''' </summary>
    Private Sub SetModuleName(ByVal newName As String)
        If newName.Length = 0 Then Exit Sub
        If scriptLanguage.Text <> "VB.NET" Then Exit Sub
        Dim forceSaveTemplate As Boolean = False
        Dim currentText As String = SyntaxEditor1.Document.Text.Trim
        If currentText = previousTemplate Then forceSaveTemplate = True
        Dim mtc As Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(currentText, "public\s+module\s+(\S+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If mtc.Success Then
            If mtc.Groups(1).Value = objectName OrElse mtc.Groups(1).Value = "LibraryName" Then
                ' Splices the new name in at the captured group's index and length, keeping the
                ' rest of the text.
                SyntaxEditor1.Document.Text = currentText.Substring(0, mtc.Groups(1).Index) & newName & currentText.Substring(mtc.Groups(1).Index + mtc.Groups(1).Length)
                If forceSaveTemplate Then previousTemplate = SyntaxEditor1.Document.Text
            End If
        End If
    End Sub

    Private findReplaceForm As FindReplaceForm
    Private findReplaceOptions As New ActiproSoftware.SyntaxEditor.FindReplaceOptions()
    ''' <summary>
    ''' Host-supplied map from language name to template text, or to '#' plus a resource name; keys
    ''' are matched case-sensitively.
    ''' </summary>
    Public CodeTemplates As New Dictionary(Of String, String)
    ''' <summary>
    ''' When not empty, per-ID template resources take precedence over CodeTemplates.
    ''' </summary>
    Public CodeTemplateID As String = ""

End Class
