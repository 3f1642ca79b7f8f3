' Draws a DataGrid boolean column that behaves like the base check box while Enabled is True. When
' Enabled is False it fills the cell itself and draws one of two embedded bitmaps, which the
' constructor loads once. The bitmap is chosen from the cell's value.
Option Compare Text

Imports System.Drawing

Public Class DataGridCustomBoolColumn
  Inherits DataGridBoolColumn

  Public Enabled As Boolean = True

  Private checkedImage As Image
  Private uncheckedImage As Image

  Public Sub New()
    Dim stream = Me.GetType.Assembly.GetManifestResourceStream(utils.ResourcePrefix() & ".checked.bmp")
    checkedImage = New Bitmap(stream)

    stream = Me.GetType.Assembly.GetManifestResourceStream(utils.ResourcePrefix() & ".unchecked.bmp")
    uncheckedImage = New Bitmap(stream)
  End Sub

  Protected Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
    If (Enabled) Then
      MyBase.Paint(g, bounds, source, rowNum, backBrush, foreBrush, alignToRight)
    Else
      g.FillRectangle(backBrush, bounds)
      ' Centres horizontally and then shifts left by 7 pixels, e.g. bounds.X=10, Width=40 gives
      ' 10+20-7=23.
      Dim x As Integer = CInt(bounds.X + bounds.Width / 2.0 - 7.0)
      Dim cellValue As Object = GetColumnValueAtRow(source, rowNum)
      ' DBNull and False both draw the unchecked bitmap.
      If Not IsDBNull(cellValue) AndAlso CBool(cellValue) Then
        g.DrawImageUnscaled(checkedImage, x, bounds.Y + 1)
      Else
        g.DrawImageUnscaled(uncheckedImage, x, bounds.Y + 1)
      End If
    End If
  End Sub

End Class
