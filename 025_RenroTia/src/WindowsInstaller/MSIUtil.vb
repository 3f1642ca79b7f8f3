' Wraps Windows Installer queries made through MSIInterop and keeps a shared, process-wide cache
' of ProductInformation objects keyed by product code. GetProductInformation and EnumerateProducts
' both read and fill that cache, so later lookups reuse the same objects until ClearCache empties
' it. ProductInstalled and PatchInstalled are built on GetProductInformation. The cache is a plain
' Dictionary with no locking.
Imports System.Text

Namespace WindowsInstaller
Public Class MSIUtil
    ''' <summary>
    ''' GetProductInformation adds only installed products, while EnumerateProducts adds each code
    ''' it enumerates without checking installation.
    ''' </summary>
    Private Shared productCache As Dictionary(Of String, WindowsInstaller.ProductInformation) = New Dictionary(Of String, WindowsInstaller.ProductInformation)

    Shared Sub ClearCache()
        productCache.Clear()
    End Sub


    Public Shared Function GetProductInformation(ByVal productCode As String) As ProductInformation
        Dim product As ProductInformation
        If productCache.ContainsKey(productCode) Then
            ' A cache hit is returned without re-checking installation, so a product removed after
            ' caching is still reported until ClearCache runs.
            Return productCache(productCode)
        End If
        product = New ProductInformation(productCode)
        ' Products that are not installed are never cached, so each such lookup constructs and
        ' checks a new ProductInformation.
        If Not product.ProductInstalled() Then
            Return Nothing
        End If
        productCache.Add(product.ProductCode, product)
        Return product
    End Function


    Public Shared Function GetMSIProperty(ByVal productCode As String, ByVal propertyKey As String) As String
        Dim msi_error As MsiError
        Dim value As StringBuilder
        Dim valueSize As UInt32 = 1000
        value = New StringBuilder(1000)
        msi_error = MSIInterop.MsiGetProductInfo(productCode, propertyKey, value, valueSize)
        ' Any result other than NoError, including a buffer too small for the value, yields an
        ' empty string. A missing property and a failed call therefore look the same.
        If (msi_error <> MsiError.NoError) Then
            Return ""
        Else
            Return value.ToString
        End If
    End Function

    Public Shared Function GetProductVersion(ByVal productID As String) As String
        Return GetMSIProperty(productID, "VersionString")
    End Function


    Public Shared Function EnumerateProducts() As Dictionary(Of String, ProductInformation)
        Dim pl As Dictionary(Of String, ProductInformation) = New Dictionary(Of String, ProductInformation)
        Dim p As ProductInformation
        Try
            Dim index As UInt32 = 0
            Dim productCode As StringBuilder
            Dim msi_error As MsiError
            Do
                ' 39 characters fits a braced GUID string, which is 38 characters, plus its
                ' terminating null.
                productCode = New StringBuilder(39)
                msi_error = MSIInterop.MsiEnumProducts(index, productCode)
                If msi_error = MsiError.NoError Then
                    ' Products that are already cached are taken from the cache and still
                    ' included in the list.
                    If productCache.ContainsKey(productCode.ToString) Then
                        p = productCache(productCode.ToString)
                    Else
                        p = New ProductInformation(productCode.ToString())
                        productCache.Add(p.ProductCode, p)
                    End If
                    pl.Add(p.ProductCode, p)
                End If
                ' The index advances on every pass, even after errors other than NoMoreItems, so
                ' the loop ends only on NoMoreItems or an exception.
                index += 1
            Loop Until msi_error = MsiError.NoMoreItems
        Catch ex As Exception

        End Try
        ' After an exception, the products gathered before it are still returned.
        Return pl
    End Function

    Public Shared Function ProductInstalled(ByVal productID As String) As Boolean
        Dim productInfo As WindowsInstaller.ProductInformation = WindowsInstaller.MSIUtil.GetProductInformation(productID)
        If productInfo Is Nothing Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' This method is not Shared, unlike the others here. It returns False when the product is not
    ''' installed and otherwise checks that product's Patches for the ID.
    ''' </summary>
    Public Function PatchInstalled(ByVal productID As String, ByVal patchID As String) As Boolean
        Dim productInfo As WindowsInstaller.ProductInformation = WindowsInstaller.MSIUtil.GetProductInformation(productID)
        If productInfo Is Nothing Then
            Return False
        End If
        Return productInfo.Patches.Contains(patchID)
    End Function

End Class
End Namespace
