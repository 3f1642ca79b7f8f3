' Stand-in for the third-party ActiproSoftware.SyntaxEditor library (not served by any registry):
' find/replace and go-to-line forms that search, replace and move the caret in an editor.

Public Class FindReplaceOptions
    Public Property FindText As String = ""
    Public Property ReplaceText As String = ""
    Public Property MatchCase As Boolean
    Public Property SearchUp As Boolean
End Class

Public Enum FindReplaceStatusChangeType
    Find
    Replace
    ReplaceAll
    NotFound
End Enum

Public Class FindReplaceStatusChangeEventArgs
    Inherits EventArgs
    Private ReadOnly myType As FindReplaceStatusChangeType

    Public Sub New(ByVal changeType As FindReplaceStatusChangeType)
        myType = changeType
    End Sub

    Public ReadOnly Property ChangeType() As FindReplaceStatusChangeType
        Get
            Return myType
        End Get
    End Property
End Class

Public Delegate Sub FindReplaceStatusChangeEventHandler(ByVal sender As Object, ByVal e As FindReplaceStatusChangeEventArgs)

''' <summary>The searching an editor's view does.</summary>
Public Class ViewFindReplace
    Private ReadOnly editor As SyntaxEditor
    Private ReadOnly myIncremental As IncrementalSearch

    Friend Sub New(ByVal editor As SyntaxEditor)
        Me.editor = editor
        myIncremental = New IncrementalSearch(editor)
    End Sub

    Public ReadOnly Property IncrementalSearch() As IncrementalSearch
        Get
            Return myIncremental
        End Get
    End Property

    ''' <summary>
    ''' Selects the next match after the selection (or the one before it, going up), wrapping round
    ''' the document once. Returns False when there is none.
    ''' </summary>
    Friend Shared Function FindNext(ByVal editor As SyntaxEditor, ByVal options As FindReplaceOptions, ByVal up As Boolean) As Boolean
        If options Is Nothing OrElse options.FindText.Length = 0 Then Return False
        Dim box As TextBox = editor.Box
        Dim text As String = box.Text
        ' Only MatchCase shapes the match here, as an exact or case-insensitive ordinal search.
        ' SyntaxEditor's own find options can also match whole words or use regular expressions,
        ' and this search never does either.
        Dim cmp As StringComparison = If(options.MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim i As Integer
        If up Then
            i = If(box.SelectionStart > 0, text.LastIndexOf(options.FindText, box.SelectionStart - 1, cmp), -1)
            If i < 0 AndAlso text.Length > 0 Then i = text.LastIndexOf(options.FindText, text.Length - 1, cmp)
        Else
            i = text.IndexOf(options.FindText, box.SelectionStart + box.SelectionLength, cmp)
            If i < 0 Then i = text.IndexOf(options.FindText, 0, cmp)
        End If
        If i < 0 Then Return False
        box.Select(i, options.FindText.Length)
        box.ScrollToCaret()
        editor.CheckSelection()
        Return True
    End Function
End Class

''' <summary>Searches again for the text the find form last looked for.</summary>
Public Class IncrementalSearch
    Private ReadOnly editor As SyntaxEditor

    Friend Sub New(ByVal editor As SyntaxEditor)
        Me.editor = editor
    End Sub

    Public Function PerformSearch(ByVal reverse As Boolean) As Boolean
        Return ViewFindReplace.FindNext(editor, editor.LastFindReplaceOptions, reverse)
    End Function
End Class

''' <summary>
''' A modeless find and replace window for one editor. Closing it hides it, so it can be shown again.
''' </summary>
Public Class FindReplaceForm
    Inherits Form

    Private ReadOnly editor As SyntaxEditor
    Private ReadOnly options As FindReplaceOptions
    Private ReadOnly findBox As New TextBox()
    Private ReadOnly replaceBox As New TextBox()
    Private ReadOnly matchCase As New CheckBox()
    Private ReadOnly searchUp As New CheckBox()
    Private ReadOnly status As New Label()

    Public Event StatusChanged As FindReplaceStatusChangeEventHandler

    Public Sub New(ByVal editor As SyntaxEditor, ByVal options As FindReplaceOptions)
        Me.editor = editor
        Me.options = options
        Text = "Find and Replace"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 150)

        AddLabel("Fi&nd what:", 12)
        AddLabel("Re&place with:", 40)
        findBox.SetBounds(100, 10, 210, 20)
        replaceBox.SetBounds(100, 38, 210, 20)
        matchCase.Text = "Match &case"
        matchCase.SetBounds(100, 66, 120, 20)
        searchUp.Text = "Search &up"
        searchUp.SetBounds(100, 88, 120, 20)
        status.SetBounds(12, 122, 300, 20)
        findBox.Text = options.FindText
        replaceBox.Text = options.ReplaceText
        matchCase.Checked = options.MatchCase
        searchUp.Checked = options.SearchUp
        Controls.AddRange(New Control() {findBox, replaceBox, matchCase, searchUp, status})

        Dim findNext As Button = AddButton("&Find Next", 10, AddressOf FindNextClick)
        AddButton("&Replace", 38, AddressOf ReplaceClick)
        AddButton("Replace &All", 66, AddressOf ReplaceAllClick)
        Dim closeButton As Button = AddButton("Close", 94, Sub(s, e) Hide())
        AcceptButton = findNext
        CancelButton = closeButton
    End Sub

    Private Sub AddLabel(ByVal text As String, ByVal top As Integer)
        Dim l As New Label()
        l.Text = text
        l.SetBounds(10, top, 88, 20)
        Controls.Add(l)
    End Sub

    Private Function AddButton(ByVal text As String, ByVal top As Integer, ByVal click As EventHandler) As Button
        Dim b As New Button()
        b.Text = text
        b.SetBounds(320, top, 90, 24)
        AddHandler b.Click, click
        Controls.Add(b)
        Return b
    End Function

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub TakeOptions()
        options.FindText = findBox.Text
        options.ReplaceText = replaceBox.Text
        options.MatchCase = matchCase.Checked
        options.SearchUp = searchUp.Checked
        editor.LastFindReplaceOptions = options
    End Sub

    Private Sub Report(ByVal type As FindReplaceStatusChangeType, ByVal message As String)
        status.Text = message
        RaiseEvent StatusChanged(Me, New FindReplaceStatusChangeEventArgs(type))
    End Sub

    Private Function FindOnce() As Boolean
        If ViewFindReplace.FindNext(editor, options, options.SearchUp) Then
            Report(FindReplaceStatusChangeType.Find, "")
            Return True
        End If
        Report(FindReplaceStatusChangeType.NotFound, "The text was not found.")
        Return False
    End Function

    Private Sub FindNextClick(ByVal sender As Object, ByVal e As EventArgs)
        TakeOptions()
        FindOnce()
    End Sub

    ' Replaces the selection when it is a match, then finds the next one.
    Private Sub ReplaceClick(ByVal sender As Object, ByVal e As EventArgs)
        TakeOptions()
        Dim box As TextBox = editor.Box
        Dim cmp As StringComparison = If(options.MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        If options.FindText.Length > 0 AndAlso String.Equals(box.SelectedText, options.FindText, cmp) Then
            editor.ReplaceRange(box.SelectionStart, box.SelectionLength, options.ReplaceText, False)
            Report(FindReplaceStatusChangeType.Replace, "")
        End If
        FindOnce()
    End Sub

    Private Sub ReplaceAllClick(ByVal sender As Object, ByVal e As EventArgs)
        TakeOptions()
        If options.FindText.Length = 0 Then Return
        Dim text As String = editor.Box.Text
        Dim cmp As StringComparison = If(options.MatchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim result As New System.Text.StringBuilder()
        Dim count As Integer = 0
        Dim at As Integer = 0
        Dim i As Integer = text.IndexOf(options.FindText, 0, cmp)
        While i >= 0
            result.Append(text, at, i - at).Append(options.ReplaceText)
            at = i + options.FindText.Length
            count += 1
            i = text.IndexOf(options.FindText, at, cmp)
        End While
        If count = 0 Then
            Report(FindReplaceStatusChangeType.NotFound, "The text was not found.")
            Return
        End If
        result.Append(text, at, text.Length - at)
        editor.ReplaceRange(0, text.Length, result.ToString(), False)
        Report(FindReplaceStatusChangeType.ReplaceAll, count & " occurrence(s) replaced.")
    End Sub
End Class

''' <summary>Asks for a line number and moves the editor's caret to the start of that line.</summary>
Public Class GoToLineForm
    Inherits Form

    Private ReadOnly editor As SyntaxEditor
    Private ReadOnly lineNumber As New NumericUpDown()

    Public Sub New(ByVal editor As SyntaxEditor)
        Me.editor = editor
        Dim count As Integer = editor.Document.LineCount
        Text = "Go To Line"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(260, 90)
        Dim l As New Label()
        l.Text = "Line number (1 - " & count & "):"
        l.SetBounds(10, 10, 240, 18)
        lineNumber.SetBounds(10, 30, 240, 20)
        lineNumber.Minimum = 1
        lineNumber.Maximum = count
        lineNumber.Value = editor.Caret.DocumentPosition.Line + 1
        Dim ok As New Button()
        ok.Text = "OK"
        ok.SetBounds(94, 58, 75, 24)
        ok.DialogResult = DialogResult.OK
        Dim cancel As New Button()
        cancel.Text = "Cancel"
        cancel.SetBounds(175, 58, 75, 24)
        cancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {l, lineNumber, ok, cancel})
        AcceptButton = ok
        CancelButton = cancel
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If DialogResult = DialogResult.OK Then editor.SelectedView.GoToLine(CInt(lineNumber.Value) - 1)
        MyBase.OnFormClosed(e)
    End Sub
End Class
