' Exposes license certificates as a read-only indexed list over the base ArrayList; only code in
' the same assembly can add or remove through the Friend members, and Item casts each entry back
' to the concrete certificate type.
Option Compare Text

Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

<Guid("4EFAF154-4C0E-4A59-ADF6-304B9EDB5DFD")> _
Public Class LicenseCertificatesCollection
	Inherits System.Collections.CollectionBase
	Implements ILicenseCertificatesCollection

	Public ReadOnly Property Count() As Integer Implements ILicenseCertificatesCollection.Count
		Get
			Return InnerList.Count()
		End Get
	End Property

	Friend Function Add(ByVal value As LicenseCertificate) As Integer
		' Returns the index of the appended item; duplicates are not checked here.
		Return InnerList.Add(value)
	End Function

	Friend Sub Remove(ByVal item As LicenseCertificate)
		InnerList.Remove(item)
	End Sub

	Public ReadOnly Property Item(ByVal index As Integer) As ILicenseCertificate Implements ILicenseCertificatesCollection.Item
		Get
			' Throws ArgumentOutOfRangeException for an index outside 0 to Count-1.
			Return DirectCast(InnerList.Item(index), LicenseCertificate)
		End Get
	End Property

End Class
