Imports RenroTia.garveza

''' <summary>
''' One row of the licence list: number, publisher, product, quantity, status and type, in the
''' order of the list's columns. The certificate goes with the row.
''' </summary>
Friend Class ListViewLicense
    Inherits ListViewItem

    Public certificate As LicenseCertificate

    Public Sub New(ByVal cert As LicenseCertificate)
        MyBase.New(cert.LicenseNumber)
        certificate = cert
        SubItems.Add(cert.PublisherDescription)
        SubItems.Add(cert.ProductDescription)
        SubItems.Add(cert.LicensedCopies.ToString)
        SubItems.Add(Status(cert))
        SubItems.Add(If(cert.IsTemporary, "Temporary", cert.LicenseType.ToString))
    End Sub

    Friend Shared Function Status(ByVal cert As LicenseCertificate) As String
        If Not cert.ValidateHostID Then Return "Other computer"
        If Not cert.StartDate.Null AndAlso Date.UtcNow < cert.StartDate.DateTime Then Return "Not yet valid"
        If Not cert.EndDate.Null AndAlso Date.UtcNow > cert.EndDate.DateTime Then Return "Expired"
        If Not cert.EndDate.Null Then Return "Expires " & cert.EndDate.DateTime.ToShortDateString
        Return "Valid"
    End Function
End Class
