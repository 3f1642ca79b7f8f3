Namespace RenroTia.UpdateClient
''' <summary>
''' The viewer's message list: a grid bound to MessageListItem rows with a check box column. A click
''' on the box raises ItemCheckChanged, whose handler may cancel it; a new current row raises
''' ItemSelected.
''' </summary>
Public Class MessageDataGridView
    Inherits DataGridView

    Public Event ItemCheckChanged(ByVal index As Integer, ByVal newCheckState As Boolean, ByVal item As MessageListItem, ByRef cancel As Boolean)
    Public Event ItemSelected(ByVal index As Integer, ByVal item As MessageListItem)

    Public Sub AddColumns()
        AutoGenerateColumns = False
        Columns.Clear()
        Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = "Selected", .HeaderText = "", .Width = 24, .ReadOnly = True})
        Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Headline", .HeaderText = "Message", .ReadOnly = True, .AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill})
        Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "Priority", .HeaderText = "Priority", .ReadOnly = True, .Width = 70})
    End Sub

    Public ReadOnly Property Item(ByVal index As Integer) As MessageListItem
        Get
            Return DirectCast(Rows(index).DataBoundItem, MessageListItem)
        End Get
    End Property

    Public Sub SetCheckState(ByVal index As Integer, ByVal state As Boolean)
        Item(index).Selected = state
        InvalidateRow(index)
    End Sub

    ''' <summary>
    ''' Unchecks every row but the one holding except.
    ''' </summary>
    Public Sub UncheckAll(ByVal except As MessageListItem)
        For i As Integer = 0 To Rows.Count - 1
            If Item(i) IsNot except Then SetCheckState(i, False)
        Next
    End Sub

    ''' <summary>
    ''' Toggles the row's box unless the row cannot be installed; the handler sees the new state
    ''' already set, and a cancel puts the old one back.
    ''' </summary>
    Public Sub ToggleCheck(ByVal index As Integer)
        Dim row As MessageListItem = Item(index)
        If Not row.CanInstall Then Return
        Dim cancel As Boolean = False
        row.Selected = Not row.Selected
        RaiseEvent ItemCheckChanged(index, row.Selected, row, cancel)
        If cancel Then row.Selected = Not row.Selected
        InvalidateRow(index)
    End Sub

    Protected Overrides Sub OnCellContentClick(ByVal e As DataGridViewCellEventArgs)
        MyBase.OnCellContentClick(e)
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = 0 Then ToggleCheck(e.RowIndex)
    End Sub

    Protected Overrides Sub OnSelectionChanged(ByVal e As EventArgs)
        MyBase.OnSelectionChanged(e)
        If CurrentRow IsNot Nothing AndAlso CurrentRow.Index >= 0 Then RaiseEvent ItemSelected(CurrentRow.Index, Item(CurrentRow.Index))
    End Sub
End Class
End Namespace
