' Orders ListViewObject items by the GetDescription text of their wrapped objects, for any sort
' that takes an IComparer; Nothing sorts first.
Imports RenroTia.adTempus.Client

Public Class ObjectListSorter
    Implements IComparer

    Public sortDescending As Boolean = False

    ' comparer for sorting object lists
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        If x Is Nothing Then
            If y Is Nothing Then Return 0
            Return -1
        ElseIf y Is Nothing Then
            Return 1
        End If

        ' x and y already neither null
        Dim xLVO As ListViewObject = CType(x, ListViewObject)
        Dim yLVO As ListViewObject = CType(y, ListViewObject)
        Dim obj1 As IADTObject = xLVO.obj, obj2 As IADTObject = yLVO.obj

        ' Swapping operands reverses the order, but the Nothing checks run first, so Nothing stays
        ' first when descending.
        If sortDescending Then
            Return obj2.GetDescription.CompareTo(obj1.GetDescription)
        End If

        Return obj1.GetDescription.CompareTo(obj2.GetDescription)
    End Function
End Class
