''' <summary>
''' An entry of dlgValueSelector or dlgGroupedValueSelector: the text it is listed under and the
''' description shown when it is selected. Subclasses carry the value chosen.
''' </summary>
Public Class ValueSelectorItem
    Public Text As String = ""

    Public Overridable ReadOnly Property Description() As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class
