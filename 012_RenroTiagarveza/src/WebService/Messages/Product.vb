' Defines an XML-serializable product entry for the web service messages, carrying a description,
' license counts, the product's licenses, and product, license code, feature and version-range
' values. Product ID, license code, feature ID and the version bounds are written as XML
' attributes, and the other members as child elements. Xml and FromXml hand the object and its
' type to the shared Serializer helper for round trips. Option Strict Off permits implicit
' narrowing conversions in this file.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace WebService.Messages

		Public Class Product
			
			#Region "Product.Fields"
			
			Private __description As String
			Private __totalLicenses As String
			Private __licensesAvailable As String
			Private __licenses As LicenseCollection
			Private __productID As String
			Private __licenseCode As String
			Private __featureID As String
			Private __minVersion As String
			Private __maxVersion As String
			
			#End Region
			
			#Region "Product.Properties"
			
			Public Property Description() As String
				Get
					Return Me.__description
				End Get
				Set (Value As String)
					Me.__description = Value
				End Set
			End Property
			
			''' <summary>
			''' The count is held as a String while its XML element is declared with the integer
			''' schema type, and this class does no numeric conversion on it.
			''' </summary>
			<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
			Public Property TotalLicenses() As String
				Get
					Return Me.__totalLicenses
				End Get
				Set (Value As String)
					Me.__totalLicenses = Value
				End Set
			End Property
			
			<System.Xml.Serialization.XmlElementAttribute(DataType:="integer")> _
			Public Property LicensesAvailable() As String
				Get
					Return Me.__licensesAvailable
				End Get
				Set (Value As String)
					Me.__licensesAvailable = Value
				End Set
			End Property
			
			''' <summary>
			''' The serializer uses this member: it writes a Licenses wrapper with one item per
			''' entry. A Nothing value, meaning the list was never set or read through Licenses,
			''' leaves the wrapper out.
			''' </summary>
			<System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False), System.Xml.Serialization.XmlArrayAttribute("Licenses")> _
			Public Property _Licenses() As LicenseCollection
				Get
					Return Me.__licenses
				End Get
				Set (Value As LicenseCollection)
					Me.__licenses = Value
				End Set
			End Property
			
			''' <summary>
			''' The serializer ignores this property. The getter creates an empty collection on
			''' first use so callers can add licenses without a null check, and after that the
			''' Licenses wrapper appears in output even when it is empty.
			''' </summary>
			<System.Xml.Serialization.XmlIgnoreAttribute()> _
			Public Property Licenses() As LicenseCollection
				Get
					If Me.__licenses Is Nothing Then
						Me.__licenses = New LicenseCollection()
					End If
					Return Me.__licenses
				End Get
				Set (Value As LicenseCollection)
					Me.__licenses = Value
				End Set
			End Property
			
			<System.Xml.Serialization.XmlAttributeAttribute()> _
			Public Property ProductID() As String
				Get
					Return Me.__productID
				End Get
				Set (Value As String)
					Me.__productID = Value
				End Set
			End Property
			
			<System.Xml.Serialization.XmlAttributeAttribute()> _
			Public Property LicenseCode() As String
				Get
					Return Me.__licenseCode
				End Get
				Set (Value As String)
					Me.__licenseCode = Value
				End Set
			End Property
			
			<System.Xml.Serialization.XmlAttributeAttribute()> _
			Public Property FeatureID() As String
				Get
					Return Me.__featureID
				End Get
				Set (Value As String)
					Me.__featureID = Value
				End Set
			End Property
			
			<System.Xml.Serialization.XmlAttributeAttribute()> _
			Public Property MinVersion() As String
				Get
					Return Me.__minVersion
				End Get
				Set (Value As String)
					Me.__minVersion = Value
				End Set
			End Property
			
			<System.Xml.Serialization.XmlAttributeAttribute()> _
			Public Property MaxVersion() As String
				Get
					Return Me.__maxVersion
				End Get
				Set (Value As String)
					Me.__maxVersion = Value
				End Set
			End Property
			
			''' <summary>
			''' Passes the runtime type to Serializer.ToXml, so a subclass is handled as its own
			''' type.
			''' </summary>
			Public Overridable ReadOnly Property Xml() As String
				Get
					Return Serializer.ToXml(Me, Me.GetType())
				End Get
			End Property
			
			''' <summary>
			''' CType throws InvalidCastException if the deserialized object is not a Product.
			''' </summary>
			Public Shared Function FromXml(Xml As String) As Product
				Return CType(Serializer.FromXml(Xml, GetType(Product)), Product)
			End Function
			
			#End Region
			
		End Class'Product

End Namespace
