' Stand-in for the third-party ActiproSoftware.SyntaxEditor library (not served by any registry):
' the document behind the editor, with its text, language, undo/redo history and line indicators.

Public Enum OutliningMode
    None
    Manual
    Automatic
End Enum

''' <summary>Holds the outlining mode; the stand-in draws no outlining.</summary>
Public Class OutliningManager
    Private myMode As OutliningMode = OutliningMode.None

    Public Property Mode() As OutliningMode
        Get
            Return myMode
        End Get
        Set(ByVal value As OutliningMode)
            myMode = value
        End Set
    End Property
End Class

''' <summary>A line and a character index in it, both counted from zero (or from one, for display).</summary>
Public Class Position
    Private ReadOnly myLine As Integer
    Private ReadOnly myCharacter As Integer

    Public Sub New(ByVal line As Integer, ByVal character As Integer)
        myLine = line
        myCharacter = character
    End Sub

    Public ReadOnly Property Line() As Integer
        Get
            Return myLine
        End Get
    End Property

    Public ReadOnly Property Character() As Integer
        Get
            Return myCharacter
        End Get
    End Property
End Class

''' <summary>A mark on a document line, found again by its name.</summary>
Public Class LineIndicator
    Private ReadOnly myName As String

    Public Sub New(ByVal name As String)
        myName = name
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return myName
        End Get
    End Property
End Class

Public Class BookmarkLineIndicator
    Inherits LineIndicator

    Public Shared ReadOnly DefaultName As String = "Bookmark"

    Public Sub New()
        MyBase.New(DefaultName)
    End Sub
End Class

''' <summary>The line indicators of a document, each on a line index.</summary>
Public Class DocumentLineIndicatorCollection
    Friend ReadOnly Items As New List(Of KeyValuePair(Of Integer, LineIndicator))

    Public Sub Add(ByVal indicator As LineIndicator, ByVal lineIndex As Integer)
        Items.Add(New KeyValuePair(Of Integer, LineIndicator)(lineIndex, indicator))
    End Sub

    Public Sub Clear(ByVal name As String)
        Items.RemoveAll(Function(p) p.Value.Name = name)
    End Sub

    Friend Function LinesWith(ByVal name As String) As List(Of Integer)
        Dim lines As New List(Of Integer)
        For Each p In Items
            If p.Value.Name = name AndAlso Not lines.Contains(p.Key) Then lines.Add(p.Key)
        Next
        lines.Sort()
        Return lines
    End Function
End Class

''' <summary>The indicators on one line of a document.</summary>
Public Class LineIndicatorCollection
    Private ReadOnly all As DocumentLineIndicatorCollection
    Private ReadOnly lineIndex As Integer

    Friend Sub New(ByVal all As DocumentLineIndicatorCollection, ByVal lineIndex As Integer)
        Me.all = all
        Me.lineIndex = lineIndex
    End Sub

    Public Function Contains(ByVal name As String) As Boolean
        Return all.Items.Exists(Function(p) p.Key = lineIndex AndAlso p.Value.Name = name)
    End Function

    Public Sub Clear(ByVal name As String)
        all.Items.RemoveAll(Function(p) p.Key = lineIndex AndAlso p.Value.Name = name)
    End Sub
End Class

Public Class DocumentLine
    Private ReadOnly myIndicators As LineIndicatorCollection

    Friend Sub New(ByVal doc As Document, ByVal index As Integer)
        myIndicators = New LineIndicatorCollection(doc.LineIndicators, index)
    End Sub

    Public ReadOnly Property LineIndicators() As LineIndicatorCollection
        Get
            Return myIndicators
        End Get
    End Property
End Class

''' <summary>
''' Undo and redo over whole-text snapshots. Edits made less than a second apart undo together.
''' </summary>
Public Class UndoRedoManager
    Private ReadOnly doc As Document
    Private ReadOnly undoStack As New Stack(Of KeyValuePair(Of String, Integer))
    Private ReadOnly redoStack As New Stack(Of KeyValuePair(Of String, Integer))
    Private lastEdit As DateTime = DateTime.MinValue

    Friend Sub New(ByVal doc As Document)
        Me.doc = doc
    End Sub

    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return undoStack.Count > 0
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return redoStack.Count > 0
        End Get
    End Property

    Public Sub Undo()
        If Not CanUndo Then Return
        Dim before As Boolean() = {CanUndo, CanRedo}
        redoStack.Push(New KeyValuePair(Of String, Integer)(doc.Text, doc.CaretOffset))
        Dim s = undoStack.Pop()
        doc.Restore(s.Key, s.Value)
        lastEdit = DateTime.MinValue
        Notify(before)
    End Sub

    Public Sub Redo()
        If Not CanRedo Then Return
        Dim before As Boolean() = {CanUndo, CanRedo}
        undoStack.Push(New KeyValuePair(Of String, Integer)(doc.Text, doc.CaretOffset))
        Dim s = redoStack.Pop()
        doc.Restore(s.Key, s.Value)
        lastEdit = DateTime.MinValue
        Notify(before)
    End Sub

    ' Called with the text and caret as they were before a user edit.
    Friend Sub Record(ByVal oldText As String, ByVal oldCaret As Integer)
        Dim before As Boolean() = {CanUndo, CanRedo}
        If (DateTime.Now - lastEdit).TotalSeconds >= 1 OrElse undoStack.Count = 0 Then
            undoStack.Push(New KeyValuePair(Of String, Integer)(oldText, oldCaret))
        End If
        lastEdit = DateTime.Now
        redoStack.Clear()
        Notify(before)
    End Sub

    Friend Sub Reset()
        Dim before As Boolean() = {CanUndo, CanRedo}
        undoStack.Clear()
        redoStack.Clear()
        Notify(before)
    End Sub

    Private Sub Notify(ByVal before As Boolean())
        doc.RaiseUndoRedoStateChanged(New UndoRedoStateChangedEventArgs(before(0) <> CanUndo OrElse before(1) <> CanRedo))
    End Sub
End Class

Public Class UndoRedoStateChangedEventArgs
    Inherits EventArgs
    Private ReadOnly changed As Boolean

    Public Sub New(ByVal enabledStatesChanged As Boolean)
        changed = enabledStatesChanged
    End Sub

    ''' <summary>True when CanUndo or CanRedo changed.</summary>
    Public ReadOnly Property EnabledStatesChanged() As Boolean
        Get
            Return changed
        End Get
    End Property
End Class

Public Class SyntaxLanguageEventArgs
    Inherits EventArgs
    Private ReadOnly myLanguage As SyntaxLanguage

    Public Sub New(ByVal language As SyntaxLanguage)
        myLanguage = language
    End Sub

    Public ReadOnly Property Language() As SyntaxLanguage
        Get
            Return myLanguage
        End Get
    End Property
End Class

''' <summary>
''' The text an editor shows, with its language and history. Setting Text loads new content and
''' clears the undo history; edits typed in the editor are recorded for undo.
''' </summary>
Public Class Document
    Private myText As String = ""
    Private myLanguage As SyntaxLanguage = SyntaxLanguage.PlainText
    Private ReadOnly myUndoRedo As UndoRedoManager
    Private ReadOnly myOutlining As New OutliningManager()
    Private ReadOnly myIndicators As New DocumentLineIndicatorCollection()
    Private myEditor As SyntaxEditor

    Friend Event LanguageLoaded(ByVal sender As Object, ByVal e As SyntaxLanguageEventArgs)
    Friend Event UndoRedoStateChanged(ByVal sender As Object, ByVal e As UndoRedoStateChangedEventArgs)

    Public Sub New()
        myUndoRedo = New UndoRedoManager(Me)
    End Sub

    Public Property Filename As String = ""
    Public Property LanguageData As Object
    Public Property SemanticParsingEnabled As Boolean = True
    Public Property LexicalParsingEnabled As Boolean = True
    Public Property AutoCaseCorrectEnabled As Boolean

    Public Property Text() As String
        Get
            Return myText
        End Get
        Set(ByVal value As String)
            Restore(If(value, ""), 0)
            myUndoRedo.Reset()
        End Set
    End Property

    Public Property Language() As SyntaxLanguage
        Get
            Return myLanguage
        End Get
        Set(ByVal value As SyntaxLanguage)
            myLanguage = If(value, SyntaxLanguage.PlainText)
            RaiseEvent LanguageLoaded(Me, New SyntaxLanguageEventArgs(myLanguage))
        End Set
    End Property

    ''' <summary>
    ''' Reads a language definition: an XML element whose Key attribute names the language and whose
    ''' LineCommentDelimiter attribute gives its line comment. The key argument is not used.
    ''' </summary>
    Public Sub LoadLanguageFromXml(ByVal stream As Stream, ByVal encryptionKey As Integer)
        Dim x As New System.Xml.XmlDocument()
        x.Load(stream)
        Dim root As System.Xml.XmlElement = x.DocumentElement
        Language = New SyntaxLanguage(root.GetAttribute("Key"), root.GetAttribute("LineCommentDelimiter"))
    End Sub

    ''' <summary>Goes back to plain text.</summary>
    Public Sub ResetLanguage()
        Language = SyntaxLanguage.PlainText
    End Sub

    Public ReadOnly Property UndoRedo() As UndoRedoManager
        Get
            Return myUndoRedo
        End Get
    End Property

    Public ReadOnly Property Outlining() As OutliningManager
        Get
            Return myOutlining
        End Get
    End Property

    Public ReadOnly Property LineIndicators() As DocumentLineIndicatorCollection
        Get
            Return myIndicators
        End Get
    End Property

    Friend Sub Attach(ByVal editor As SyntaxEditor)
        myEditor = editor
    End Sub

    Friend ReadOnly Property CaretOffset() As Integer
        Get
            If myEditor Is Nothing Then Return 0
            Return myEditor.Caret.Offset
        End Get
    End Property

    ' A user edit in the editor: the old text goes to the undo history.
    Friend Sub Edited(ByVal newText As String, ByVal oldCaret As Integer)
        Dim oldText As String = myText
        myText = newText
        myUndoRedo.Record(oldText, oldCaret)
    End Sub

    ' The text is read back from the editor's box, so offsets in both always agree.
    Friend Sub Restore(ByVal text As String, ByVal caret As Integer)
        myText = text
        If myEditor IsNot Nothing Then
            myEditor.ShowText(text, caret)
            myText = myEditor.Box.Text
        End If
    End Sub

    Friend Sub RaiseUndoRedoStateChanged(ByVal e As UndoRedoStateChangedEventArgs)
        RaiseEvent UndoRedoStateChanged(Me, e)
    End Sub

    ''' <summary>Line index (from zero) of a character offset.</summary>
    Friend Function LineOf(ByVal offset As Integer) As Integer
        Dim n As Integer = 0
        For i As Integer = 0 To Math.Min(offset, myText.Length) - 1
            If myText(i) = ControlChars.Lf Then n += 1
        Next
        Return n
    End Function

    ''' <summary>Offset of the first character of a line; past the last line, the text's length.</summary>
    Friend Function LineStart(ByVal line As Integer) As Integer
        Dim offset As Integer = 0
        For n As Integer = 1 To line
            Dim i As Integer = myText.IndexOf(ControlChars.Lf, offset)
            If i < 0 Then Return myText.Length
            offset = i + 1
        Next
        Return offset
    End Function

    Friend ReadOnly Property LineCount() As Integer
        Get
            Return LineOf(myText.Length) + 1
        End Get
    End Property
End Class
