' Defines the XML messages of the web service: an abstract MessageType, seven message subclasses,
' and typed lists of contacts, licenses and products. Each message round-trips through its Xml
' property and a Shadows FromXml, both handed to the shared Serializer helper with a concrete
' type. The XmlInclude list on MessageType lets a serializer built for the base type handle every
' subclass, so a new message class must be added there. Each list member pairs an underscore
' property, which the serializer uses, with an ignored property that creates an empty list on
' demand.
Option Compare Text

Imports System.Xml
Imports System.Xml.Serialization

Namespace WebService.Messages

''' <summary>
''' Abstract base for all messages. XmlRoot names the root element Message with no namespace. Each
''' XmlInclude registers one subclass, and a class left off this list cannot be handled by a
''' serializer created for MessageType.
''' </summary>
<System.Xml.Serialization.XmlRoot("Message", Namespace:="", IsNullable:=False), _
 System.Xml.Serialization.XmlInclude(GetType(RequestAccountInformation)), _
 System.Xml.Serialization.XmlInclude(GetType(License)), _
 System.Xml.Serialization.XmlInclude(GetType(ReturnLicense)), _
 System.Xml.Serialization.XmlInclude(GetType(Response)), _
 System.Xml.Serialization.XmlInclude(GetType(AccountInformation)), _
 System.Xml.Serialization.XmlInclude(GetType(OEMActivate)), _
 System.Xml.Serialization.XmlInclude(GetType(RequestLicense))>  _
Public MustInherit Class MessageType
''' <summary>
''' Passes the runtime type, so calling Xml through a MessageType reference still writes the members
''' of the subclass.
''' </summary>
Public Overridable ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
''' <summary>
''' Written as an xsi:noNamespaceSchemaLocation attribute. The getter always returns a fixed schema
''' location and the setter discards its value, so parsing accepts the attribute but keeps nothing
''' from it.
''' </summary>
<System.Xml.Serialization.XmlAttributeAttribute(Namespace:="http://www.w3.org/2001/XMLSchema-instance")>  _
Public Overridable Property noNamespaceSchemaLocation() As String
	Get
		Return "http://www.bw-a-tects.com/DotNet/Tools/CodeXS/WebClient/temp/CodeXS/fppzuz55yg1j0q45nz3xf145/RenroTiaAdlmWebServiceMessages.xsd"
	End Get
	Set (Value As String)
	End Set
End Property
''' <summary>
''' Callers must cast the result to the subclass they expect; each subclass also offers its own
''' typed FromXml.
''' </summary>
Public Shared Function FromXml(Xml As String) As MessageType
	Return CType(Serializer.FromXml(Xml, GetType(MessageType)), MessageType)
End Function


End Class
''' <summary>
''' Message carrying a response type and an error message, both written as child elements because
''' neither has an attribute mapping.
''' </summary>
Public Class Response
Inherits MessageType
#Region "Response.Fields"
Private __responseType As ResponseResponseType
Private __errorMessage As String
#End Region
#Region "Response.Properties"
Public Property ResponseType() As ResponseResponseType
	Get
		Return Me.__responseType
	End Get
	Set (Value As ResponseResponseType)
		Me.__responseType = Value
	End Set
End Property
''' <summary>
''' A Nothing value is left out of the XML rather than written as an empty ErrorMessage element.
''' </summary>
Public Property ErrorMessage() As String
	Get
		Return Me.__errorMessage
	End Get
	Set (Value As String)
		Me.__errorMessage = Value
	End Set
End Property
Public Overrides ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
''' <summary>
''' Shadows hides MessageType.FromXml, so Response.FromXml returns a Response directly; CType throws
''' if the XML yields another type.
''' </summary>
Public Shadows Shared Function FromXml(Xml As String) As Response
	Return CType(Serializer.FromXml(Xml, GetType(Response)), Response)
End Function


#End Region
End Class

''' <summary>
''' Message whose account number, host ID, computer name and password are all written as attributes
''' of its root element.
''' </summary>
Public Class RequestAccountInformation
Inherits MessageType
#Region "RequestAccountInformation.Fields"
Private __accountNumber As String
Private __hostID As String
Private __computerName As String
Private __password As String
#End Region
#Region "RequestAccountInformation.Properties"
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property AccountNumber() As String
	Get
		Return Me.__accountNumber
	End Get
	Set (Value As String)
		Me.__accountNumber = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property HostID() As String
	Get
		Return Me.__hostID
	End Get
	Set (Value As String)
		Me.__hostID = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property ComputerName() As String
	Get
		Return Me.__computerName
	End Get
	Set (Value As String)
		Me.__computerName = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property Password() As String
	Get
		Return Me.__password
	End Get
	Set (Value As String)
		Me.__password = Value
	End Set
End Property
Public Overrides ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
Public Shadows Shared Function FromXml(Xml As String) As RequestAccountInformation
	Return CType(Serializer.FromXml(Xml, GetType(RequestAccountInformation)), RequestAccountInformation)
End Function


#End Region
End Class

''' <summary>
''' Message with a contact list and free-text comments as child elements, and with account, host,
''' computer name, license code, temporary flag and password as attributes.
''' </summary>
Public Class RequestLicense
Inherits MessageType
#Region "RequestLicense.Fields"
Private __contacts As ContactCollection
Private __comments As String
Private __accountNumber As String
Private __hostID As String
Private __computerName As String
Private __licenseCode As String
Private __isTemporary As Boolean
Private __password As String
#End Region
#Region "RequestLicense.Properties"
''' <summary>
''' Serialized form of the contact list. It stays Nothing, and is left out of the XML, until a list
''' is assigned or Contacts is read.
''' </summary>
<System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False), System.Xml.Serialization.XmlArrayAttribute("Contacts")>  _
Public Property _Contacts() As ContactCollection
	Get
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
''' <summary>
''' The serializer ignores this property. It creates an empty ContactCollection on first read so
''' callers can add contacts directly, and from then on the output contains a Contacts element even
''' if nothing was added.
''' </summary>
<System.Xml.Serialization.XmlIgnoreAttribute()>  _
Public Property Contacts() As ContactCollection
	Get
		If Me.__contacts Is Nothing Then
			Me.__contacts = New ContactCollection()
		End If
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
Public Property Comments() As String
	Get
		Return Me.__comments
	End Get
	Set (Value As String)
		Me.__comments = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property AccountNumber() As String
	Get
		Return Me.__accountNumber
	End Get
	Set (Value As String)
		Me.__accountNumber = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property HostID() As String
	Get
		Return Me.__hostID
	End Get
	Set (Value As String)
		Me.__hostID = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property ComputerName() As String
	Get
		Return Me.__computerName
	End Get
	Set (Value As String)
		Me.__computerName = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property LicenseCode() As String
	Get
		Return Me.__licenseCode
	End Get
	Set (Value As String)
		Me.__licenseCode = Value
	End Set
End Property
''' <summary>
''' A Boolean with no Specified companion, so the attribute is always written, as false when never
''' set.
''' </summary>
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property IsTemporary() As Boolean
	Get
		Return Me.__isTemporary
	End Get
	Set (Value As Boolean)
		Me.__isTemporary = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property Password() As String
	Get
		Return Me.__password
	End Get
	Set (Value As String)
		Me.__password = Value
	End Set
End Property
Public Overrides ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
Public Shadows Shared Function FromXml(Xml As String) As RequestLicense
	Return CType(Serializer.FromXml(Xml, GetType(RequestLicense)), RequestLicense)
End Function


#End Region
End Class

''' <summary>
''' Message carrying an OEMSourceLicense string with contacts, comments, host ID, computer name and
''' password; unlike RequestLicense it has no account number or license code.
''' </summary>
Public Class OEMActivate
Inherits MessageType
#Region "OEMActivate.Fields"
Private __contacts As ContactCollection
Private __comments As String
Private __hostID As String
Private __computerName As String
Private __password As String
Private __oEMSourceLicense As String
#End Region
#Region "OEMActivate.Properties"
<System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False), System.Xml.Serialization.XmlArrayAttribute("Contacts")>  _
Public Property _Contacts() As ContactCollection
	Get
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
''' <summary>
''' Same lazy-creation pattern as RequestLicense.Contacts.
''' </summary>
<System.Xml.Serialization.XmlIgnoreAttribute()>  _
Public Property Contacts() As ContactCollection
	Get
		If Me.__contacts Is Nothing Then
			Me.__contacts = New ContactCollection()
		End If
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
Public Property Comments() As String
	Get
		Return Me.__comments
	End Get
	Set (Value As String)
		Me.__comments = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property HostID() As String
	Get
		Return Me.__hostID
	End Get
	Set (Value As String)
		Me.__hostID = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property ComputerName() As String
	Get
		Return Me.__computerName
	End Get
	Set (Value As String)
		Me.__computerName = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property Password() As String
	Get
		Return Me.__password
	End Get
	Set (Value As String)
		Me.__password = Value
	End Set
End Property
''' <summary>
''' Written as an attribute value, so the serializer escapes any quotes, ampersands or angle
''' brackets in the string.
''' </summary>
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property OEMSourceLicense() As String
	Get
		Return Me.__oEMSourceLicense
	End Get
	Set (Value As String)
		Me.__oEMSourceLicense = Value
	End Set
End Property
Public Overrides ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
Public Shadows Shared Function FromXml(Xml As String) As OEMActivate
	Return CType(Serializer.FromXml(Xml, GetType(OEMActivate)), OEMActivate)
End Function


#End Region
End Class

''' <summary>
''' Message with the contacts and products of an account as wrapped lists and the account number as
''' an attribute.
''' </summary>
Public Class AccountInformation
Inherits MessageType
#Region "AccountInformation.Fields"
Private __contacts As ContactCollection
Private __products As ProductCollection
Private __accountNumber As String
#End Region
#Region "AccountInformation.Properties"
<System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False), System.Xml.Serialization.XmlArrayAttribute("Contacts")>  _
Public Property _Contacts() As ContactCollection
	Get
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
<System.Xml.Serialization.XmlIgnoreAttribute()>  _
Public Property Contacts() As ContactCollection
	Get
		If Me.__contacts Is Nothing Then
			Me.__contacts = New ContactCollection()
		End If
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
''' <summary>
''' Serialized product list, written as a Products element holding one Product per entry; a Nothing
''' value leaves the element out.
''' </summary>
<System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False), System.Xml.Serialization.XmlArrayAttribute("Products")>  _
Public Property _Products() As ProductCollection
	Get
		Return Me.__products
	End Get
	Set (Value As ProductCollection)
		Me.__products = Value
	End Set
End Property
''' <summary>
''' Lazily creates an empty ProductCollection so callers can add products before the message is
''' serialized.
''' </summary>
<System.Xml.Serialization.XmlIgnoreAttribute()>  _
Public Property Products() As ProductCollection
	Get
		If Me.__products Is Nothing Then
			Me.__products = New ProductCollection()
		End If
		Return Me.__products
	End Get
	Set (Value As ProductCollection)
		Me.__products = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property AccountNumber() As String
	Get
		Return Me.__accountNumber
	End Get
	Set (Value As String)
		Me.__accountNumber = Value
	End Set
End Property
Public Overrides ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
Public Shadows Shared Function FromXml(Xml As String) As AccountInformation
	Return CType(Serializer.FromXml(Xml, GetType(AccountInformation)), AccountInformation)
End Function


#End Region
End Class

''' <summary>
''' A single license record: contacts, comments and license data as child elements, with code,
''' product, number, host and dates as attributes. It is also the item type of LicenseCollection,
''' which Product holds.
''' </summary>
Public Class License
Inherits MessageType
#Region "License.Fields"
Private __contacts As ContactCollection
Private __comments As String
Private __licenseData As String
Private __licenseCode As String
Private __productID As String
Private __licenseNumber As String
Private __hostID As String
Private __issueDate As Date
Private __expirationDate As Date
''' <summary>
''' Starts False, so a new License leaves out the expiration date until one is assigned.
''' </summary>
Private __expirationDateSpecified As Boolean
#End Region
#Region "License.Properties"
<System.Xml.Serialization.XmlArrayItemAttribute(IsNullable:=False), System.Xml.Serialization.XmlArrayAttribute("Contacts")>  _
Public Property _Contacts() As ContactCollection
	Get
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
<System.Xml.Serialization.XmlIgnoreAttribute()>  _
Public Property Contacts() As ContactCollection
	Get
		If Me.__contacts Is Nothing Then
			Me.__contacts = New ContactCollection()
		End If
		Return Me.__contacts
	End Get
	Set (Value As ContactCollection)
		Me.__contacts = Value
	End Set
End Property
Public Property Comments() As String
	Get
		Return Me.__comments
	End Get
	Set (Value As String)
		Me.__comments = Value
	End Set
End Property
Public Property LicenseData() As String
	Get
		Return Me.__licenseData
	End Get
	Set (Value As String)
		Me.__licenseData = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property LicenseCode() As String
	Get
		Return Me.__licenseCode
	End Get
	Set (Value As String)
		Me.__licenseCode = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property ProductID() As String
	Get
		Return Me.__productID
	End Get
	Set (Value As String)
		Me.__productID = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property LicenseNumber() As String
	Get
		Return Me.__licenseNumber
	End Get
	Set (Value As String)
		Me.__licenseNumber = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property HostID() As String
	Get
		Return Me.__hostID
	End Get
	Set (Value As String)
		Me.__hostID = Value
	End Set
End Property
''' <summary>
''' Has no Specified companion, so it is always written; an unset value serializes as Date.MinValue.
''' </summary>
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property IssueDate() As Date
	Get
		Return Me.__issueDate
	End Get
	Set (Value As Date)
		Me.__issueDate = Value
	End Set
End Property
''' <summary>
''' Assigning a date also sets ExpirationDateSpecified, so the attribute appears in output only
''' after an explicit assignment or when it was present in parsed XML.
''' </summary>
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property ExpirationDate() As Date
	Get
		Return Me.__expirationDate
	End Get
	Set (Value As Date)
		Me.__expirationDate = Value
		Me.ExpirationDateSpecified = True
	End Set
End Property
''' <summary>
''' Follows the XmlSerializer XxxSpecified convention: when this is False, ExpirationDate is left
''' out of the XML. Setting it back to False after assigning a date suppresses the attribute without
''' clearing the stored date.
''' </summary>
<System.Xml.Serialization.XmlIgnoreAttribute()>  _
Public Property ExpirationDateSpecified() As Boolean
	Get
		Return Me.__expirationDateSpecified
	End Get
	Set (Value As Boolean)
		Me.__expirationDateSpecified = Value
	End Set
End Property
Public Overrides ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
''' <summary>
''' Hides the base FromXml and casts to License; XML for any other message type fails the cast.
''' </summary>
Public Shadows Shared Function FromXml(Xml As String) As License
	Return CType(Serializer.FromXml(Xml, GetType(License)), License)
End Function


#End Region
End Class

''' <summary>
''' Message with account number, license number, host ID and password, all as attributes.
''' </summary>
Public Class ReturnLicense
Inherits MessageType
#Region "ReturnLicense.Fields"
Private __accountNumber As String
Private __licenseNumber As String
Private __hostID As String
Private __password As String
#End Region
#Region "ReturnLicense.Properties"
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property AccountNumber() As String
	Get
		Return Me.__accountNumber
	End Get
	Set (Value As String)
		Me.__accountNumber = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property LicenseNumber() As String
	Get
		Return Me.__licenseNumber
	End Get
	Set (Value As String)
		Me.__licenseNumber = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property HostID() As String
	Get
		Return Me.__hostID
	End Get
	Set (Value As String)
		Me.__hostID = Value
	End Set
End Property
<System.Xml.Serialization.XmlAttributeAttribute()>  _
Public Property Password() As String
	Get
		Return Me.__password
	End Get
	Set (Value As String)
		Me.__password = Value
	End Set
End Property
Public Overrides ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
Public Shadows Shared Function FromXml(Xml As String) As ReturnLicense
	Return CType(Serializer.FromXml(Xml, GetType(ReturnLicense)), ReturnLicense)
End Function


#End Region
End Class

''' <summary>
''' Typed list of Contact items built on CollectionBase. The inherited validation rejects Nothing
''' with ArgumentNullException, and removing an item that is not in the list throws
''' ArgumentException.
''' </summary>
Public Class ContactCollection
Inherits System.Collections.CollectionBase
#Region "ContactCollection.Indexer"
''' <summary>
''' The getter casts the stored object to Contact; an index outside 0 to Count-1 throws
''' ArgumentOutOfRangeException.
''' </summary>
Default Public Overridable Property Item(index As Integer) As Contact
	Get
		Return CType(List(index), Contact)
	End Get
	Set (Value As Contact)
		List(index) = Value
	End Set
End Property
#End Region
#Region "ContactCollection.Properties"
Public Overridable ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
#End Region
#Region "ContactCollection.Methods"
Public Overridable Sub Add(Contact As Contact)
	List.Add(Contact)
End Sub
''' <summary>
''' Walks the source with its typed enumerator and appends each item in order. Passing this same
''' collection fails with InvalidOperationException, because the list changes while its own
''' enumerator is running.
''' </summary>
Public Overridable Sub AddRange(Contact As ContactCollection)
	Dim items As System.Collections.IEnumerator = Contact.GetEnumerator()
	While items.MoveNext()
		Dim _Contact As Contact = CType(items.Current, Contact)
		List.Add(_Contact)
	End While
End Sub
''' <summary>
''' Contains and IndexOf compare items with Equals; IndexOf returns -1 when the contact is not in
''' the list.
''' </summary>
Public Overridable Function Contains(Contact As Contact) As Boolean
	Return List.Contains(Contact)
End Function
Public Overridable Sub Remove(Contact As Contact)
	List.Remove(Contact)
End Sub
Public Overridable Sub Insert(index As Integer, Contact As Contact)
	List.Insert(index, Contact)
End Sub
Public Overridable Function IndexOf(Contact As Contact) As Integer
	Return List.IndexOf(Contact)
End Function
''' <summary>
''' Returns the typed enumerator below, so iteration yields Contact values without a cast.
''' </summary>
Public Overridable Function GetEnumerator() As Enumerator
	Return New Enumerator(Me)
End Function
Public Shared Function FromXml(Xml As String) As ContactCollection
	Return CType(Serializer.FromXml(Xml, GetType(ContactCollection)), ContactCollection)
End Function


#End Region
#Region "ContactCollection.Enumerator"
''' <summary>
''' Wraps the enumerator of the underlying list and adds only a Contact-typed Current; Reset and
''' MoveNext pass straight through.
''' </summary>
Public Class Enumerator
	Implements System.Collections.IEnumerator
	Private _enumerator As System.Collections.IEnumerator
	Public Sub New(Collection As ContactCollection)
		' The cast to CollectionBase reaches the base GetEnumerator. Calling this collection's own
		' GetEnumerator here would build another Enumerator and recurse without end.
		_enumerator = CType(Collection, System.Collections.CollectionBase).GetEnumerator()
	End Sub
	Public Overridable ReadOnly Property Current() As Contact
		Get
			Return CType(_enumerator.Current, Contact)
		End Get
	End Property
	''' <summary>
	''' Implements IEnumerator.Current under a different name and returns the typed Current as
	''' Object.
	''' </summary>
	ReadOnly Property Current_Object() As Object Implements System.Collections.IEnumerator.Current
		Get
			Return Current
		End Get
	End Property
	Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
		_enumerator.Reset()
	End Sub
	Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
		Return _enumerator.MoveNext()
	End Function
End Class
#End Region
End Class

''' <summary>
''' Same typed-list pattern as ContactCollection, holding License messages; Product uses it for its
''' Licenses list.
''' </summary>
Public Class LicenseCollection
Inherits System.Collections.CollectionBase
#Region "LicenseCollection.Indexer"
Default Public Overridable Property Item(index As Integer) As License
	Get
		Return CType(List(index), License)
	End Get
	Set (Value As License)
		List(index) = Value
	End Set
End Property
#End Region
#Region "LicenseCollection.Properties"
Public Overridable ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
#End Region
#Region "LicenseCollection.Methods"
Public Overridable Sub Add(License As License)
	List.Add(License)
End Sub
''' <summary>
''' Same as ContactCollection.AddRange: appends items in source order and cannot take itself as the
''' source.
''' </summary>
Public Overridable Sub AddRange(License As LicenseCollection)
	Dim items As System.Collections.IEnumerator = License.GetEnumerator()
	While items.MoveNext()
		Dim _License As License = CType(items.Current, License)
		List.Add(_License)
	End While
End Sub
''' <summary>
''' Uses Equals, and License does not override it, so only the same object instance matches, not a
''' copy with equal fields.
''' </summary>
Public Overridable Function Contains(License As License) As Boolean
	Return List.Contains(License)
End Function
Public Overridable Sub Remove(License As License)
	List.Remove(License)
End Sub
Public Overridable Sub Insert(index As Integer, License As License)
	List.Insert(index, License)
End Sub
Public Overridable Function IndexOf(License As License) As Integer
	Return List.IndexOf(License)
End Function
Public Overridable Function GetEnumerator() As Enumerator
	Return New Enumerator(Me)
End Function
Public Shared Function FromXml(Xml As String) As LicenseCollection
	Return CType(Serializer.FromXml(Xml, GetType(LicenseCollection)), LicenseCollection)
End Function


#End Region
#Region "LicenseCollection.Enumerator"
Public Class Enumerator
	Implements System.Collections.IEnumerator
	Private _enumerator As System.Collections.IEnumerator
	Public Sub New(Collection As LicenseCollection)
		' Casts to CollectionBase for the same reason as ContactCollection.Enumerator does, which
		' avoids recursing into this class's GetEnumerator.
		_enumerator = CType(Collection, System.Collections.CollectionBase).GetEnumerator()
	End Sub
	Public Overridable ReadOnly Property Current() As License
		Get
			Return CType(_enumerator.Current, License)
		End Get
	End Property
	ReadOnly Property Current_Object() As Object Implements System.Collections.IEnumerator.Current
		Get
			Return Current
		End Get
	End Property
	Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
		_enumerator.Reset()
	End Sub
	Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
		Return _enumerator.MoveNext()
	End Function
End Class
#End Region
End Class

''' <summary>
''' Same typed-list pattern, holding Product entries; AccountInformation uses it for its Products
''' list.
''' </summary>
Public Class ProductCollection
Inherits System.Collections.CollectionBase
#Region "ProductCollection.Indexer"
Default Public Overridable Property Item(index As Integer) As Product
	Get
		Return CType(List(index), Product)
	End Get
	Set (Value As Product)
		List(index) = Value
	End Set
End Property
#End Region
#Region "ProductCollection.Properties"
Public Overridable ReadOnly Property Xml() As String
	Get
		Return Serializer.ToXml(Me, Me.GetType())
	End Get
End Property
#End Region
#Region "ProductCollection.Methods"
Public Overridable Sub Add(Product As Product)
	List.Add(Product)
End Sub
''' <summary>
''' Appends each Product in source order; the source must be a different collection.
''' </summary>
Public Overridable Sub AddRange(Product As ProductCollection)
	Dim items As System.Collections.IEnumerator = Product.GetEnumerator()
	While items.MoveNext()
		Dim _Product As Product = CType(items.Current, Product)
		List.Add(_Product)
	End While
End Sub
''' <summary>
''' Product does not override Equals, so Contains and IndexOf match by reference.
''' </summary>
Public Overridable Function Contains(Product As Product) As Boolean
	Return List.Contains(Product)
End Function
Public Overridable Sub Remove(Product As Product)
	List.Remove(Product)
End Sub
Public Overridable Sub Insert(index As Integer, Product As Product)
	List.Insert(index, Product)
End Sub
Public Overridable Function IndexOf(Product As Product) As Integer
	Return List.IndexOf(Product)
End Function
Public Overridable Function GetEnumerator() As Enumerator
	Return New Enumerator(Me)
End Function
Public Shared Function FromXml(Xml As String) As ProductCollection
	Return CType(Serializer.FromXml(Xml, GetType(ProductCollection)), ProductCollection)
End Function


#End Region
#Region "ProductCollection.Enumerator"
Public Class Enumerator
	Implements System.Collections.IEnumerator
	Private _enumerator As System.Collections.IEnumerator
	Public Sub New(Collection As ProductCollection)
		' Casting to CollectionBase again selects the base enumerator rather than this class's
		' GetEnumerator.
		_enumerator = CType(Collection, System.Collections.CollectionBase).GetEnumerator()
	End Sub
	Public Overridable ReadOnly Property Current() As Product
		Get
			Return CType(_enumerator.Current, Product)
		End Get
	End Property
	ReadOnly Property Current_Object() As Object Implements System.Collections.IEnumerator.Current
		Get
			Return Current
		End Get
	End Property
	Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
		_enumerator.Reset()
	End Sub
	''' <summary>
	''' Returns False once past the last item; after that, reading Current throws
	''' InvalidOperationException from the underlying enumerator.
	''' </summary>
	Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
		Return _enumerator.MoveNext()
	End Function
End Class
#End Region
End Class


End Namespace
