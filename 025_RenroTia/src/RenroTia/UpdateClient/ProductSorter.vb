' Orders Product objects alphabetically by comparing their ProductName values with CompareTo, for
' any sort that takes this comparer.
Namespace RenroTia.UpdateClient
Friend Class ProductSorter
    Implements IComparer(Of Product)

    Public Function Compare(ByVal x As Product, ByVal y As Product) As Integer Implements System.Collections.Generic.IComparer(Of Product).Compare
        Return x.ProductName.CompareTo(y.ProductName)
    End Function
End Class
End Namespace
