' Describes a request for update information. It carries component versions, installed patches,
' installed features and name/value properties as repeated child elements, with product ID,
' edition, installed version, target tiers and machine ID as attributes. Each list has two faces:
' an array property that XmlSerializer reads and writes, and an XML-ignored collection property
' for code that is created empty on first access. Xml and FromXml convert the whole request
' through Serializer.
Option Compare Text

Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace RenroTia.UpdateClient.WebService
<Serializable(), _
 XmlRoot(Namespace:="", IsNullable:=False), _
 GeneratedCode("Director", "0.0.57.0"), _
 XmlType(AnonymousType:=True), _
 DesignerCategory("code"), _
 DebuggerStepThrough()> _
Public Class InformationRequest
    ''' <summary>
    ''' The backing collections stay Nothing until one of the collection getters or an array setter
    ''' assigns them.
    ''' </summary>
    Private __ComponentVersion As InformationRequestComponentVersionCollection
    Private __InstalledPatch As InformationRequestInstalledPatchCollection
    Private __InstalledFeature As InformationRequestInstalledFeatureCollection
    Private __Property As InformationRequestPropertyCollection
    Private __productID As String
    Private __edition As String
    Private __installedVersion As String
    Private __targetTiers As String
    Private __machineID As String

    ''' <summary>
    ''' Each element is written with the name ComponentVersion. The getter converts the private
    ''' collection through ToArray, so callers get an array built from it and not the collection
    ''' itself.
    ''' </summary>
    <XmlElement("ComponentVersion", Form:=XmlSchemaForm.Qualified)> _
    Public Property _ComponentVersion() As InformationRequestComponentVersion()
        Get
            Return InformationRequestComponentVersionCollection.ToArray(__ComponentVersion)
        End Get
        Set(ByVal value As InformationRequestComponentVersion())
            __ComponentVersion = InformationRequestComponentVersionCollection.FromArray(value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property ComponentVersion() As InformationRequestComponentVersionCollection
        Get
            ' Lazy creation means code can add items without checking for Nothing first.
            If __ComponentVersion Is Nothing Then
                __ComponentVersion = New InformationRequestComponentVersionCollection()
            End If
            Return __ComponentVersion
        End Get
        Set(ByVal value As InformationRequestComponentVersionCollection)
            __ComponentVersion = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same array/collection pairing as ComponentVersion, with elements named
    ''' InstalledPatch.
    ''' </summary>
    <XmlElement("InstalledPatch", Form:=XmlSchemaForm.Qualified)> _
    Public Property _InstalledPatch() As InformationRequestInstalledPatch()
        Get
            Return InformationRequestInstalledPatchCollection.ToArray(__InstalledPatch)
        End Get
        Set(ByVal value As InformationRequestInstalledPatch())
            __InstalledPatch = InformationRequestInstalledPatchCollection.FromArray(value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InstalledPatch() As InformationRequestInstalledPatchCollection
        Get
            If __InstalledPatch Is Nothing Then
                __InstalledPatch = New InformationRequestInstalledPatchCollection()
            End If
            Return __InstalledPatch
        End Get
        Set(ByVal value As InformationRequestInstalledPatchCollection)
            __InstalledPatch = value
        End Set
    End Property

    ''' <summary>
    ''' Uses the same pairing again, with elements named InstalledFeature.
    ''' </summary>
    <XmlElement("InstalledFeature", Form:=XmlSchemaForm.Qualified)> _
    Public Property _InstalledFeature() As InformationRequestInstalledFeature()
        Get
            Return InformationRequestInstalledFeatureCollection.ToArray(__InstalledFeature)
        End Get
        Set(ByVal value As InformationRequestInstalledFeature())
            __InstalledFeature = InformationRequestInstalledFeatureCollection.FromArray(value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property InstalledFeature() As InformationRequestInstalledFeatureCollection
        Get
            If __InstalledFeature Is Nothing Then
                __InstalledFeature = New InformationRequestInstalledFeatureCollection()
            End If
            Return __InstalledFeature
        End Get
        Set(ByVal value As InformationRequestInstalledFeatureCollection)
            __InstalledFeature = value
        End Set
    End Property

    ''' <summary>
    ''' IsNullable lets a Nothing entry in the array be written as an element marked xsi:nil instead
    ''' of being left out.
    ''' </summary>
    <XmlElement("Property", IsNullable:=True, Form:=XmlSchemaForm.Qualified)> _
    Public Property _Property() As InformationRequestProperty()
        Get
            Return InformationRequestPropertyCollection.ToArray(__Property)
        End Get
        Set(ByVal value As InformationRequestProperty())
            __Property = InformationRequestPropertyCollection.FromArray(value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property [Property]() As InformationRequestPropertyCollection
        Get
            If __Property Is Nothing Then
                __Property = New InformationRequestPropertyCollection()
            End If
            Return __Property
        End Get
        Set(ByVal value As InformationRequestPropertyCollection)
            __Property = value
        End Set
    End Property

    ''' <summary>
    ''' The scalar fields are written as attributes on the root element. A value left as Nothing is
    ''' omitted from the output.
    ''' </summary>
    <XmlAttribute()> _
    Public Property productID() As String
        Get
            Return __productID
        End Get
        Set(ByVal value As String)
            __productID = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property edition() As String
        Get
            Return __edition
        End Get
        Set(ByVal value As String)
            __edition = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property installedVersion() As String
        Get
            Return __installedVersion
        End Get
        Set(ByVal value As String)
            __installedVersion = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property targetTiers() As String
        Get
            Return __targetTiers
        End Get
        Set(ByVal value As String)
            __targetTiers = value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property machineID() As String
        Get
            Return __machineID
        End Get
        Set(ByVal value As String)
            __machineID = value
        End Set
    End Property

    ''' <summary>
    ''' Serializes using the runtime type, so a subclass is written with its own members.
    ''' </summary>
    Public Overridable ReadOnly Property Xml() As String
        Get
            Return Serializer.ToXml(Me, Me.GetType())
        End Get
    End Property

    ''' <summary>
    ''' Fails with a cast or serializer exception if the text is not a matching request document.
    ''' </summary>
    Public Shared Function FromXml(ByVal Xml As String) As InformationRequest
        Return CType(Serializer.FromXml(Xml, GetType(InformationRequest)), InformationRequest)
    End Function

    ''' <summary>
    ''' The getter always returns a fixed schema location and the setter ignores its input, so
    ''' round-tripping never keeps another value.
    ''' </summary>
    <XmlAttribute(Namespace:="http://www.w3.org/2001/XMLSchema-instance")> _
    Public Overridable Property noNamespaceSchemaLocation() As String
        Get
            Return "http://www.bware.biz/DotNet/Tools/CodeXS/WebClient/temp/CodeXS/cshgdv550ezjqzvcyxtyxz45/UpdateService.xsd"
        End Get
        Set(ByVal value As String)
        End Set
    End Property
End Class
End Namespace
