''' <summary>
''' On Windows 5.1 or later, walks a control tree depth-first and gives each control whose immediate
''' base type is ButtonBase the System flat style, so the operating system draws it.
''' </summary>
Module Module1
    Private Function UseXPControls() As Boolean

        ' Version 5.1 and any later version give True; 5.0 and earlier give False.
        If Environment.OSVersion.Version.Major > 5 OrElse (Environment.OSVersion.Version.Major = 5 AndAlso Environment.OSVersion.Version.Minor > 0) Then
            Return True
        Else
            Return False
        End If

    End Function
    Friend Sub SetControlStyles(ByVal obj As Control)

        If UseXPControls() Then
            SetControlStylesR(obj)
        End If

    End Sub
    Private Sub SetControlStylesR(ByVal obj As Control)

        ' Only the immediate base type is compared, so Button or CheckBox match but a class
        ' derived from Button does not.
        If obj.GetType.BaseType Is GetType(ButtonBase) Then
            DirectCast(obj, ButtonBase).FlatStyle = FlatStyle.System
        End If

        Dim i As Integer

        For i = 0 To obj.Controls.Count - 1
            SetControlStylesR(obj.Controls(i))
        Next

    End Sub
End Module
