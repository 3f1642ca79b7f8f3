' Shows a read-only DataGrid column that draws each cell's value as a string at the cell's
' top-left corner, in the font given to the constructor. All three Paint overloads go through
' DrawText, and only the overload that takes brushes clears the background first. Edit and Abort
' do nothing and Commit always reports success, so the column never changes data. Height follows
' the font, and the preferred width is fixed.
Option Compare Text

Imports System.Drawing

''' <summary>
''' Summary description for DataGridLabelColumn.
''' </summary>
Friend Class DataGridLabelColumn
  Inherits DataGridColumnStyle

  ''' <summary>
  ''' GetPreferredSize returns this width whatever the cell's value is.
  ''' </summary>
  Const minWidth As Integer = 100
  Private formFont As Font

  ''' <summary>
  ''' Text is always black, and the foreBrush passed to Paint is ignored.
  ''' </summary>
  Private drawBrush As New SolidBrush(Color.Black)

  Public Sub New(ByVal f As Font)
    formFont = f
    Me.Alignment = HorizontalAlignment.Left
    Me.ReadOnly = True
  End Sub

  Private Sub DrawText(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal txt As String)
    ' A null or DBNull cell converts to an empty string, so nothing is drawn for it.
    If (txt.Length = 0) Then
      Exit Sub
    End If

    g.DrawString(txt, formFont, drawBrush, bounds.X, bounds.Y)
  End Sub

  Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer)
    DrawText(g, bounds, System.Convert.ToString(GetColumnValueAtRow(source, rowNum)))
  End Sub

  Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal alignToRight As Boolean)
    DrawText(g, bounds, System.Convert.ToString(GetColumnValueAtRow(source, rowNum)))
  End Sub

  Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
    g.FillRectangle(backBrush, bounds)
    DrawText(g, bounds, System.Convert.ToString(GetColumnValueAtRow(source, rowNum)))
  End Sub

  Protected Overrides Sub Abort(ByVal rowNum As Integer)
  End Sub

  Protected Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal isreadonly As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
  End Sub

  Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
    Return True
  End Function

  Protected Overrides Function GetMinimumHeight() As Integer
    Return formFont.Height
  End Function

  Protected Overrides Function GetPreferredHeight(ByVal g As Graphics, ByVal value As Object) As Integer
    Return formFont.Height
  End Function

  Protected Overrides Function GetPreferredSize(ByVal g As Graphics, ByVal value As Object) As Size
    Dim s As Size
    s.Width = minWidth
    s.Height = formFont.Height
    Return s
  End Function

End Class
