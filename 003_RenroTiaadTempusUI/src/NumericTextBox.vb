''' <summary>
''' A text box that takes digits only (and a leading minus sign when AllowNegativeValues is set);
''' Value is its number, 0 when empty.
''' </summary>
Public Class NumericTextBox
    Inherits TextBox

    Public AllowNegativeValues As Boolean = False

    Public Property Value() As Integer
        Get
            Dim n As Integer
            If Integer.TryParse(Text, n) Then Return n
            Return 0
        End Get
        Set(ByVal newValue As Integer)
            Text = newValue.ToString
        End Set
    End Property

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then
        ElseIf e.KeyChar = "-"c AndAlso AllowNegativeValues AndAlso SelectionStart = 0 AndAlso Not Text.StartsWith("-") Then
        Else
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub
End Class
