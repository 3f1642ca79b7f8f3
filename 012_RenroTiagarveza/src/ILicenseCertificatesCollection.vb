''' <summary>
''' COM-visible read-only list of license certificates, exposing a count and access by index.
''' </summary>
<System.Runtime.InteropServices.Guid("2686B5EE-6789-4272-BE09-F0F9FAC46705")> _
Public Interface ILicenseCertificatesCollection

    ReadOnly Property Count() As Integer
    ReadOnly Property Item(ByVal index As Integer) As ILicenseCertificate

End Interface
