' Holds the fields of a license certificate and converts them to and from an XML-DSig signed XML
' form, then checks whether a loaded certificate applies to a given publisher, product, feature,
' version, host and the current date. On export, ToXMLString and ExportToFile call ExportToNode,
' which builds a detached "root" element of value, CDATA and attribute nodes, signs its children
' through SignXML, and wraps the resulting Signature in a licensecertificate element. On import,
' FromXMLString cuts the licensecertificate element out of pasted text and ImportFromNode loads
' the first Signature. It checks that signature against the key embedded in it, falling back to a
' machine key store provider if loading fails, and Import then copies the fields out of the signed
' Object. Option Compare Text makes every = and <> between strings in this class case-insensitive,
' including the publisher, product and feature checks in ValidFor.
Option Compare Text

Imports System.Windows.Forms
Imports System.Text.RegularExpressions

''' <summary>
''' Fixed GUID attribute, which gives the class a stable identity when it is exposed through COM
''' interop.
''' </summary>
<System.Runtime.InteropServices.Guid("B6FCB2BA-B7BA-4DA6-B021-4C3571E91CCD")> _
Public Class LicenseCertificate
    Implements ILicenseCertificate

    ''' <summary>
    ''' Logger named after the declaring type. Import and validation write each decision and failure
    ''' reason through it.
    ''' </summary>
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    Private Const AlwaysUseMachineStore As Boolean = False

    ''' <summary>
    ''' Defaults to True through its backing field. When an OEM element exists but its
    ''' OnlineActivate attribute is missing or unparseable, Import sets it to False instead.
    ''' </summary>
    Public Property OEMOnlineActivate As Boolean
        Get
            Return _OEMOnlineActivate
        End Get
        Set(value As Boolean)
            _OEMOnlineActivate = value
        End Set
    End Property

    ''' <summary>
    ''' ExportToNode writes an OEM element only while this is True. Import sets it to True whenever
    ''' an OEM child element is present.
    ''' </summary>
    Public Property IsOEM As Boolean
        Get
            Return _isOEM
        End Get
        Set(value As Boolean)
            _isOEM = value
        End Set
    End Property

    ''' <summary>
    ''' Exported through Boolean.ToString as "True" or "False" and read back with Boolean.Parse. A
    ''' parse failure leaves the current value unchanged, which is False on a fresh instance.
    ''' </summary>
    Public Property OEMSupported As Boolean
        Get
            Return _oemSupported
        End Get
        Set(value As Boolean)
            _oemSupported = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as the inner text of the OEM element, so markup characters are escaped on export
    ''' rather than parsed.
    ''' </summary>
    Public Property OEMInformation As String
        Get
            Return _OEMInformation
        End Get
        Set(value As String)
            _OEMInformation = value
        End Set
    End Property

    ''' <summary>
    ''' A non-empty name is the only trigger for exporting the Cluster element. Primary and
    ''' secondary are written only alongside it and are required by Import once a Cluster element
    ''' exists.
    ''' </summary>
    Public Property ClusterName As String
        Get
            Return _clusterName
        End Get
        Set(value As String)
            _clusterName = value
        End Set
    End Property

    Public Property ClusterPrimary As String
        Get
            Return _clusterPrimary
        End Get
        Set(value As String)
            _clusterPrimary = value
        End Set
    End Property

    Public Property ClusterSecondary As String
        Get
            Return _clusterSecondary
        End Get
        Set(value As String)
            _clusterSecondary = value
        End Set
    End Property

    ''' <summary>
    ''' Backing list for Features. FeatureID and FeatureDescription read and write its element 0.
    ''' Import and LoadFeatures only append, so importing twice into one instance accumulates
    ''' entries.
    ''' </summary>
    Private m_features As New List(Of ILicenseFeature)


    ''' <summary>
    ''' Exported as its integer value. Import keeps the current value when the Duration element is
    ''' absent or does not convert.
    ''' </summary>
    Private _duration As LicenseDurationEnum
    Public Property Duration As LicenseDurationEnum Implements ILicenseCertificate.Duration
        Get
            Return _duration
        End Get
        Set(value As LicenseDurationEnum)
            _duration = value
        End Set
    End Property

    Private _LicenseNumber As String
    Public Property LicenseNumber As String Implements ILicenseCertificate.LicenseNumber
        Get
            Return _LicenseNumber
        End Get
        Set(value As String)
            _LicenseNumber = value
        End Set
    End Property

    Private _LicenseAccountNumber As String
    Public Property LicenseAccountNumber As String Implements ILicenseCertificate.LicenseAccountNumber
        Get
            Return _LicenseAccountNumber
        End Get
        Set(value As String)
            _LicenseAccountNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Init sets this to 1, and Import keeps that value when the LicensedCopies element is absent.
    ''' </summary>
    Private _LicensedCopies As Integer
    Public Property LicensedCopies As Integer Implements ILicenseCertificate.LicensedCopies
        Get
            Return _LicensedCopies
        End Get
        Set(value As Integer)
            _LicensedCopies = value
        End Set
    End Property

    Private _LicenseType As LicenseTypeEnum
    Public Property LicenseType As LicenseTypeEnum Implements ILicenseCertificate.LicenseType
        Get
            Return _LicenseType
        End Get
        Set(value As LicenseTypeEnum)
            _LicenseType = value
        End Set
    End Property

    ''' <summary>
    ''' Friend so that only the assembly's constructor and Import can set it; the public property
    ''' has no setter.
    ''' </summary>
    Friend _PublisherID As String
    Public ReadOnly Property PublisherID As String Implements ILicenseCertificate.PublisherID
        Get
            Return _PublisherID
        End Get
    End Property

    Friend _PublisherDescription As String
    Public ReadOnly Property PublisherDescription As String Implements ILicenseCertificate.PublisherDescription
        Get
            Return _PublisherDescription
        End Get
    End Property

    Private _ProductID As String
    Public Property ProductID As String Implements ILicenseCertificate.ProductID
        Get
            Return _ProductID
        End Get
        Set(value As String)
            _ProductID = value
        End Set
    End Property

    Private _ProductDescription As String
    Public Property ProductDescription As String Implements ILicenseCertificate.ProductDescription
        Get
            Return _ProductDescription
        End Get
        Set(value As String)
            _ProductDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Acts on the first feature in the list. Reading an empty list gives "", and writing to one
    ''' creates the first LicenseFeature. ExportToNode and Import rely on this to carry the
    ''' single-feature elements.
    ''' </summary>
    Public Property FeatureID As String Implements ILicenseCertificate.FeatureID
        Get
            If Features.Count = 0 Then Return ""
            Return Features(0).FeatureID
        End Get
        Set(value As String)
            If Features.Count = 0 Then
                Dim f As New LicenseFeature
                f.FeatureID = value
                Features.Add(f)
            Else
                Features(0).FeatureID = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same first-feature proxy as FeatureID. Setting this first creates a feature that has only a
    ''' description, and a later FeatureID set fills in that same entry.
    ''' </summary>
    Public Property FeatureDescription As String Implements ILicenseCertificate.FeatureDescription
        Get
            If Features.Count = 0 Then Return ""
            Return Features(0).FeatureDescription
        End Get
        Set(value As String)
            If Features.Count = 0 Then
                Dim f As New LicenseFeature
                f.FeatureDescription = value
                Features.Add(f)
            Else
                Features(0).FeatureDescription = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Starts as a default VersionString. ValidFor enforces the lower bound only when IsValid is
    ''' True, so a bound that does not parse imposes no limit.
    ''' </summary>
    Private _MinimumVersion As New VersionString
    Public Property MinimumVersion As IVersionString Implements ILicenseCertificate.MinimumVersion
        Get
            Return _MinimumVersion
        End Get
        Set(value As IVersionString)
            _MinimumVersion = value
        End Set
    End Property

    Private _MaximumVersion As New VersionString
    Public Property MaximumVersion As IVersionString Implements ILicenseCertificate.MaximumVersion
        Get
            Return _MaximumVersion
        End Get
        Set(value As IVersionString)
            _MaximumVersion = value
        End Set
    End Property

    ''' <summary>
    ''' A Null value means no start bound in ValidFor. Import always replaces it with a value parsed
    ''' from the required StartDate element.
    ''' </summary>
    Private _StartDate As NullableDateTime
    Public Property StartDate As INullableDateTime Implements ILicenseCertificate.StartDate
        Get
            Return _StartDate
        End Get
        Set(value As INullableDateTime)
            _StartDate = value
        End Set
    End Property

    Private _EndDate As NullableDateTime
    Public Property EndDate As INullableDateTime Implements ILicenseCertificate.EndDate
        Get
            Return _EndDate
        End Get
        Set(value As INullableDateTime)
            _EndDate = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the upper-cased value, so assigning Nothing raises an exception. Import
    ''' assigns the field directly without upper-casing; ValidateHostID compares ignoring case, so
    ''' matching works either way.
    ''' </summary>
    Private _HostID As String
    Public Property HostID As String Implements ILicenseCertificate.HostID
        Get
            Return _HostID
        End Get
        Set(value As String)
            _HostID = value.ToUpper
        End Set
    End Property

    Private _CustomerInformation As String
    Public Property CustomerInformation As String Implements ILicenseCertificate.CustomerInformation
        Get
            Return _CustomerInformation
        End Get
        Set(value As String)
            _CustomerInformation = value
        End Set
    End Property

    Private _SupportInformation As String
    Public Property SupportInformation As String Implements ILicenseCertificate.SupportInformation
        Get
            Return _SupportInformation
        End Get
        Set(value As String)
            _SupportInformation = value
        End Set
    End Property

    Private _LicenseInformation As String
    Public Property LicenseInformation As String Implements ILicenseCertificate.LicenseInformation
        Get
            Return _LicenseInformation
        End Get
        Set(value As String)
            _LicenseInformation = value
        End Set
    End Property

    ''' <summary>
    ''' Raw XML fragment written through InnerXml on export, so it must be well-formed markup or
    ''' ExportToNode throws.
    ''' </summary>
    Private _AdditionalProperties As String
    Public Property AdditionalProperties As String Implements ILicenseCertificate.AdditionalProperties
        Get
            Return _AdditionalProperties
        End Get
        Set(value As String)
            _AdditionalProperties = value
        End Set
    End Property

    ''' <summary>
    ''' Init stamps the current UTC time. Import replaces it with the text of the required IssueDate
    ''' element, converted by util.PortableStringToDate.
    ''' </summary>
    Private _IssueDate As Date
    Public Property IssueDate As Date Implements ILicenseCertificate.IssueDate
        Get
            Return _IssueDate
        End Get
        Set(value As Date)
            _IssueDate = value
        End Set
    End Property

    ''' <summary>
    ''' Init sets this to 310 and it is written as the version attribute of licensecertificate.
    ''' Import does not read that attribute, so Version reports the Init value.
    ''' </summary>
    Private _certificateVersion As Integer

    ''' <summary>
    ''' SignedXml from the most recent import. VerifySignature returns False while this is Nothing,
    ''' for example on a certificate built in code.
    ''' </summary>
    Private _importedSignature As Security.Cryptography.Xml.SignedXml
    ''' <summary>
    ''' Outer XML of the element handed to import, captured before any checks, so it holds the input
    ''' even when the import later throws.
    ''' </summary>
    Private _importedXML As String

    ''' <summary>
    ''' Text of the first DigestValue in the signature, which is the base64 digest of the signed
    ''' Object. Identical field content signed under a different Object Id yields a different value.
    ''' </summary>
    Private _fingerprint As String
    Public ReadOnly Property Fingerprint As String Implements ILicenseCertificate.Fingerprint
        Get
            Return _fingerprint
        End Get
    End Property

    Public ReadOnly Property Version As Integer Implements ILicenseCertificate.Version
        Get
            Return _certificateVersion
        End Get
    End Property

    Public ReadOnly Property OuterXML As String Implements ILicenseCertificate.OuterXML
        Get
            Return _importedXML
        End Get
    End Property

    ''' <summary>
    ''' Public-key XML recovered by the machine key store import path. VerifySignature's fallback
    ''' returns True when the supplied key string equals it.
    ''' </summary>
    Private _signingKey As String = ""

    Private _clusterName As String = ""
    Private _clusterPrimary As String = ""
    Private _clusterSecondary As String = ""

    Private _isOEM As Boolean = False
    Private _OEMOnlineActivate As Boolean = True
    Private _oemSupported As Boolean = False
    Private _OEMInformation As String = ""

    ''' <summary>
    ''' Defaults shared by both constructors: permanent, host-locked, one copy, version 310, issued
    ''' now in UTC, and empty strings so the ToString and ToUpper calls in ExportToNode do not meet
    ''' Nothing.
    ''' </summary>
    Private Sub Init()
        _certificateVersion = 310
        _duration = LicenseDurationEnum.Permanent
        _importedXML = ""
        _LicenseNumber = ""
        _LicenseAccountNumber = ""
        _LicenseType = LicenseTypeEnum.HostLocked
        _LicenseInformation = ""
        _AdditionalProperties = ""
        _PublisherID = ""
        _PublisherDescription = ""
        _ProductID = ""
        _ProductDescription = ""
        _HostID = ""
        _CustomerInformation = ""
        _SupportInformation = ""
        _StartDate = New NullableDateTime
        _EndDate = New NullableDateTime
        _LicensedCopies = 1
        _IssueDate = Date.UtcNow
    End Sub

    Sub New()
        Init()
    End Sub

    ''' <summary>
    ''' Assembly-internal constructor; it is the only way besides Import to set the publisher
    ''' fields, which have no public setters.
    ''' </summary>
    Friend Sub New(pi As String, pd As String)
        Init()
        _PublisherID = pi
        _PublisherDescription = pd
    End Sub

    ''' <summary>
    ''' Produces an enveloping signature. The original fragment becomes the content of a DataObject
    ''' with a fresh GUID Id, a Reference points to "#" plus that Id, and the RSA public key goes
    ''' into KeyInfo. keyString must be RSA key XML that includes the private parameters, or
    ''' ComputeSignature throws. The returned Signature XML carries the Object, so the payload
    ''' travels inside it. Because the Id is new on each call, two signatures of the same text
    ''' differ.
    ''' </summary>
    Public Shared Function SignXML(original As String, keyString As String) As String
        Dim xmlDoc As New Xml.XmlDocument

        Dim RSAkey As System.Security.Cryptography.RSA = Security.Cryptography.RSA.Create
        RSAkey.FromXmlString(keyString)

        xmlDoc = New Xml.XmlDocument
        Dim data As Xml.XmlNode = xmlDoc.CreateElement("data")
        ' Parsing the text as inner content lets the payload have several top-level elements, as
        ' ExportToNode produces. Malformed markup throws here.
        data.InnerXml = original

        Dim signedXML As New Security.Cryptography.Xml.SignedXml
        signedXML.SigningKey = RSAkey
        Dim dataObj As New Security.Cryptography.Xml.DataObject
        dataObj.Data = data.ChildNodes
        dataObj.Id = Guid.NewGuid.ToString
        signedXML.AddObject(dataObj)
        Dim reference As New Security.Cryptography.Xml.Reference
        ' The "#" fragment form must name exactly the DataObject Id set above for ComputeSignature
        ' to locate the content it digests.
        reference.Uri = "#" & dataObj.Id

        Dim keyInfo As New Security.Cryptography.Xml.KeyInfo
        ' Embedding the public key is what lets the parameterless CheckSignature during import
        ' verify the document with no outside key.
        keyInfo.AddClause(New Security.Cryptography.Xml.RSAKeyValue(RSAkey))

        signedXML.AddReference(reference)
        signedXML.KeyInfo = keyInfo

        signedXML.ComputeSignature()
        Dim xmlDigitalSignature As Xml.XmlElement = signedXML.GetXml

        Return xmlDigitalSignature.OuterXml
    End Function

    ''' <summary>
    ''' Returns the result of checking the imported signature against the given RSA key XML. Only an
    ''' exception triggers the fallback, not a False result. The fallback accepts a key string
    ''' equal, ignoring case under Option Compare Text, to the key recovered by the machine key
    ''' store import. Otherwise it retries with a machine key store RSACryptoServiceProvider. Any
    ''' failure in the fallback is logged and gives False.
    ''' </summary>
    Public Function VerifySignature(keyString As String) As Boolean Implements ILicenseCertificate.VerifySignature
        If _importedSignature Is Nothing Then Return False

        Try
            Dim RSAkey As System.Security.Cryptography.RSA = Security.Cryptography.RSA.Create
            RSAkey.FromXmlString(keyString)

            Return _importedSignature.CheckSignature(RSAkey)
        Catch ex As Exception
            log.Error("Error in VerifySignature", ex)

            Try
                If _signingKey = keyString Then
                    Return True
                End If

                Dim cspParams As New Security.Cryptography.CspParameters
                cspParams.Flags = Security.Cryptography.CspProviderFlags.UseMachineKeyStore
                Dim RSAkey2 As New Security.Cryptography.RSACryptoServiceProvider(cspParams)
                RSAkey2.FromXmlString(keyString)
                Return _importedSignature.CheckSignature(RSAkey2)
            Catch ez As Exception
                log.Error("Error in VerifySignature with machine key store", ez)
                Return False
            End Try
        End Try

    End Function

    ''' <summary>
    ''' key is the RSA key XML passed on to SignXML. A new XmlDocument is used each time, so the
    ''' returned text is the licensecertificate element alone.
    ''' </summary>
    Public Function ToXMLString(key As String) As String
        Dim document As New Xml.XmlDocument

        Return ExportToNode(document, key).OuterXml
    End Function

    ''' <summary>
    ''' Writes a comment header, the Begin/End License marker comments that FromXMLString's error
    ''' message refers to, and a licensefile wrapper with version "300". On reading, the regex in
    ''' FromXMLString picks out only the licensecertificate element, so the header and wrapper are
    ''' ignored.
    ''' </summary>
    Public Sub ExportToFile(key As String, filename As String)
        Dim sw As IO.TextWriter = IO.File.CreateText(filename)
        sw.Write("<!--" & vbCrLf &
                 "RenroTia License Certificate" & vbCrLf &
                 "Version 3.0" & vbCrLf &
                 vbCrLf &
                 "This file is digitally signed. Modifying it will invalidate the license." & vbCrLf &
                 "-->" & vbCrLf)

        sw.WriteLine("<!--Begin License-->")
        sw.WriteLine("<licensefile version=""300"">")
        sw.Write(ToXMLString(key))
        sw.WriteLine("</licensefile>")
        sw.WriteLine("<!--End License-->")
        sw.Close()
    End Sub

    ''' <summary>
    ''' Accepts the whole pasted text, with anything around the certificate. The regex starts at
    ''' "&lt;licensecertificate" followed by whitespace and at least one character. It lazily
    ''' reaches the first "&gt;" not preceded by a backslash, then greedily runs to the last
    ''' "&lt;/licensecertificate&gt;". Singleline lets "." cross line breaks. Regex matching stays
    ''' case-sensitive despite Option Compare Text. Example: "x &lt;licensecertificate
    ''' version=\"310\"&gt;...&lt;/licensecertificate&gt; y" yields just the element.
    ''' </summary>
    Public Sub FromXMLString(str As String)
        Dim d As New Xml.XmlDocument
        ' Without a resolver, LoadXml does not fetch external DTDs or entities referenced by the
        ' pasted text.
        d.XmlResolver = Nothing
        Dim m As Match = Regex.Match(str, "\<licensecertificate\s+.+?(?<!\\)\>.+\<\/licensecertificate\>", RegexOptions.Singleline)
        If Not m.Success Then Throw New InvalidLicenseException("License certificate not found in text. Be sure to include all text between the ""<!--Begin License-->"" and ""<!--End License-->"" tags when pasting.")

        ' Throws XmlException if the matched span is not well-formed, for instance when the greedy
        ' match spans two certificates with text between them.
        d.LoadXml(m.Value)

        ImportFromNode(d.DocumentElement)
    End Sub

    ''' <summary>
    ''' Public entry for an already parsed licensecertificate element. The user-key path it calls
    ''' may itself switch to the machine key store path.
    ''' </summary>
    Public Sub ImportFromNode(root As Xml.XmlElement)
        ImportUsingUserKeyContainer(root)
    End Sub

    ''' <summary>
    ''' Validates and loads a certificate. It takes the first Signature anywhere under root and
    ''' loads it into a new SignedXml. If that load throws, the machine key store path does the
    ''' whole import instead, and this method returns. Otherwise it records the fingerprint,
    ''' requires CheckSignature to pass with the embedded key, and hands the first Object to Import.
    ''' Every failure is logged and rethrown, and the missing-element cases throw
    ''' InvalidLicenseException.
    ''' </summary>
    Private Sub ImportUsingUserKeyContainer(root As Xml.XmlElement)
        _importedXML = root.OuterXml

        log.Info("Importing using user key container")

        ' Matching by tag name works because SignedXml.GetXml writes the Signature element without
        ' a prefix, putting its namespace in an xmlns attribute.
        Dim nodelist As Xml.XmlNodeList = root.GetElementsByTagName("Signature")

        If nodelist.Count = 0 Then
            log.Error("No signature found")
            Throw New InvalidLicenseException("No signature found")
        End If

        Try
            Dim sigelement As Xml.XmlElement = nodelist(0)
            ' Assigned before LoadXml because the machine key store path sets KeyInfo on this same
            ' instance and would fail if it were still Nothing.
            _importedSignature = New Security.Cryptography.Xml.SignedXml

            Try
                _importedSignature.LoadXml(sigelement)
            Catch ex As Exception
                log.Warn("Failed to import using user key container", ex)
                log.Info("Trying again with machine key container")
                Try
                    ImportUsingMachineKeyContainer(root)
                Catch exx As Exception
                    log.Error("Failed to import using machine key container", exx)
                    Throw
                End Try
                Return
            End Try


            _fingerprint = GetValue(sigelement, "DigestValue")

            ' The parameterless check uses the key found in KeyInfo. It shows only that the
            ' content matches the embedded key, not whose key it is; ValidFor's first overload
            ' compares against an expected key through VerifySignature.
            If Not _importedSignature.CheckSignature() Then
                log.Warn("Signature is invalid")
                Throw New InvalidLicenseException("Invalid certificate: signature invalid")
            End If

            ' The Object holds the fields that SignXML placed there. Import and its helpers search
            ' its descendants.
            nodelist = sigelement.GetElementsByTagName("Object")

            If nodelist.Count = 0 Then
                log.Warn("Did not find ""Object"" element""")
                Throw New InvalidLicenseException("Invalid certificate")
            End If

            Import(nodelist(0))
        Catch ex As Exception
            log.Error("Import failed", ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Alternative import used when SignedXml.LoadXml fails. It takes the first RSAKeyValue,
    ''' removes the first KeyInfo from the caller's tree, and rebuilds that key in a machine key
    ''' store RSACryptoServiceProvider set as KeyInfo. It then reloads the signature and verifies it
    ''' while capturing the signing key. A missing RSAKeyValue, KeyInfo or Object element ends in a
    ''' NullReferenceException, not InvalidLicenseException.
    ''' </summary>
    Private Sub ImportUsingMachineKeyContainer(root As Xml.XmlElement)
        log.Info("Importing using machine key container")

        Dim rsaNodes As Xml.XmlNodeList = root.GetElementsByTagName("RSAKeyValue")
        Dim RSAKeyValue As Xml.XmlElement = rsaNodes.Item(0)
        Dim rsaConfig As String = RSAKeyValue.OuterXml

        Dim nodes As Xml.XmlNodeList = root.GetElementsByTagName("KeyInfo")
        Dim keyinfo As Xml.XmlElement = nodes.Item(0)
        Dim root2 As Xml.XmlElement = keyinfo.ParentNode
        ' Mutates the element the caller passed in. OuterXML still shows the original text because
        ' it was captured before this call.
        root2.RemoveChild(keyinfo)

        Dim cspParams As New Security.Cryptography.CspParameters
        cspParams.Flags = Security.Cryptography.CspProviderFlags.UseMachineKeyStore

        Dim RSAkey As New Security.Cryptography.RSACryptoServiceProvider(cspParams)
        RSAkey.FromXmlString(rsaConfig)
        Dim newkeyinfo As New Security.Cryptography.Xml.KeyInfo
        newkeyinfo.AddClause(New Security.Cryptography.Xml.RSAKeyValue(RSAkey))
        _importedSignature.KeyInfo = newkeyinfo

        Dim newsigelement As Xml.XmlElement = root.GetElementsByTagName("Signature")(0)
        _importedSignature.LoadXml(newsigelement)
        _fingerprint = newsigelement.GetElementsByTagName("DigestValue")(0).InnerText

        Dim signingKey As Security.Cryptography.AsymmetricAlgorithm = Nothing
        If Not _importedSignature.CheckSignatureReturningKey(signingKey) Then
            log.Warn("Signature is invalid")
            Throw New InvalidLicenseException("Invalid certificate: signature invalid")
        End If

        ' False exports only the public parameters, which is the form VerifySignature's fallback
        ' compares key strings against.
        _signingKey = signingKey.ToXmlString(False)

        Dim nl As Xml.XmlElement = newsigelement.GetElementsByTagName("Object")(0)

        Import(nl)
    End Sub

    ''' <summary>
    ''' Copies the fields out of the signed Object. Thirteen elements go through GetValue with its
    ''' default throw, so a missing LicenseNumber, LicenseAccountNumber, LicenseType, PublisherID,
    ''' PublisherDescription, ProductID, ProductDescription, MinimumVersion, MaximumVersion,
    ''' StartDate, EndDate, HostID or IssueDate raises InvalidLicenseException. The other parts are
    ''' optional. Because lookups search all descendants, the first element of a name in document
    ''' order wins.
    ''' </summary>
    Private Sub Import(parent As Xml.XmlElement)
        _LicenseNumber = GetValue(parent, "LicenseNumber")
        log.Info("Importing license " & _LicenseNumber)
        _LicenseAccountNumber = GetValue(parent, "LicenseAccountNumber")
        ' Relies on implicit conversion from text to the enum, so "2" becomes value 2; non-numeric
        ' text throws InvalidCastException.
        _LicenseType = GetValue(parent, "LicenseType")
        _PublisherID = GetValue(parent, "PublisherID")
        _PublisherDescription = GetValue(parent, "PublisherDescription")
        _ProductID = GetValue(parent, "ProductID")
        _ProductDescription = GetValue(parent, "ProductDescription")

        ' The single-feature elements are optional here. A description is applied only when a
        ' non-empty FeatureID was found, and an empty FeatureID, as exported for a certificate
        ' without features, adds nothing.
        Dim tmp As String = GetValue(parent, "FeatureID", False)
        If tmp.Length > 0 Then
            FeatureID = tmp
            tmp = GetValue(parent, "FeatureDescription", False)
            If tmp.Length > 0 Then
                FeatureDescription = tmp
            End If
        End If

        LoadFeatures(parent)

        _MinimumVersion = New VersionString(GetValue(parent, "MinimumVersion"))
        _MaximumVersion = New VersionString(GetValue(parent, "MaximumVersion"))
        _StartDate = New NullableDateTime(GetValue(parent, "StartDate"))
        _EndDate = New NullableDateTime(GetValue(parent, "EndDate"))
        _HostID = GetValue(parent, "HostID")

        ' Unlike GetValue, SelectSingleNode with a bare name looks only at direct children of the
        ' Object. Once the element exists, a missing Name, Primary or Secondary attribute raises
        ' NullReferenceException. The Configuration attribute written on export is not read.
        Dim e As Xml.XmlElement = parent.SelectSingleNode("Cluster")
        If e IsNot Nothing Then
            _clusterName = e.Attributes("Name").Value
            _clusterPrimary = e.Attributes("Primary").Value
            _clusterSecondary = e.Attributes("Secondary").Value
        End If

        e = parent.SelectSingleNode("OEM")

        If e IsNot Nothing Then
            _isOEM = True

            ' A missing or unparseable Supported attribute is ignored and keeps the current value,
            ' whereas the OnlineActivate failure below forces False.
            Try
                _oemSupported = Boolean.Parse(e.Attributes("Supported").Value)
            Catch ex As Exception

            End Try

            Try
                _OEMOnlineActivate = Boolean.Parse(e.Attributes("OnlineActivate").Value)
            Catch ex As Exception
                _OEMOnlineActivate = False
            End Try

            _OEMInformation = e.InnerText
        End If

        ' These three optional fields default to "" when absent, and also when their first child
        ' is not a CDATA section.
        _CustomerInformation = GetCDATA(parent, "CustomerInformation")
        _SupportInformation = GetCDATA(parent, "SupportInformation")
        _LicenseInformation = GetCDATA(parent, "LicenseInformation")
        _IssueDate = util.PortableStringToDate(GetValue(parent, "IssueDate"))
        Try
            ' Text converts implicitly to Integer. A missing element throws
            ' InvalidLicenseException, which is swallowed so the Init value of 1 remains.
            _LicensedCopies = GetValue(parent, "LicensedCopies")
        Catch ex As Exception
            'Catch, but don't record an error if the LicensedCopies does not exist,
            'since this value was introduced in certificate version 3.1.0
        End Try
        Try
            ' Same pattern as LicensedCopies; a missing or non-numeric Duration keeps the current
            ' value, Permanent on a fresh instance.
            _duration = GetValue(parent, "Duration")
        Catch ex As Exception
        End Try

        ' Stores the markup inside the first AdditionalProperties element. ExportToNode always
        ' writes this element, possibly empty.
        Dim nodelist As Xml.XmlNodeList = parent.GetElementsByTagName("AdditionalProperties")
        If nodelist.Count > 0 Then
            Dim prop As Xml.XmlElement = nodelist(0)
            _AdditionalProperties = prop.InnerXml
        End If
    End Sub

    ''' <summary>
    ''' Reuses an existing attribute of that name or appends a new one, so calling it twice with one
    ''' key leaves a single attribute.
    ''' </summary>
    Private Sub SetAttribute(parent As Xml.XmlElement, key As String, value As String)
        Dim attr As Xml.XmlAttribute = parent.Attributes(key)

        If attr Is Nothing Then
            attr = parent.OwnerDocument.CreateAttribute(key)
            parent.Attributes.Append(attr)
        End If

        attr.Value = value
    End Sub

    ''' <summary>
    ''' Returns "" for a missing attribute, so a Feature element without featureID loads as a
    ''' feature with an empty ID.
    ''' </summary>
    Private Function GetAttribute(parent As Xml.XmlElement, key As String) As String
        Dim attr As Xml.XmlAttribute = parent.Attributes(key)
        If attr Is Nothing Then Return ""
        Return attr.Value
    End Function

    ''' <summary>
    ''' Returns InnerXml, not InnerText, which pairs with CreateValueElement setting InnerXml.
    ''' Example: exporting "A&amp;amp;B" stores the text "A&amp;B", and this returns "A&amp;amp;B"
    ''' again. When the element is missing, it throws unless throwIfNotFound is False, in which case
    ''' it returns "".
    ''' </summary>
    Private Function GetValue(parent As Xml.XmlElement, key As String, Optional throwIfNotFound As Boolean = True) As String
        Dim nodelist As Xml.XmlNodeList = parent.GetElementsByTagName(key)

        If nodelist.Count = 0 Then
            If throwIfNotFound Then
                Throw New InvalidLicenseException("Element not found: " & key)
            Else
                Return ""
            End If
        End If

        Dim element As Xml.XmlElement = nodelist(0)
        Return element.InnerXml
    End Function

    ''' <summary>
    ''' Builds the certificate element in the given document. The fields go under a detached "root"
    ''' whose InnerXml is signed, so root itself is not part of the payload. The licensecertificate
    ''' element receives version, issuer and licensenumber attributes and the Signature as its
    ''' content. Those attributes sit outside the signed Object, and Import reads the same values
    ''' from inside it.
    ''' </summary>
    Public Function ExportToNode(document As Xml.XmlDocument, key As String) As Xml.XmlElement
        Dim pnode As Xml.XmlElement = document.CreateElement("root")
        pnode.AppendChild(CreateValueElement(document, "LicenseNumber", _LicenseNumber))
        pnode.AppendChild(CreateValueElement(document, "LicenseAccountNumber", _LicenseAccountNumber))
        ' Enums are written as their integer values so that Import's implicit conversion can read
        ' them back.
        pnode.AppendChild(CreateValueElement(document, "LicenseType", CInt(_LicenseType).ToString))
        ' IDs are upper-cased on export. The ValidFor comparisons ignore case through Option
        ' Compare Text, so a mixed-case request still matches.
        pnode.AppendChild(CreateValueElement(document, "PublisherID", _PublisherID.ToString.ToUpper))
        pnode.AppendChild(CreateValueElement(document, "PublisherDescription", _PublisherDescription.ToString))
        pnode.AppendChild(CreateValueElement(document, "ProductID", _ProductID.ToString.ToUpper))
        pnode.AppendChild(CreateValueElement(document, "ProductDescription", _ProductDescription.ToString))
        ' Through the first-feature proxy, an empty Features list writes empty FeatureID and
        ' FeatureDescription elements.
        pnode.AppendChild(CreateValueElement(document, "FeatureID", FeatureID))
        pnode.AppendChild(CreateValueElement(document, "FeatureDescription", FeatureDescription))
        pnode.AppendChild(CreateValueElement(document, "MinimumVersion", _MinimumVersion.ToString))
        pnode.AppendChild(CreateValueElement(document, "MaximumVersion", _MaximumVersion.ToString))
        pnode.AppendChild(CreateValueElement(document, "StartDate", _StartDate.ToString))
        pnode.AppendChild(CreateValueElement(document, "EndDate", _EndDate.ToString))
        pnode.AppendChild(CreateValueElement(document, "Duration", CInt(_duration).ToString))
        pnode.AppendChild(CreateValueElement(document, "HostID", _HostID.ToString))
        pnode.AppendChild(CreateCDATAElement(document, "CustomerInformation", _CustomerInformation))
        pnode.AppendChild(CreateCDATAElement(document, "SupportInformation", _SupportInformation))
        pnode.AppendChild(CreateCDATAElement(document, "LicenseInformation", _LicenseInformation))
        pnode.AppendChild(CreateValueElement(document, "IssueDate", _IssueDate.ToString))
        pnode.AppendChild(CreateValueElement(document, "LicensedCopies", _LicensedCopies.ToString))

        Dim node As Xml.XmlElement = document.CreateElement("AdditionalProperties")
        node.InnerXml = _AdditionalProperties
        pnode.AppendChild(node)

        ' Written only for a non-empty cluster name, always with Configuration set to "Failover".
        If _clusterName.Length > 0 Then
            node = document.CreateElement("Cluster")
            node.Attributes.Append(CreateAttribute(document, "Configuration", "Failover"))
            node.Attributes.Append(CreateAttribute(document, "Name", _clusterName))
            node.Attributes.Append(CreateAttribute(document, "Primary", _clusterPrimary))
            node.Attributes.Append(CreateAttribute(document, "Secondary", _clusterSecondary))
            pnode.AppendChild(node)
        End If

        If _isOEM Then
            node = document.CreateElement("OEM")
            node.Attributes.Append(CreateAttribute(document, "Supported", _oemSupported.ToString))
            node.Attributes.Append(CreateAttribute(document, "OnlineActivate", _OEMOnlineActivate.ToString))
            node.InnerText = _OEMInformation
            pnode.AppendChild(node)
        End If

        ' Appended after every other field. Nothing is written when the list is empty, which
        ' LoadFeatures treats as no features.
        SaveFeatures(pnode)

        ' SignXML reparses this text in a separate document, so only the serialized children are
        ' signed, not the nodes built above.
        Dim signature As String = SignXML(pnode.InnerXml, key)

        Dim cnode As Xml.XmlNode = document.CreateNode(Xml.XmlNodeType.Element, "licensecertificate", "")
        Dim attr As Xml.XmlAttribute

        attr = document.CreateAttribute("version")
        ' The Integer converts implicitly to the text "310".
        attr.Value = _certificateVersion
        cnode.Attributes.Append(attr)

        attr = document.CreateAttribute("issuer")
        attr.Value = _PublisherID.ToString.ToUpper
        cnode.Attributes.Append(attr)

        attr = document.CreateAttribute("licensenumber")
        attr.Value = _LicenseNumber
        cnode.Attributes.Append(attr)

        ' Parsing the signature text into this document turns it into real nodes; its xmlns
        ' attribute keeps the XML-DSig namespace.
        cnode.InnerXml = signature

        Return cnode
    End Function

    Private Function CreateAttribute(document As Xml.XmlDocument, name As String, value As String) As Xml.XmlAttribute
        Dim ret As Xml.XmlAttribute = document.CreateAttribute(name)
        ret.Value = value
        Return ret
    End Function

    ''' <summary>
    ''' The value is parsed as markup, so text containing a bare "&lt;" or "&amp;" makes export
    ''' throw, and escaped entities survive as written.
    ''' </summary>
    Private Function CreateValueElement(document As Xml.XmlDocument, name As String, value As String) As Xml.XmlElement
        Dim element As Xml.XmlElement = document.CreateElement(name)
        element.InnerXml = value
        Return element
    End Function


    ''' <summary>
    ''' Checks, in order, the signature against pubkey, publisher, product, feature, host, version
    ''' bounds and dates. The first failure logs its reason and returns False. tHostID only appears
    ''' in the log line, because the host check runs ValidateHostID against this machine.
    ''' </summary>
    Public Function ValidFor(pubkey As String,
                             tPublisherID As String,
                             tProductID As String,
                             tFeatureID As String,
                             tVersion As IVersionString,
                             tHostID As String) As Boolean Implements ILicenseCertificate.ValidFor

        log.Info(String.Format("ValidFor({0},{1},{2},{3},{4},{5})", pubkey, tPublisherID, tProductID, tFeatureID, tVersion.ToString, tHostID))
        log.Info("License " & LicenseNumber)

        Dim featureFound As Boolean = False

        If Not VerifySignature(pubkey) Then
            log.Warn("Invalid signature")
            Return False
        End If

        If _PublisherID <> tPublisherID Then
            log.Warn("Publisher mismatch")
            Return False
        End If

        If _ProductID <> tProductID Then
            log.Warn("ProductID mismatch")
            Return False
        End If

        ' A Nothing or empty feature request skips the check. Otherwise any feature in the list
        ' may match, ignoring case, so "pro" matches a feature "PRO".
        If (Not tFeatureID Is Nothing) AndAlso (tFeatureID.Length > 0) Then
            For Each f As LicenseFeature In Features
                If f.FeatureID = tFeatureID Then
                    featureFound = True
                    Exit For
                End If
            Next

            If Not featureFound Then
                log.Warn("FeatureID mismatch")
                Return False
            End If
        End If


        If Not ValidateHostID() Then
            log.Warn("HostID mismatch")
            Return False
        End If

        ' Bounds are inclusive. With minimum 2.0 and maximum 3.0, a requested 3.0 compares 0 and
        ' passes, while 3.1 fails. An invalid requested version skips both bounds.
        If tVersion.IsValid Then
            If _MinimumVersion.IsValid Then
                If tVersion.CompareTo(_MinimumVersion) < 0 Then
                    log.Warn("Minimum version mismatch")
                    Return False
                End If
            End If

            If _MaximumVersion.IsValid Then
                If tVersion.CompareTo(_MaximumVersion) > 0 Then
                    log.Warn("Maximum version mismatch")
                    Return False
                End If
            End If
        End If

        ' Both bounds are compared in UTC and are inclusive; a Null date imposes no limit on that
        ' side.
        Dim currentDate As Date = Date.UtcNow

        If Not _StartDate.Null Then
            If Date.Compare(currentDate, _StartDate.DateTime) < 0 Then
                log.Warn("Start date mismatch")
                Return False
            End If
        End If
        If Not _EndDate.Null Then
            If Date.Compare(currentDate, _EndDate.DateTime) > 0 Then
                log.Warn("End date mismatch")
                Return False
            End If
        End If

        log.Info("Matches")

        Return True
    End Function

    ''' <summary>
    ''' Same checks as the first overload but without VerifySignature, so the only signature check
    ''' is the one done against the embedded key during import.
    ''' </summary>
    Public Function ValidFor(tPublisherID As String,
                             tProductID As String,
                             tFeatureID As String,
                             tVersion As IVersionString,
                             tHostID As String) As Boolean

        log.Info(String.Format("ValidFor({0},{1},{2},{3},{4})", tPublisherID, tProductID, tFeatureID, tVersion.ToString, tHostID))
        log.Info("License " & LicenseNumber)

        Dim featureFound As Boolean = False

        If _PublisherID <> tPublisherID Then
            log.Warn("Publisher mismatch")
            Return False
        End If

        If _ProductID <> tProductID Then
            log.Warn("Product mismatch")
            Return False
        End If

        If (Not tFeatureID Is Nothing) AndAlso (tFeatureID.Length > 0) Then
            For Each f As LicenseFeature In Features
                If f.FeatureID = tFeatureID Then
                    featureFound = True
                    Exit For
                End If
            Next

            If Not featureFound Then
                log.Warn("FeatureID mismatch")
                Return False
            End If
        End If


        If Not ValidateHostID() Then
            log.Warn("HostID mismatch")
            Return False
        End If

        If tVersion.IsValid Then
            If _MinimumVersion.IsValid Then
                If tVersion.CompareTo(_MinimumVersion) < 0 Then
                    log.Warn("Minimum version mismatch")
                    Return False
                End If
            End If

            If _MaximumVersion.IsValid Then
                If tVersion.CompareTo(_MaximumVersion) > 0 Then
                    log.Warn("Maximum version mismatch")
                    Return False
                End If
            End If
        End If

        Dim currentDate As Date = Date.UtcNow

        If Not _StartDate.Null Then
            If Date.Compare(currentDate, _StartDate.DateTime) < 0 Then
                log.Warn("Start date mismatch")
                Return False
            End If
        End If
        If Not _EndDate.Null Then
            If Date.Compare(currentDate, _EndDate.DateTime) > 0 Then
                log.Warn("End date mismatch")
                Return False
            End If
        End If

        log.Info("Matches")

        Return True
    End Function

    ''' <summary>
    ''' Takes the version as text. A Nothing publisher or product skips that check, but "" is still
    ''' compared and fails against a non-empty ID. A Nothing or empty version skips both bounds.
    ''' </summary>
    Public Function ValidFor(tPublisherID As String,
                             tProductID As String,
                             tFeatureID As String,
                             tVersion As String) As Boolean

        log.Info(String.Format("ValidFor({0},{1},{2},{3})", tPublisherID, tProductID, tFeatureID, tVersion.ToString))
        log.Info("License " & LicenseNumber)

        Dim featureFound As Boolean = False

        If (Not tPublisherID Is Nothing) AndAlso _PublisherID <> tPublisherID Then
            log.Warn("Publisher mismatch")
            Return False
        End If

        If (Not tProductID Is Nothing) AndAlso _ProductID <> tProductID Then
            log.Warn("Product mismatch")
            Return False
        End If

        If (Not tFeatureID Is Nothing) AndAlso (tFeatureID.Length > 0) Then
            For Each f As LicenseFeature In Features
                If f.FeatureID = tFeatureID Then
                    featureFound = True
                    Exit For
                End If
            Next

            If Not featureFound Then
                log.Warn("FeatureID mismatch")
                Return False
            End If
        End If


        If Not ValidateHostID() Then
            log.Warn("HostID mismatch")
            Return False
        End If

        If Not tVersion Is Nothing AndAlso tVersion.Length > 0 Then
            ' Unlike the other overloads, this one does not test the parsed version's IsValid
            ' before comparing it with the bounds.
            Dim tv As New VersionString(tVersion)
            If _MinimumVersion.IsValid Then
                If tv.CompareTo(_MinimumVersion) < 0 Then
                    log.Warn("Minimum version mismatch")
                    Return False
                End If
            End If

            If _MaximumVersion.IsValid Then
                If tv.CompareTo(_MaximumVersion) > 0 Then
                    log.Warn("Maximum version mismatch")
                    Return False
                End If
            End If
        End If

        Dim currentDate As Date = Date.UtcNow

        If Not _StartDate.Null Then
            If Date.Compare(currentDate, _StartDate.DateTime) < 0 Then
                log.Warn("Start date mismatch")
                Return False
            End If
        End If
        If Not _EndDate.Null Then
            If Date.Compare(currentDate, _EndDate.DateTime) > 0 Then
                log.Warn("End date mismatch")
                Return False
            End If
        End If

        log.Info("Matches")

        Return True
    End Function

    ''' <summary>
    ''' Returns the value only when the first child is a CDATA section. Whitespace or text before
    ''' the CDATA, as in "&lt;x&gt; &lt;![CDATA[a]]&gt;&lt;/x&gt;", gives "".
    ''' </summary>
    Private Function GetCDATA(parent As Xml.XmlElement, key As String) As String
        Dim nodelist As Xml.XmlNodeList = parent.GetElementsByTagName(key)

        If nodelist.Count = 0 Then
            Return ""
        Else
            Dim itemnod As Xml.XmlElement = nodelist(0)
            If itemnod.ChildNodes.Count > 0 AndAlso TypeOf (itemnod.ChildNodes(0)) Is Xml.XmlCDataSection Then
                Dim cdata As Xml.XmlCDataSection = itemnod.ChildNodes(0)
                Return cdata.Value
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Storing the value in a CDATA section keeps markup characters verbatim, unlike
    ''' CreateValueElement.
    ''' </summary>
    Private Function CreateCDATAElement(document As Xml.XmlDocument, name As String, value As String) As Xml.XmlNode
        Dim cd As Xml.XmlCDataSection = document.CreateCDataSection(value)
        Dim eNode As Xml.XmlElement = document.CreateElement(name)
        eNode.AppendChild(cd)
        Return eNode
    End Function

    ''' <summary>
    ''' An empty host ID allows any machine. Otherwise the first of four tests to pass returns True:
    ''' the computer name, util.Hash of the upper-cased computer name, each address from
    ''' util.GetMacAddresses, and util.Hash of each address. Every comparison ignores case.
    ''' </summary>
    Public Function ValidateHostID() As Boolean
        log.Info("ValidateHostID")
        log.Debug("Certificate host ID: " & _HostID)

        If _HostID.Length = 0 Then
            Return True
        End If

        If String.Compare(_HostID, SystemInformation.ComputerName, True) = 0 Then
            log.Debug("Matches computer name")
            Return True
        End If

        If String.Compare(_HostID, util.Hash(SystemInformation.ComputerName.ToUpper), True) = 0 Then
            log.Debug("Matches computer name hash")
            Return True
        End If

        ' Each entry of the returned Collection is treated as a string and tested both raw and
        ' hashed.
        Dim addresses As Collection = util.GetMacAddresses

        For Each a As String In addresses
            If String.Compare(a, _HostID, True) = 0 Then
                log.Debug("Matches MAC address")
                Return True
            End If

            If String.Compare(util.Hash(a), _HostID, True) = 0 Then
                log.Debug("Matches MAC hash")
                Return True
            End If
        Next

        log.Debug("No match")

        Return False
    End Function

    ''' <summary>
    ''' True for a Temporary duration and also for any certificate with an end date, so a Permanent
    ''' one with an EndDate counts as temporary.
    ''' </summary>
    Public ReadOnly Property IsTemporary As Boolean
        Get
            If _duration = LicenseDurationEnum.Temporary Then Return True
            If Not EndDate.Null Then Return True
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list, so changes made by callers are exported by SaveFeatures and searched
    ''' by ValidFor.
    ''' </summary>
    Public ReadOnly Property Features As List(Of ILicenseFeature)
        Get
            Return m_features
        End Get
    End Property

    ''' <summary>
    ''' The relative path reaches only Feature elements under a Features child of the Object.
    ''' Results are appended after any feature already added from the single FeatureID element.
    ''' </summary>
    Private Sub LoadFeatures(root As Xml.XmlElement)
        Dim enodes As Xml.XmlNodeList = root.SelectNodes("Features/Feature")

        For Each nd As Xml.XmlElement In enodes
            Dim f As New LicenseFeature
            f.FeatureID = GetAttribute(nd, "featureID")
            f.FeatureDescription = GetAttribute(nd, "featureDescription")
            Features.Add(f)
        Next
    End Sub

    ''' <summary>
    ''' The attribute names must match LoadFeatures exactly, since XML attribute names are
    ''' case-sensitive whatever Option Compare Text says.
    ''' </summary>
    Private Sub SaveFeatures(root As Xml.XmlElement)
        If Features.Count = 0 Then Exit Sub

        Dim nFeatures As Xml.XmlNode = root.OwnerDocument.CreateElement("Features")
        root.AppendChild(nFeatures)

        For Each f As LicenseFeature In Features
            Dim nFeature As Xml.XmlElement = root.OwnerDocument.CreateElement("Feature")
            SetAttribute(nFeature, "featureID", f.FeatureID)
            SetAttribute(nFeature, "featureDescription", f.FeatureDescription)
            nFeatures.AppendChild(nFeature)
        Next
    End Sub
End Class
