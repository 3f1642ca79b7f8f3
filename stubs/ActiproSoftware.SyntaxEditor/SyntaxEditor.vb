' Stand-in for the third-party ActiproSoftware.SyntaxEditor library (not served by any registry):
' the editor control, a plain TextBox showing its Document, with caret, view commands and events.

Public Class SelectionEventArgs
    Inherits EventArgs
    Private ReadOnly myPosition As Position
    Private ReadOnly myColumn As Integer

    Public Sub New(ByVal displayPosition As Position, ByVal displayColumn As Integer)
        myPosition = displayPosition
        myColumn = displayColumn
    End Sub

    ''' <summary>The caret's line and character, counted from one.</summary>
    Public ReadOnly Property DisplayCaretDocumentPosition() As Position
        Get
            Return myPosition
        End Get
    End Property

    ''' <summary>The caret's column counted from one, with tabs expanded to the editor's tab size.</summary>
    Public ReadOnly Property DisplayCaretCharacterColumn() As Integer
        Get
            Return myColumn
        End Get
    End Property
End Class

''' <summary>The insertion point of an editor.</summary>
Public Class Caret
    Private ReadOnly editor As SyntaxEditor

    Friend Sub New(ByVal editor As SyntaxEditor)
        Me.editor = editor
    End Sub

    Public Property Offset() As Integer
        Get
            Return editor.Box.SelectionStart
        End Get
        Set(ByVal value As Integer)
            editor.Box.Select(Math.Max(0, Math.Min(value, editor.Box.TextLength)), 0)
            editor.Box.ScrollToCaret()
            editor.CheckSelection()
        End Set
    End Property

    ''' <summary>The caret's line and character, counted from zero.</summary>
    Public ReadOnly Property DocumentPosition() As Position
        Get
            Dim doc As Document = editor.Document
            Dim line As Integer = doc.LineOf(Offset)
            Return New Position(line, Offset - doc.LineStart(line))
        End Get
    End Property
End Class

''' <summary>
''' A plain-text code editor: a TextBox in a fixed-width font that edits its Document. Ctrl+Z and
''' Ctrl+Y use the document's undo history.
''' </summary>
Public Class SyntaxEditor
    Inherits Control

    ' The width of a tab, as the TextBox's tab stops show it.
    Friend Const TabSize As Integer = 8

    Friend Class EditorBox
        Inherits TextBox
        Friend Owner As SyntaxEditor

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = (Keys.Control Or Keys.Z) Then
                Owner.Document.UndoRedo.Undo()
                Return True
            ElseIf keyData = (Keys.Control Or Keys.Y) Then
                Owner.Document.UndoRedo.Redo()
                Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
    End Class

    ''' <summary>
    ''' All text lives in a plain TextBox, so nothing is colored by language. SyntaxEditor itself
    ''' highlights syntax through the loaded language's lexer.
    ''' </summary>
    Friend ReadOnly Box As New EditorBox()
    Private myDocument As Document
    Private ReadOnly myCaret As Caret
    Private ReadOnly myView As EditorView
    Private showing As Boolean
    Private lastStart As Integer = -1
    Private lastLength As Integer = -1
    Private caretBeforeEdit As Integer

    Public Event SelectionChanged(ByVal sender As Object, ByVal e As SelectionEventArgs)
    Public Event DocumentSyntaxLanguageLoaded(ByVal sender As Object, ByVal e As SyntaxLanguageEventArgs)
    Public Event DocumentUndoRedoStateChanged(ByVal sender As Object, ByVal e As UndoRedoStateChangedEventArgs)

    Public Sub New()
        myCaret = New Caret(Me)
        myView = New EditorView(Me)
        Box.Owner = Me
        Box.Multiline = True
        Box.AcceptsTab = True
        Box.AcceptsReturn = True
        Box.WordWrap = False
        Box.ScrollBars = ScrollBars.Both
        Box.HideSelection = False
        Box.MaxLength = 0
        Box.Font = New Font(FontFamily.GenericMonospace, 9.75!)
        Controls.Add(Box)
        AddHandler Box.TextChanged, AddressOf BoxTextChanged
        AddHandler Box.KeyDown, AddressOf BoxKeyDown
        AddHandler Box.KeyUp, Sub(s, e) CheckSelection()
        AddHandler Box.MouseUp, Sub(s, e) CheckSelection()
        Document = New Document()
    End Sub

    ''' <summary>
    ''' These three settings are only stored here, and no line number margin, bracket highlight or
    ''' current-line highlight is ever drawn. In SyntaxEditor, each of them turns that display on or
    ''' off.
    ''' </summary>
    Public Property LineNumberMarginVisible As Boolean
    Public Property BracketHighlightingVisible As Boolean
    Public Property CurrentLineHighlightingVisible As Boolean

    Public Property Document() As Document
        Get
            Return myDocument
        End Get
        Set(ByVal value As Document)
            If myDocument IsNot Nothing Then
                RemoveHandler myDocument.LanguageLoaded, AddressOf LanguageLoaded
                RemoveHandler myDocument.UndoRedoStateChanged, AddressOf UndoRedoStateChanged
                myDocument.Attach(Nothing)
            End If
            myDocument = If(value, New Document())
            myDocument.Attach(Me)
            AddHandler myDocument.LanguageLoaded, AddressOf LanguageLoaded
            AddHandler myDocument.UndoRedoStateChanged, AddressOf UndoRedoStateChanged
            myDocument.Restore(myDocument.Text, 0)
        End Set
    End Property

    Public ReadOnly Property Caret() As Caret
        Get
            Return myCaret
        End Get
    End Property

    ''' <summary>The editor's only view.</summary>
    Public ReadOnly Property SelectedView() As EditorView
        Get
            Return myView
        End Get
    End Property

    ''' <summary>The options the find form last searched with; incremental search uses them.</summary>
    Friend Property LastFindReplaceOptions As FindReplaceOptions

    ' Mono does not lay out a docked child of a plain control, so the box is sized here.
    Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
        Box.SetBounds(0, 0, ClientSize.Width, ClientSize.Height)
        MyBase.OnLayout(e)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Box.Focus()
    End Sub

    ' Shows text that did not come from typing, without recording it for undo.
    Friend Sub ShowText(ByVal text As String, ByVal caret As Integer)
        showing = True
        Try
            Box.Text = text
            Box.Select(Math.Min(caret, Box.TextLength), 0)
        Finally
            showing = False
        End Try
        CheckSelection()
    End Sub

    ''' <summary>Replaces the characters from start, length long, as one undoable edit, and selects the result.</summary>
    Friend Sub ReplaceRange(ByVal start As Integer, ByVal length As Integer, ByVal replacement As String, ByVal selectResult As Boolean)
        Dim oldCaret As Integer = Box.SelectionStart
        Dim t As String = Box.Text
        Dim newText As String = t.Substring(0, start) & replacement & t.Substring(start + length)
        ShowText(newText, start)
        myDocument.Edited(Box.Text, oldCaret)
        If selectResult Then Box.Select(start, replacement.Length) Else Box.Select(start + replacement.Length, 0)
        Box.ScrollToCaret()
        CheckSelection()
    End Sub

    Private Sub BoxKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        caretBeforeEdit = Box.SelectionStart
        OnKeyDown(e)
    End Sub

    Private Sub BoxTextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If showing Then Return
        myDocument.Edited(Box.Text, caretBeforeEdit)
        caretBeforeEdit = Box.SelectionStart
        CheckSelection()
    End Sub

    Friend Sub CheckSelection()
        If Box.SelectionStart = lastStart AndAlso Box.SelectionLength = lastLength Then Return
        lastStart = Box.SelectionStart
        lastLength = Box.SelectionLength
        Dim p As Position = myCaret.DocumentPosition
        Dim lineText As String = Box.Text.Substring(myDocument.LineStart(p.Line), p.Character)
        Dim column As Integer = 0
        For Each c As Char In lineText
            column = If(c = ControlChars.Tab, (column \ TabSize + 1) * TabSize, column + 1)
        Next
        RaiseEvent SelectionChanged(Me, New SelectionEventArgs(New Position(p.Line + 1, p.Character + 1), column + 1))
    End Sub

    Private Sub LanguageLoaded(ByVal sender As Object, ByVal e As SyntaxLanguageEventArgs)
        RaiseEvent DocumentSyntaxLanguageLoaded(Me, e)
    End Sub

    Private Sub UndoRedoStateChanged(ByVal sender As Object, ByVal e As UndoRedoStateChangedEventArgs)
        RaiseEvent DocumentUndoRedoStateChanged(Me, e)
    End Sub
End Class

''' <summary>The editing commands of an editor's view; line commands act on every line the selection touches.</summary>
Public Class EditorView
    Private ReadOnly editor As SyntaxEditor
    Private ReadOnly myFindReplace As ViewFindReplace

    Friend Sub New(ByVal editor As SyntaxEditor)
        Me.editor = editor
        myFindReplace = New ViewFindReplace(editor)
    End Sub

    Public ReadOnly Property FindReplace() As ViewFindReplace
        Get
            Return myFindReplace
        End Get
    End Property

    Public ReadOnly Property CurrentDocumentLine() As DocumentLine
        Get
            Return New DocumentLine(editor.Document, editor.Caret.DocumentPosition.Line)
        End Get
    End Property

    ''' <summary>
    ''' Here this is always the whole document's language. SyntaxEditor returns the language at the
    ''' caret's context, which can differ in a document that mixes languages.
    ''' </summary>
    Public Function GetCurrentLanguageForContext() As SyntaxLanguage
        Return editor.Document.Language
    End Function

    ''' <summary>Inserts a file's text at the caret, in place of any selection.</summary>
    Public Sub InsertFile(ByVal path As String)
        editor.ReplaceRange(editor.Box.SelectionStart, editor.Box.SelectionLength, File.ReadAllText(path), False)
    End Sub

    Public Sub CutToClipboard()
        editor.Box.Cut()
    End Sub

    Public Sub CopyToClipboard()
        editor.Box.Copy()
    End Sub

    Public Sub PasteFromClipboard()
        editor.Box.Paste()
    End Sub

    Public Sub Indent()
        EditLines(Function(l) ControlChars.Tab & l)
    End Sub

    ''' <summary>Removes one tab, or up to one tab's width of spaces, from the start of each line.</summary>
    Public Sub Outdent()
        EditLines(Function(l)
                      If l.StartsWith(ControlChars.Tab) Then Return l.Substring(1)
                      Dim n As Integer = 0
                      While n < SyntaxEditor.TabSize AndAlso n < l.Length AndAlso l(n) = " "c
                          n += 1
                      End While
                      Return l.Substring(n)
                  End Function)
    End Sub

    ''' <summary>Puts the language's line comment before each line; plain text has none.</summary>
    Public Sub CommentLines()
        Dim mark As String = editor.Document.Language.LineCommentDelimiter
        If mark.Length = 0 Then Return
        EditLines(Function(l) mark & l)
    End Sub

    Public Sub UncommentLines()
        Dim mark As String = editor.Document.Language.LineCommentDelimiter
        If mark.Length = 0 Then Return
        EditLines(Function(l)
                      Dim lead As Integer = l.Length - l.TrimStart().Length
                      If l.Substring(lead).StartsWith(mark) Then Return l.Remove(lead, mark.Length)
                      Return l
                  End Function)
    End Sub

    ''' <summary>Turns each line's leading spaces into tabs where they fill a whole tab.</summary>
    Public Sub TabifySelectedLines()
        EditLines(Function(l)
                      Dim lead As String = l.Substring(0, l.Length - l.TrimStart(" "c, ControlChars.Tab).Length)
                      Dim width As Integer = Expand(lead).Length
                      Return New String(ControlChars.Tab, width \ SyntaxEditor.TabSize) & New String(" "c, width Mod SyntaxEditor.TabSize) & l.Substring(lead.Length)
                  End Function)
    End Sub

    ''' <summary>Turns each line's leading tabs into spaces.</summary>
    Public Sub UntabifySelectedLines()
        EditLines(Function(l)
                      Dim lead As String = l.Substring(0, l.Length - l.TrimStart(" "c, ControlChars.Tab).Length)
                      Return Expand(lead) & l.Substring(lead.Length)
                  End Function)
    End Sub

    Private Shared Function Expand(ByVal lead As String) As String
        Dim width As Integer = 0
        For Each c As Char In lead
            width = If(c = ControlChars.Tab, (width \ SyntaxEditor.TabSize + 1) * SyntaxEditor.TabSize, width + 1)
        Next
        Return New String(" "c, width)
    End Function

    Public Sub GotoNextLineIndicator(ByVal name As String)
        GotoLineIndicator(name, True)
    End Sub

    Public Sub GotoPreviousLineIndicator(ByVal name As String)
        GotoLineIndicator(name, False)
    End Sub

    ' Moves to the next (or previous) marked line, wrapping round the document.
    Private Sub GotoLineIndicator(ByVal name As String, ByVal forward As Boolean)
        Dim lines As List(Of Integer) = editor.Document.LineIndicators.LinesWith(name)
        If lines.Count = 0 Then Return
        Dim current As Integer = editor.Caret.DocumentPosition.Line
        Dim target As Integer
        If forward Then
            target = lines.Find(Function(l) l > current)
            If target <= current Then target = lines(0)
        Else
            Dim before As List(Of Integer) = lines.FindAll(Function(l) l < current)
            target = If(before.Count > 0, before(before.Count - 1), lines(lines.Count - 1))
        End If
        GoToLine(target)
    End Sub

    Friend Sub GoToLine(ByVal line As Integer)
        editor.Caret.Offset = editor.Document.LineStart(line)
    End Sub

    ' Rewrites every line the selection touches as one undoable edit and selects those lines.
    Private Sub EditLines(ByVal change As Func(Of String, String))
        Dim doc As Document = editor.Document
        Dim box As TextBox = editor.Box
        Dim first As Integer = doc.LineOf(box.SelectionStart)
        Dim lastOffset As Integer = box.SelectionStart + box.SelectionLength
        Dim last As Integer = doc.LineOf(lastOffset)
        If box.SelectionLength > 0 AndAlso lastOffset = doc.LineStart(last) AndAlso last > first Then last -= 1
        Dim start As Integer = doc.LineStart(first)
        Dim finish As Integer = doc.LineStart(last + 1)
        Dim block As String = box.Text.Substring(start, finish - start)
        Dim lines As String() = block.Split(ControlChars.Lf)
        Dim count As Integer = If(finish < box.TextLength OrElse block.EndsWith(ControlChars.Lf), lines.Length - 1, lines.Length)
        For i As Integer = 0 To count - 1
            Dim cr As Boolean = lines(i).EndsWith(ControlChars.Cr)
            Dim body As String = If(cr, lines(i).Substring(0, lines(i).Length - 1), lines(i))
            lines(i) = change(body) & If(cr, ControlChars.Cr, "")
        Next
        editor.ReplaceRange(start, block.Length, String.Join(ControlChars.Lf, lines), True)
    End Sub
End Class
