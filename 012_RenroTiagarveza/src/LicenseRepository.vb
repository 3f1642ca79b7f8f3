' Keeps the computer's license certificates in memory and persists them to one XML file, whose
' path comes from a registry value or a default under Program Files. Every constructor resolves
' the path and then loads the file; the key-taking constructor first verifies the key through
' SetLicense, which is what lets NewLicense issue certificates. AddLicense(String) and
' ProcessTransportFile check host and OEM status before adding, certificates stay unique by
' fingerprint, and changes are persisted by rewriting the whole file through SaveRepository.
' Queries scan the list and leave matching to LicenseCertificate.ValidFor or to plain ID
' comparison.
Option Compare Text

Option Strict On
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.Security.Cryptography
Imports log4net
Imports log4net.Appender

Imports Microsoft.Win32

Imports System.Runtime.InteropServices

'''<summary>
''' Handles creating a new license certificate, storing, and getting licenses for a product.
'''</summary>
<Guid("72D0DFC3-D2C0-4342-A202-42809D715B74")> _
Public Class LicenseRepository
    Implements ILicenseRepository

    Private ReadOnly log As ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Publisher identity taken from a verified key's additional properties and stamped onto
    ''' certificates made by NewLicense.
    ''' </summary>
    Private publisherID As String
    Private licensestring As String
    Private publisherDescription As String

    ''' <summary>
    ''' Set only by a successful SetLicense or by the Friend constructor; NewLicense refuses to work
    ''' without it.
    ''' </summary>
    Private isLicensed As Boolean

    ''' <summary>
    ''' Resolved in every constructor before loading; SaveRepository writes back to the same path.
    ''' </summary>
    Private repositoryfilename As String = ""

    ''' <summary>
    ''' Kept unique by fingerprint; every query scans it and every save writes all of it.
    ''' </summary>
    Private certs As New LicenseCertificatesCollection

    ''' <summary>
    ''' Constructor for the license manager
    ''' </summary>
    ''' <param name="licensekey">Required license key to enable license creation</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal licensekey As String)
        ' The key is checked before loading, so an invalid key throws InvalidLicenseException and
        ' no object is constructed.
        repositoryfilename = GetRepositoryName()
        SetLicense(licensekey)
        LoadRepository()
    End Sub

    ''' <summary>
    ''' Constuctor that will load the repository, without creating new license certificates
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        repositoryfilename = GetRepositoryName()
        LoadRepository()
        isLicensed = False
    End Sub

    Friend Sub New(ByVal pi As String, ByVal pd As String)
        repositoryfilename = GetRepositoryName()
        ' Skips key verification; callers in the assembly supply the publisher identity directly
        ' and are treated as licensed.
        LoadRepository()

        publisherID = pi
        publisherDescription = pd
        isLicensed = True
    End Sub

    Private Function GetRepositoryName() As String
        Dim rk As RegistryKey = Nothing

        Try
            ' Opened read-only; a failure such as missing permission is logged and the default
            ' path is used instead.
            rk = Registry.LocalMachine.OpenSubKey("SOFTWARE\RenroTia\License Repository", False)
        Catch ex As Exception
            log.Error("Failed to open configuration reg key", ex)
        End Try

        If Not rk Is Nothing Then
            log.Debug("Found repository key in Registry")

            ' A missing value reads as empty and falls through to the default path, the same as an
            ' empty string.
            Dim rfn As String = CStr(rk.GetValue("RepositoryFileName", ""))

            If rfn.Length > 0 Then
                log.Info("Found RepositoryFileName in Registry: " & rfn)
                Return rfn

            Else
                log.Info("RepositoryFileName not set; using default name")

            End If

        End If

        Dim defaultName As String = GetDefaultRepositoryName()

        log.Info("Using default repository name: " & defaultName)

        Return defaultName
    End Function


	Public Function GetLicensesForProduct(ByVal tPublisherID As String, ByVal productID As String) As LicenseCertificatesCollection Implements ILicenseRepository.GetLicensesForProduct
		Dim lcc As New LicenseCertificatesCollection

		log.Info(String.Format("GetLicensesForProduct({0},{1})", tPublisherID, productID))

		' Matches publisher and product with ordinal, case-sensitive comparison and ignores
		' feature, version and host; the result is a new collection, empty when nothing matches.
		For i As Integer = 0 To certs.Count - 1
			Dim lc As ILicenseCertificate = certs.Item(i)

			log.Debug("Looking at " & lc.LicenseNumber)

			If String.Equals(lc.ProductID, productID) And String.Equals(lc.PublisherID, tPublisherID) Then
				log.Info("Matched for " & lc.LicenseNumber)
				lcc.Add(CType(lc, LicenseCertificate))

			End If

		Next

		log.Debug("Returning " & lcc.Count & " licenses ")

		Return lcc
	End Function

    Public Function GetLicensesForProduct(ByVal pubkey As String, ByVal tPublisherID As String, ByVal tProductID As String, ByVal tFeatureID As String, ByVal tVersion As IVersionString, ByVal tHostID As String) As LicenseCertificatesCollection Implements ILicenseRepository.GetLicensesForProduct
		Dim lcc As New LicenseCertificatesCollection

		' tVersion.ToString() runs before the loop, so a Nothing version throws
		' NullReferenceException.
		log.Info(String.Format("GetLicensesForProduct({0},{1},{2},{3},{4},{5})", pubkey, tPublisherID, tProductID, tFeatureID, tVersion.ToString(), tHostID))

		For i As Integer = 0 To certs.Count - 1
			Dim lc As LicenseCertificate = CType(certs.Item(i), LicenseCertificate)

			log.Debug("Looking at " & lc.LicenseNumber)

			' All matching rules, including the public key, are decided by ValidFor; this loop
			' only collects every certificate that passes.
			If lc.ValidFor(pubkey, tPublisherID, tProductID, tFeatureID, tVersion, tHostID) Then
				log.Info("Matched " & lc.LicenseNumber)
                lcc.Add(lc)

			End If

		Next

		log.Debug("Returning " & lcc.Count & " licenses ")

		Return lcc
	End Function

    ''' <summary>
    ''' The license certificates collection for this license repository
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property LicenseCertificates() As ILicenseCertificatesCollection Implements ILicenseRepository.LicenseCertificates
        Get
            ' Returns the live collection, so callers see later additions and removals but cannot
            ' make them, since its Add and Remove are Friend.
            Return CType(certs, ILicenseCertificatesCollection)
        End Get
    End Property

    ''' <summary>
    ''' The license key used to look up and create licenses
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property LicenseKey() As String Implements ILicenseRepository.LicenseKey
        Get
            Return Me.licensestring
        End Get
        Set(ByVal value As String)
            ' Every assignment re-verifies; a rejected key throws and leaves the previous key and
            ' licensed state in place.
            SetLicense(value)
        End Set
    End Property

    Private Sub SetLicense(ByVal value As String)
        Dim lc As New LicenseCertificate
        lc.FromXMLString(value)

        log.Info("Setting license from source")

        ' RSA public key in .NET XML form against which a license key's signature must verify.
        Dim key As String = "<RSAKeyValue><Modulus>pDjAcZwmvesV4RWYq2BHJhlDHcW4ZpDQ13dFj9HdJN6mxiJ2Mf9X43UMS6qdyX3fhsP0sMB6UQTBb+0LMmdsjuLT90HZthKed0czgWIRw2mEp9cAg1ATxZ0/TXQXt1bkBJa+nsBZKTSh7Iqq+3ip9h4qoDOZZaSKWhnx6sUbLus=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"
        ' The signature is checked first so the publisher and product fields tested next are known
        ' to be signed.
        If lc.VerifySignature(key) = False Then
            log.Error("Signature failed to verify")

            Throw New InvalidLicenseException("Invalid license key")

        End If

        ' Under Option Compare Text these <> comparisons ignore case, unlike the String.Equals
        ' checks elsewhere in this class.
        If lc.PublisherID <> "1CF39B5E-55FE-4074-9586-B24512CC589F" Then
            log.Error("Invalid publisher")

            Throw New InvalidLicenseException("Invalid publisher")

        End If

        If lc.ProductID <> "474C6EA5-62E4-4558-86EE-783C4B707409" Then
            log.Error("Invalid product ID")

            Throw New InvalidLicenseException("Invalid product ID")

        End If

        Dim doc As New XmlDocument
        Dim root As XmlElement = doc.CreateElement("root")

        ' AdditionalProperties is parsed as the content of a throwaway root so GetValue can search
        ' it; malformed XML throws XmlException here before any field changes.
        root.InnerXml = lc.AdditionalProperties

        ' The identity stamped on new licenses comes from these properties, not from the key's own
        ' PublisherID; a missing tag keeps the previous value.
        util.GetValue(root, "PublisherID", publisherID)
        util.GetValue(root, "PublisherDescription", Me.publisherDescription)

        licensestring = value

        Me.isLicensed = True
    End Sub

    ''' <summary>
    ''' Creates a new license in this repository
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NewLicense() As ILicenseCertificate Implements ILicenseRepository.NewLicense
        If Not Me.isLicensed Then
            Throw New InvalidLicenseException("Not licensed")

        End If

        ' The new certificate is not added to the repository; the caller fills it in and adds it.
        Dim lc As New LicenseCertificate

        lc._PublisherID = publisherID
        lc._PublisherDescription = publisherDescription

        Return lc
    End Function


    Private Sub LoadRepository()
        log.Info("Loading repository")

        Try
            ' Set for the whole load so LoadLicense accepts OEM certificates already stored on
            ' disk; Finally clears it even when loading fails.
            initializing = True

            log.Info("Repository file name: " & repositoryfilename)

            If System.IO.File.Exists(repositoryfilename) Then
                Dim doc As New XmlDocument
                ' With no resolver, external DTDs and entities referenced by the file are not
                ' fetched.
                doc.XmlResolver = Nothing

                doc.Load(repositoryfilename)

                ' Per-certificate errors are ignored here, so one bad entry is skipped instead of
                ' emptying the repository.
                LoadLicenses(doc, True)

            Else
                log.Error("Repository does not exist")

            End If

        Catch ex As Exception
            ' Malformed XML or I/O errors leave the repository empty or partly loaded instead of
            ' failing the constructor.
            log.Error("Failed to load repository", ex)

        Finally
            initializing = False

        End Try
    End Sub

    Private Sub LoadLicenses(ByVal doc As XmlDocument, ByVal ignoreErrors As Boolean)
        ' Searches all descendants by tag name, so certificates are found whatever the root
        ' element is called.
        Dim xmlLcs As XmlNodeList = doc.DocumentElement.GetElementsByTagName("licensecertificate")

        log.Info("Loading licenses from doc")

        For i As Integer = 0 To xmlLcs.Count - 1
            Try
                Dim xmlLc As XmlElement

                xmlLc = CType(xmlLcs.Item(i), XmlElement)
                ' Host checking is off when loading from the file, so a license for another
                ' computer is kept and only logged as a warning.
                LoadLicense(xmlLc, False)

            Catch ex As Exception
                log.Error("Failed to load", ex)

                If Not ignoreErrors Then
                    Throw ex

                End If

            End Try
        Next

    End Sub

    Private Sub LoadLicense(ByVal root As XmlElement, ByVal validateLicense As Boolean)
        Try
            log.Debug("Loading license from " & root.InnerXml)

            Dim lc As New LicenseCertificate

            lc.ImportFromNode(root)

            log.Info("License " & lc.LicenseNumber)

            If Not lc.ValidateHostID Then
                log.Warn("License not valid for this computer")
                If validateLicense Then
                    Throw New InvalidLicenseException("The license is not valid for this computer.")

                End If

            End If

            ' Outside initial loading, OEM certificates are rejected unless Properties contains
            ' __AllowOEMLicenseImport; only the key's presence matters, not its value.
            If Not initializing And lc.IsOEM And Not _Properties.Contains("__AllowOEMLicenseImport") Then
                log.Warn("Cannot import OEM license")
                Throw New InvalidLicenseException("Cannot import OEM license.")

            End If

            ' A certificate whose fingerprint is already present is dropped without error.
            AddLicense(lc)

        Catch ex As Exception
            log.Error("Failed to import node: " & root.InnerXml, ex)
            Throw

        End Try
    End Sub

    Public Function RemoveLicense(ByVal cert As LicenseCertificate) As Boolean Implements ILicenseRepository.RemoveLicense
        Try
            ' Removal uses the certificate's equality, then the whole file is rewritten; if saving
            ' fails, False is returned but the certificate stays removed in memory.
            certs.Remove(cert)

            SaveRepository()

            Return True

		Catch ex As Exception
			log.Error("Failed to remove license " & cert.LicenseNumber, ex)

			Return False

		End Try
	End Function

    Private Function AddLicense(ByVal cert As LicenseCertificate) As Boolean
        ' Linear scan with ordinal fingerprint comparison; a duplicate returns False without
        ' touching the collection.
        For i As Integer = 0 To certs.Count - 1
            Dim lc As LicenseCertificate

            lc = CType(certs.Item(i), LicenseCertificate)

            If String.Equals(lc.Fingerprint, cert.Fingerprint) Then
                Return False

            End If

        Next

        Me.certs.Add(cert)

        Return True
    End Function

    ''' <summary>
    ''' Unlike AddLicense(String), this performs no host or OEM checks, and it saves only when asked
    ''' and only when the certificate was actually added.
    ''' </summary>
    Public Function AddLicense(ByVal cert As LicenseCertificate, ByVal save As Boolean) As Boolean
        For i As Integer = 0 To certs.Count - 1
            Dim lc As LicenseCertificate

            lc = CType(certs.Item(i), LicenseCertificate)

            If String.Equals(lc.Fingerprint, cert.Fingerprint) Then
                Return False

            End If

        Next

        Me.certs.Add(cert)

        If save Then SaveRepository()

        Return True
    End Function

    Public Function AddLicense(ByVal licensetext As String) As Boolean Implements ILicenseRepository.AddLicense
        Dim cert As New LicenseCertificate

        cert.FromXMLString(licensetext)

        log.Info("License " & cert.LicenseNumber)

        ' Direct imports always require the host ID to match this computer, unlike loading from
        ' the repository file.
        If Not cert.ValidateHostID Then
            log.Warn("License not valid for this computer")
            Throw New InvalidLicenseException("The license is not valid for this computer.")

        End If

        If cert.IsOEM And Not _Properties.Contains("__AllowOEMLicenseImport") Then
            log.Warn("Cannot import OEM license")
            Throw New InvalidLicenseException("Cannot import OEM license.")

        End If

        Dim rv As Boolean = AddLicense(cert)

        ' A duplicate returns False and leaves the file untouched.
        If rv Then SaveRepository()

        Return rv
    End Function

    ''' <summary>
    ''' Processes a transport file, importing all the licenses into the license repository
    ''' </summary>
    ''' <param name="fname">Filename of the transport file to process.</param>
    ''' <remarks></remarks>
    Public Sub ProcessTransportFile(ByVal fname As String) Implements ILicenseRepository.ProcessTransportFile
		Dim doc As New XmlDocument
		doc.XmlResolver = Nothing

        Try
            log.Info("Processing Transport File " & fname)

            doc.Load(fname)

            Dim root As XmlElement = doc.DocumentElement
            ' Under Option Compare Text this root name check ignores case.
            If root.Name <> "licensefile" Then
                log.Error("""licensefile"" document root not found")
                Throw New InvalidLicenseException("Invalid licese file format")
            End If

            Dim xmlLcs As XmlNodeList = doc.GetElementsByTagName("licensecertificate")

            For i As Integer = 0 To xmlLcs.Count - 1
                Dim xmlLc As XmlElement

                xmlLc = CType(xmlLcs.Item(i), XmlElement)
                ' Each certificate must pass the host check; the first failure stops the import
                ' and propagates, while certificates added before it stay in memory unsaved.
                LoadLicense(xmlLc, True)
            Next

            ' One save after the whole file avoids rewriting the repository once per certificate.
            SaveRepository()

        Catch ex As Exception
            log.Error("Failed to load file", ex)
            Throw

        End Try
    End Sub

    Private Sub SaveRepository()
        Dim loc As String = ""

        Try
            log.Info("Saving repository")

            ' The directory is created on demand so a first save works; a failure is rethrown
            ' wrapped with the directory path.
            loc = IO.Path.GetDirectoryName(repositoryfilename)

            If Not System.IO.Directory.Exists(loc) Then
                log.Info("Creating directory " & loc)
                System.IO.Directory.CreateDirectory(loc)
            End If
        Catch ex As Exception
            log.Error("Failed to create repository directory """ & loc & """", ex)
            Throw New Exception("Could not create repository directory """ & loc & """", ex)
        End Try

        Try

            ' CreateText overwrites any existing file, so the repository is always rewritten in
            ' full from certs.
            Dim file As IO.TextWriter = IO.File.CreateText(repositoryfilename)

            file.Write("<?xml version=""1.0""?>" & vbCrLf & _
                       "<!--" & vbCrLf & _
                       "RenroTia License Certificate Repository" & vbCrLf & _
                       "Version(3.0)" & vbCrLf & _
                       vbCrLf & _
                       "This file is digitally signed. Modifying it will invalidate the contents." & vbCrLf & _
                       "-->" & vbCrLf)

            file.WriteLine("<licenserepository>")

            ' Written in collection order, which LoadLicenses restores by reading elements in
            ' document order.
            For i As Integer = 0 To certs.Count - 1
                Dim lc As LicenseCertificate = CType(certs.Item(i), LicenseCertificate)

                file.WriteLine(lc.OuterXML)
            Next

            file.WriteLine("</licenserepository>")

            file.Close()

        Catch ex As Exception
            log.Error("Failed to save repository """ & repositoryfilename & """", ex)

            Throw

        End Try
    End Sub

    Public Function GetHostID() As String Implements ILicenseRepository.GetHostID
        Return util.GetHostID
    End Function

	Public Function HasLicensesForProduct(ByVal tPublisherID As String, ByVal tProductID As String, ByVal tFeatureID As String, ByVal tVersion As String) As Boolean Implements ILicenseRepository.HasLicensesForProduct
		Try
			log.Info(String.Format("HasLicensesForProduct({0},{1},{2},{3})", tPublisherID, tProductID, tFeatureID, tVersion))

			Dim now As Date = Date.UtcNow
			' An unparsable version throws InvalidVersionException, which the Catch turns into
			' False.
			Dim ver As New VersionString(tVersion)

			For i As Integer = 0 To certs.Count - 1
				Dim lc As LicenseCertificate = CType(certs.Item(i), LicenseCertificate)

				log.Debug("Looking at " & lc.LicenseNumber)

				' Uses the five-argument ValidFor with this computer's host ID and no public key,
				' and stops at the first match.
				If lc.ValidFor(tPublisherID, tProductID, tFeatureID, ver, GetHostID) Then
					log.Info("Match for " & lc.LicenseNumber)
					Return True

				End If

			Next

			log.Info("No matches found")
			Return False

		Catch ex As Exception
			' Any failure is reported as no license, without logging.
			Return False

		End Try
	End Function

    ''' <summary>
    ''' Options read by the import paths; here only the presence of __AllowOEMLicenseImport is
    ''' consulted.
    ''' </summary>
    Private _Properties As New StringDictionary

    ''' <summary>
    ''' True only while LoadRepository runs, relaxing the OEM check for certificates already stored.
    ''' </summary>
    Private initializing As Boolean = False

    Private Function GetDefaultRepositoryName() As String
        log.Info("Getting default repository name")

        Try
            Dim rd As String
            ' An empty ProgramFiles result falls back to a fixed folder so a name can still be
            ' formed.
            rd = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
            If rd Is Nothing Then rd = ""
            If rd.Length = 0 Then
                log.Warn("ProgramFiles folder setting not found; defaulting to ""c:\program files""")
                rd = "c:\program files"
            End If

            rd = IO.Path.Combine(rd, "RenroTia\Licensing\licenses.lanmedex")
            log.Info("Default repository name: " & rd)
            Return rd

        Catch ex As Exception
            log.Error("Failed to get default name", ex)
            ' An empty name makes LoadRepository find no file, leaving the repository empty.
            Return ""
        End Try
    End Function

    Public ReadOnly Property Properties() As StringDictionary
        Get
            ' Returns the live dictionary so callers can set options such as
            ' __AllowOEMLicenseImport before importing.
            Return _Properties
        End Get
    End Property

End Class
