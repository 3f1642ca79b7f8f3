''' <summary>
''' Contract for one license certificate: its number, account, copy count, type and duration, the
''' publisher, product and feature it covers, a version range, optional start and end dates, a host
''' ID and free-text fields, plus a read-only fingerprint, format version and XML text. Only
''' implementations can set the publisher fields, because they are read-only here.
''' </summary>
<System.Runtime.InteropServices.Guid("1E2A392B-3434-49D3-AF4F-F317AB174041")> _
Public Interface ILicenseCertificate

    Property Duration() As LicenseDurationEnum
    Property LicenseNumber() As String
    Property LicenseAccountNumber() As String
    Property LicensedCopies() As Integer
    Property LicenseType() As LicenseTypeEnum

    ReadOnly Property PublisherID() As String
    ReadOnly Property PublisherDescription() As String
    Property ProductID() As String
    Property ProductDescription() As String
    Property FeatureID() As String
    Property FeatureDescription() As String
    Property MinimumVersion() As IVersionString
    Property MaximumVersion() As IVersionString
    Property StartDate() As INullableDateTime
    Property EndDate() As INullableDateTime
    Property HostID() As String
    Property CustomerInformation() As String
    Property SupportInformation() As String
    Property LicenseInformation() As String
    Property AdditionalProperties() As String
    Property IssueDate() As DateTime

    ReadOnly Property Fingerprint() As String
    ReadOnly Property Version() As Integer

    ReadOnly Property OuterXML() As String

    ''' <summary>
    ''' Takes the same key, publisher, product, feature, version and host values as the filtering
    ''' GetLicensesForProduct overload of the repository.
    ''' </summary>
    Function ValidFor(ByVal pubkey As String, ByVal tPublisherID As String, ByVal tProductID As String, ByVal tFeatureID As String, ByVal tVersion As IVersionString, ByVal tHostID As String) As Boolean

    Function VerifySignature(ByVal keyString As String) As Boolean

End Interface
