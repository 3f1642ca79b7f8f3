' Shared helpers for Windows Forms screens: wait-cursor control, selecting combo box entries by
' object ID or enum value, and reordering or redrawing list entries in place. Option Compare Text
' makes every = and <> string comparison in this module case-insensitive, so object IDs match
' regardless of letter case. PushWaitCursor and PopWaitCursor share one module-level stack and are
' used in pairs, while the ShowHourglass overloads bypass that stack and simply set the wait or
' default cursor.
Option Compare Text

Imports RenroTia.adTempus.Client

Public Module UI_Utilities
    ''' <summary>
    ''' Holds the cursor that was current before each PushWaitCursor, so nested pushes are undone in
    ''' reverse order.
    ''' </summary>
    Private cursorStack As New Stack(Of Cursor)

    Public Sub SetControlStyles(ByVal obj As Control)
    End Sub

    Public Sub ShowHourglass(ByVal bShow As Boolean)
        If bShow Then
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Public Sub ShowHourglass(ByVal frm As Form, ByVal bShow As Boolean)
        ShowHourglass(bShow)
    End Sub

    Public Sub PushWaitCursor()
        cursorStack.Push(Cursor.Current)
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub PopWaitCursor()
        If cursorStack.Count > 0 Then
            Cursor.Current = cursorStack.Pop()
        Else
            ' A pop with nothing pushed falls back to the default cursor instead of throwing on an
            ' empty stack.
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Public Function SelectComboboxObjectItem(ByVal cb As ComboBox, ByVal obj As IADTObject) As Boolean
        If obj Is Nothing Then
            ' A null object is handled as an empty ID, which skips the search, clears the
            ' selection and returns False.
            Return SelectComboboxObjectItem(cb, "")
        End If
        Return SelectComboboxObjectItem(cb, obj.OID)
    End Function

    Public Function SelectComboboxObjectItem(ByVal cb As ComboBox, ByVal oid As String) As Boolean
        If oid <> "" Then
            For i As Integer = 0 To cb.Items.Count - 1
                ' Items are expected to be ADTObjectHolder entries; the first whose OID matches,
                ' ignoring case, becomes selected.
                If CType(cb.Items(i), ADTObjectHolder).OID = oid Then
                    cb.SelectedIndex = i
                    Return True
                End If
            Next
        End If
        cb.SelectedIndex = -1
        Return False
    End Function

    Public Function SelectComboboxEnumItem(ByVal cb As ComboBox, ByVal obj As Object) As Boolean
        If obj IsNot Nothing Then
            For i As Integer = 0 To cb.Items.Count - 1
                ' Items are expected to be ListData entries, and both sides are compared as
                ' integers, so an enum argument whose numeric value is 2 selects the item whose
                ' value converts to 2.
                If CInt(CType(cb.Items(i), ListData).value) = CInt(obj) Then
                    cb.SelectedIndex = i
                    Return True
                End If
            Next
        End If
        cb.SelectedIndex = -1
        Return False
    End Function

    Public Sub RefreshListText(ByVal list As ListBox)
        If list.SelectedIndex < 0 Then Return
        Dim item As Object
        Dim index As Integer = list.SelectedIndex
        item = list.SelectedItem
        ' Removing and reinserting the same object at the same index makes the list redraw that
        ' entry's text, after which the selection is put back.
        list.Items.RemoveAt(index)
        list.Items.Insert(index, item)
        list.SelectedItem = item
    End Sub

    Public Sub RefreshListText(ByVal list As ComboBox)
        If list.SelectedIndex < 0 Then Return
        list.BeginUpdate()
        Dim item As Object
        Dim index As Integer = list.SelectedIndex
        item = list.SelectedItem
        list.Items.RemoveAt(index)
        list.Items.Insert(index, item)
        list.SelectedItem = item
        list.EndUpdate()
    End Sub

    Public Sub RemoveItem(ByVal list As ListBox, ByVal index As Integer)
        If index < 0 Or index >= list.Items.Count Then Return
        list.Items.RemoveAt(index)
        ' Removing the last of three items (index 2) leaves two, so selection moves to index 1;
        ' removing the only item sets index -1 and clears the selection.
        If index >= list.Items.Count Then
            list.SelectedIndex = index - 1
        Else
            list.SelectedIndex = index
        End If
    End Sub

    Public Function MoveSelectedItemUp(ByVal list As ListBox) As Boolean
        If list.SelectedIndex <= 0 Then Return False
        Dim item As Object
        Dim index As Integer = list.SelectedIndex
        item = list.SelectedItem
        list.Items.RemoveAt(index)
        list.Items.Insert(index - 1, item)
        list.SelectedIndex = index - 1
        Return True
    End Function

    Public Function MoveSelectedItemDown(ByVal list As ListBox) As Boolean
        ' The last item cannot move further down; otherwise it is reinserted one slot later, so
        ' index 1 of 4 becomes index 2.
        If list.SelectedIndex < 0 Or list.SelectedIndex >= list.Items.Count - 1 Then Return False
        Dim item As ADTObjectHolder
        Dim index As Integer = list.SelectedIndex
        item = CType(list.SelectedItem, ADTObjectHolder)
        list.Items.RemoveAt(index)
        list.Items.Insert(index + 1, item)
        list.SelectedIndex = index + 1
        Return True
    End Function

    Public Sub ShowHourglass(ByVal frm As Control, ByVal setting As Boolean)
        If setting Then
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Public Function RemoteAgentStatusDescription(ByVal agent As RemoteAgent) As String
        Dim sb As New System.Text.StringBuilder()
        If Not agent.Enabled Then
            sb.Append("Disabled")
        ElseIf agent.IsConnected Then
            sb.Append("Connected")
        Else
            sb.Append("Not connected")
            ' For an enabled but disconnected agent, any last error follows a colon, giving "Not
            ' connected: " and the message.
            If agent.LastErrorMessage.Length > 0 Then
                sb.Append(": " & agent.LastErrorMessage)
            End If
        End If
        Return sb.ToString()
    End Function
End Module
