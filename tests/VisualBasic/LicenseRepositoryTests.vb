' Tests the licence repository against a registry setting and a temporary folder that belong to
' one test instance. The constructor points RepositoryFileName at a file inside a random directory
' that does not exist yet, and Dispose removes both the key and the directory. Licences from
' Licence are unsigned, so they go in through AddLicense(cert, save), and signature handling is
' exercised only with input that must be refused. Tests that need the repository file on disk
' before opening create the directory themselves.
Imports Microsoft.Win32
Imports RenroTia.garveza

' 012: the licence repository, its path from the registry value RepositoryFileName that it reads
' (under Mono, HKLM lives in /etc/mono/registry). No certificate is signed here: the tests that add a
' licence begin behind the import's signature check, through the public AddLicense(cert, save).
' Tests that set the same registry value join this collection, so they don't run alongside.
<Collection("License repository")>
Public Class LicenseRepositoryTests
    Implements IDisposable

    Private Const KeyName As String = "SOFTWARE\RenroTia\License Repository"
    ''' <summary>
    ''' A new random folder name per instance; xUnit builds a new instance for each test, so tests
    ''' never share a repository file. Only the name is made here, not the folder.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly repositoryFile As String = Path.Combine(dir, "licenses.lanmedex")

    ' The publisher key that LicenseRepository.SetLicense checks against (public half only).
    Private Const VendorKey As String = "<RSAKeyValue><Modulus>pDjAcZwmvesV4RWYq2BHJhlDHcW4ZpDQ13dFj9HdJN6mxiJ2Mf9X43UMS6qdyX3fhsP0sMB6UQTBb+0LMmdsjuLT90HZthKed0czgWIRw2mEp9cAg1ATxZ0/TXQXt1bkBJa+nsBZKTSh7Iqq+3ip9h4qoDOZZaSKWhnx6sUbLus=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"
    ' Signed in name only: its digest and signature value match nothing; the key is the vendor's public one.
    Private Shared ReadOnly Tampered As String =
        "<licensecertificate version=""310"" issuer=""P"" licensenumber=""T-1""><Signature xmlns=""http://www.w3.org/2000/09/xmldsig#""><SignedInfo>" &
        "<CanonicalizationMethod Algorithm=""http://www.w3.org/TR/2001/REC-xml-c14n-20010315"" /><SignatureMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#rsa-sha1"" />" &
        "<Reference URI=""#d""><DigestMethod Algorithm=""http://www.w3.org/2000/09/xmldsig#sha1"" /><DigestValue>AAAAAAAAAAAAAAAAAAAAAAAAAAA=</DigestValue></Reference></SignedInfo>" &
        "<SignatureValue>" & New String("A"c, 171) & "=</SignatureValue><KeyInfo><KeyValue>" & VendorKey & "</KeyValue></KeyInfo>" &
        "<Object Id=""d""><LicenseNumber>T-1</LicenseNumber><ProductID>PROD</ProductID></Object></Signature></licensecertificate>"

    ''' <summary>
    ''' Runs before each test body, so the RepositoryFileName value already points into this
    ''' instance's folder when the test builds its LicenseRepository.
    ''' </summary>
    Public Sub New()
        Registry.LocalMachine.CreateSubKey(KeyName).SetValue("RepositoryFileName", repositoryFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' False keeps DeleteSubKey from throwing when the key is already gone; the recursive
        ' delete takes the repository file and any transport file with it.
        Registry.LocalMachine.DeleteSubKey(KeyName, False)
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
    End Sub

    ''' <summary>
    ''' Builds a new unsigned certificate on each call, bound to the host the repository reports,
    ''' for product PROD and feature F1 across versions 2.0 to 2.9; the validation test relies on
    ''' 2.5 lying inside and 3.0 outside that range.
    ''' </summary>
    Private Shared Function Licence(repository As LicenseRepository) As LicenseCertificate
        Dim cert As New LicenseCertificate With {.ProductID = "PROD", .HostID = repository.GetHostID(), .FeatureID = "F1"}
        cert.MinimumVersion.FromString("2.0")
        cert.MaximumVersion.FromString("2.9")
        Return cert
    End Function

    <Fact>
    Public Sub AddedLicenceIsListedAndSavedToTheSettingsPath()
        Dim repository As New LicenseRepository()
        Dim cert As LicenseCertificate = Licence(repository)

        ' True asks for a save, which the last assertion checks by finding the repository root
        ' element in the file.
        Assert.True(repository.AddLicense(cert, True))
        Assert.False(repository.AddLicense(Licence(repository), True)) ' same fingerprint
        Assert.Equal(1, repository.LicenseCertificates.Count)
        ' Same rather than Equal: the list keeps the very object passed in, which is why the
        ' validation test can change the certificate after adding it.
        Assert.Same(cert, repository.LicenseCertificates.Item(0))
        Assert.Contains("<licenserepository>", File.ReadAllText(repositoryFile))
    End Sub

    <Fact>
    Public Sub RemoveLicenseTakesItOffTheList()
        Dim repository As New LicenseRepository()
        Dim cert As LicenseCertificate = Licence(repository)
        repository.AddLicense(cert, False)

        ' The add passed False for saving, yet the test expects the repository file to exist once
        ' RemoveLicense returns True.
        Assert.True(repository.RemoveLicense(cert))
        Assert.Equal(0, repository.LicenseCertificates.Count)
        Assert.True(File.Exists(repositoryFile))
    End Sub

    <Theory>
    <InlineData("<licensefile>" & "<licensecertificate version=""310""><Object><LicenseNumber>U-1</LicenseNumber></Object></licensecertificate>" & "</licensefile>")>
    <InlineData("<licenserepository/>")>
    <InlineData(Nothing)>
    Public Sub ImportRefusesUnsignedTamperedOrForeignFiles(content As String)
        Dim transport As String = Path.Combine(dir, "in.adlc")
        Directory.CreateDirectory(dir)
        ' Nothing selects the tampered certificate wrapped in a licensefile, because attribute
        ' arguments must be constants and Tampered is built with New String at run time.
        File.WriteAllText(transport, If(content, "<licensefile>" & Tampered & "</licensefile>"))
        Dim repository As New LicenseRepository()

        Assert.Throws(Of InvalidLicenseException)(Sub() repository.ProcessTransportFile(transport))
        Assert.Equal(0, repository.LicenseCertificates.Count)
        ' A refused import must leave no repository file behind.
        Assert.False(File.Exists(repositoryFile))
    End Sub

    <Fact>
    Public Sub PastedTamperedLicenceIsRefused()
        Dim repository As New LicenseRepository()

        Assert.Throws(Of InvalidLicenseException)(Function() repository.AddLicense(Tampered))
        Assert.Equal(0, repository.LicenseCertificates.Count)
    End Sub

    <Fact>
    Public Sub OpeningSkipsTamperedCertificatesInTheRepositoryFile()
        Directory.CreateDirectory(dir)
        ' The file is written before construction, so opening it is what meets the tampered
        ' certificate; the expected count of 0 shows it is dropped without an exception.
        File.WriteAllText(repositoryFile, "<licenserepository>" & Tampered & "</licenserepository>")

        Assert.Equal(0, New LicenseRepository().LicenseCertificates.Count)
    End Sub

    <Fact>
    Public Sub ValidateChecksProductFeatureVersionHostAndDates()
        Dim repository As New LicenseRepository()
        Dim cert As LicenseCertificate = Licence(repository)
        repository.AddLicense(cert, False)

        ' PROD, F1 and 2.5 all match the licence, so only this call succeeds; each later call
        ' changes one thing: product, feature, version 3.0 above 2.9, a past end date, then the
        ' host.
        Assert.True(repository.HasLicensesForProduct("", "PROD", "F1", "2.5"))
        Assert.False(repository.HasLicensesForProduct("", "OTHER", "F1", "2.5"))
        Assert.False(repository.HasLicensesForProduct("", "PROD", "F2", "2.5"))
        Assert.False(repository.HasLicensesForProduct("", "PROD", "F1", "3.0"))
        cert.EndDate = New NullableDateTime(Date.UtcNow.AddDays(-1))
        Assert.False(repository.HasLicensesForProduct("", "PROD", "F1", "2.5"))
        ' Clearing EndDate before changing HostID makes the last failure depend on the host alone.
        cert.EndDate = New NullableDateTime()
        cert.HostID = "ANOTHER-HOST"
        Assert.False(repository.HasLicensesForProduct("", "PROD", "F1", "2.5"))
    End Sub

    <Fact>
    Public Sub UnsignedLicenceFailsThePublisherKeyCheck()
        Dim repository As New LicenseRepository()
        repository.AddLicense(Licence(repository), False)

        ' The same licence that matches with an empty first argument in the validation test yields
        ' none once the publisher key is given, since Licence never signs it.
        Assert.Equal(0, repository.GetLicensesForProduct(VendorKey, "", "PROD", "F1", New VersionString("2.5"), repository.GetHostID()).Count)
    End Sub

End Class
