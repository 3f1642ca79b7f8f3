''' <summary>
''' Contract for a store of license certificates: it finds certificates for a publisher and product,
''' optionally narrowed by key, feature, version and host, and it lists, creates, adds from text and
''' removes certificates. It also holds a license key, processes a transport file named by path and
''' reports a host ID; HasLicensesForProduct takes its version as plain text.
''' </summary>
<System.Runtime.InteropServices.Guid("793A354A-5467-421D-93C7-3708E8D271D0")> _
Public Interface ILicenseRepository

    Function GetLicensesForProduct(ByVal tPublisherID As String, ByVal productID As String) As RenroTia.garveza.LicenseCertificatesCollection
    Function GetLicensesForProduct(ByVal pubkey As String, ByVal tPublisherID As String, ByVal tProductID As String, ByVal tFeatureID As String, ByVal tVersion As IVersionString, ByVal tHostID As String) As RenroTia.garveza.LicenseCertificatesCollection
    Function HasLicensesForProduct(ByVal tPublisherID As String, ByVal tProductID As String, ByVal tFeatureID As String, ByVal tVersion As String) As Boolean

    ReadOnly Property LicenseCertificates() As RenroTia.garveza.ILicenseCertificatesCollection

    Property LicenseKey() As String

    Function NewLicense() As RenroTia.garveza.ILicenseCertificate
    Function AddLicense(ByVal licensetext As String) As Boolean
    Function RemoveLicense(ByVal cert As LicenseCertificate) As Boolean

    Sub ProcessTransportFile(ByVal fname As String)

    Function GetHostID() As String

End Interface
