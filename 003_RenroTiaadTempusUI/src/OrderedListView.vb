' Hosts a grid bound to a BindingList of ADTObjectHolder items and lets the user reorder them,
' with a 1-based position number drawn in each row header. The Add, Edit and Delete buttons never
' touch the list themselves; they raise events with the current index and item so the host does
' the work. The current row of the grid is the selection, read through SelectedIndex and
' SelectedItem. EnableButtons recomputes every button's state after load, selection changes, added
' or removed rows, read-only changes and GoToRow.
Imports Microsoft.VisualBasic.Strings
Imports ADTU = RenroTia.adTempus.UIShared
Imports System.ComponentModel
Public Class OrderedListView
    ''' <summary>
    ''' The host fills and reads this list through Items; once it is the grid's data source, list
    ''' changes appear as rows in the same order.
    ''' </summary>
    Private m_items As New BindingList(Of ADTU.ADTObjectHolder)
    ''' <summary>
    ''' Backs IsReadOnly; only the property setter also refreshes the buttons.
    ''' </summary>
    Public m_IsReadOnly As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        itemList.AutoGenerateColumns = False
    End Sub

    Private Sub OrderedListView_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Buttons are set once after binding so they match whatever row is current at first.
        itemList.DataSource = m_items
        EnableButtons()
    End Sub

    Private Sub itemList_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles itemList.DataError
        ' Handling DataError replaces the grid's default error dialog with the shared error
        ' display.
        ErrorHandling.ShowError(e.Exception, Nothing)
    End Sub

    Private Sub itemList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles itemList.DoubleClick
        ' Re-raises the grid's double-click as the control's own DoubleClick so the host can
        ' subscribe on the control.
        OnDoubleClick(e)
    End Sub

    ''' <summary>
    ''' Writes the 1-based position into the row header after the row is painted, so row index 0
    ''' shows "1", offset 20 px right and 4 px down from the row's corner.
    ''' </summary>
    Private Sub dataGridView1_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles itemList.RowPostPaint

        Dim brushColor As Color
        ' The current row uses the selection colour so its number stays readable on the
        ' highlighted header.
        If e.RowIndex = Me.SelectedIndex Then
            brushColor = itemList.RowHeadersDefaultCellStyle.SelectionForeColor
        Else
            brushColor = itemList.RowHeadersDefaultCellStyle.ForeColor
        End If

        Using b As SolidBrush = New SolidBrush(brushColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(), Me.itemList.DefaultCellStyle.Font, b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using


    End Sub

    ''' <summary>
    ''' AddItem passes -1 when no row is current.
    ''' </summary>
    Public Event AddItem(ByVal selectedIndex As Integer)
    Public Event DeleteItem(ByVal selectedIndex As Integer, ByVal item As ADTU.ADTObjectHolder)
    Public Event EditItem(ByVal selectedIndex As Integer, ByVal item As ADTU.ADTObjectHolder)
    Public Property IsReadOnly As Boolean
        Get
            Return m_IsReadOnly
        End Get
        Set(value As Boolean)
            m_IsReadOnly = value
            EnableButtons()
        End Set
    End Property

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        RaiseEvent AddItem(SelectedIndex)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        RaiseEvent EditItem(SelectedIndex, SelectedItem)
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        RaiseEvent DeleteItem(SelectedIndex, SelectedItem)
    End Sub

    Public ReadOnly Property Items As BindingList(Of ADTU.ADTObjectHolder)
        Get
            Return m_items
        End Get
    End Property

    Private Sub btnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveUp.Click
        Dim selPos As Integer = SelectedIndex
        ' The first row can't move up, and -1 (no current row) also exits.
        If selPos <= 0 Then Exit Sub

        ' After the swap this row holds the former neighbour, so it is deselected and GoToRow
        ' makes the moved item's new row current.
        itemList.Rows(selPos).Selected = False
        Dim a As ADTU.ADTObjectHolder = Me.Items(selPos)
        Me.Items.RemoveAt(selPos)
        ' With A, B, C and C at 2 selected: removing C and inserting it at 1 gives A, C, B, and
        ' row 1 becomes current.
        Me.Items.Insert(selPos - 1, a)
        GoToRow(selPos - 1)
    End Sub

    Private Sub btnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveDown.Click
        Dim selPos As Integer = SelectedIndex
        ' The last row can't move down; EnableButtons only enables this button for a current row
        ' that is not last.
        If selPos >= itemList.Rows.Count - 1 Then Exit Sub

        itemList.Rows(selPos).Selected = False
        Dim a As ADTU.ADTObjectHolder = Me.Items(selPos)
        Me.Items.RemoveAt(selPos)
        Me.Items.Insert(selPos + 1, a)
        GoToRow(selPos + 1)
    End Sub

    Public Sub GoToRow(ByVal index As Integer)
        ' Out-of-range indexes are ignored without error.
        If index < 0 Then Exit Sub
        If index >= itemList.Rows.Count Then Exit Sub

        ' Setting CurrentCell moves the current row that SelectedIndex reads; the grid needs at
        ' least two columns.
        itemList.CurrentCell = itemList.Rows(index).Cells(1)

        EnableButtons()
    End Sub

    Public ReadOnly Property SelectedItem As ADTU.ADTObjectHolder
        Get
            Dim selPos As Integer = SelectedIndex
            If selPos < 0 Then Return Nothing

            ' Grid rows map one-to-one onto list positions, so the row index indexes Items
            ' directly.
            Return Me.Items(selPos)
        End Get
    End Property

    Public ReadOnly Property SelectedIndex As Integer
        Get

            ' The current row, not the SelectedRows collection, defines the selection; an empty
            ' grid has none.
            If itemList.CurrentRow Is Nothing Then
                Return -1
            Else
                Return itemList.CurrentRow.Index
            End If


        End Get
    End Property

    Private Sub itemList_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles itemList.RowsAdded
        EnableButtons()
    End Sub

    Private Sub itemList_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles itemList.RowsRemoved
        EnableButtons()
    End Sub

    Private Sub itemList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles itemList.SelectionChanged
        EnableButtons()
    End Sub

    Private Sub EnableButtons()

        ' Every button starts disabled and only the ones that apply are re-enabled; Add depends on
        ' read-only alone.
        btnEdit.Enabled = False
        btnDelete.Enabled = False
        btnMoveDown.Enabled = False
        btnMoveUp.Enabled = False
        btnAdd.Enabled = Not IsReadOnly

        If SelectedIndex < 0 Then Exit Sub
        btnEdit.Enabled = True

        ' In read-only mode a selected row allows only Edit, relabelled View.
        If IsReadOnly Then
            btnEdit.Text = "View"
            Exit Sub
        End If

        btnDelete.Enabled = True
        ' A single item has nowhere to move. With three items, index 1 enables both moves and
        ' index 2 enables only Move Up.
        If Items.Count <= 1 Then Exit Sub

        If SelectedIndex <= 0 Then
            btnMoveUp.Enabled = False
        Else
            btnMoveUp.Enabled = True
        End If

        If SelectedIndex >= Items.Count - 1 Then
            btnMoveDown.Enabled = False
        Else
            btnMoveDown.Enabled = True
        End If

    End Sub

End Class
