' Declares Windows Installer functions from msi.dll for P/Invoke. They enumerate installed
' products, a product's patches and its features by zero-based index, and read a product property
' into a buffer whose size the caller supplies. Auto picks the ANSI or Unicode entry point, and
' each call returns an MsiError code.
Imports System.Text

Namespace WindowsInstaller
Public Class MSIInterop

    Private Const MSI_LIB As String = "msi"

    Public Declare Auto Function MsiEnumProducts Lib "msi" (ByVal index As UInt32, ByVal product As StringBuilder) As MsiError
    Public Declare Auto Function MsiEnumPatches Lib "msi" (ByVal product As String, ByVal index As UInt32, ByVal patch As StringBuilder, ByVal transform As StringBuilder, ByRef transformSize As UInt32) As MsiError
    Public Declare Auto Function MsiGetProductInfo Lib "msi" (ByVal product As String, ByVal propertyName As String, ByVal value As StringBuilder, ByRef valueSize As UInt32) As MsiError
    Public Declare Auto Function MsiEnumFeatures Lib "msi" (ByVal product As String, ByVal index As UInt32, ByVal feature As StringBuilder, ByVal featureParent As StringBuilder) As MsiError

End Class
End Namespace
