' Defines the XML data classes the update client exchanges. A Message carries an update notice
' with download, install and exit-code details, and small records describe installed components,
' patches, features and name/value properties, each with a strongly typed list. Every class maps
' its properties onto XML elements, attributes or text through System.Xml.Serialization
' attributes, and offers an Xml property and a shared FromXml function that pass the object or
' string to Serializer. Message keeps its two repeating children in typed collections, but the
' serializer sees them only through array-typed twin properties that convert on every get and set.
' Optional numeric and date values have a companion Specified flag that their setters raise, so
' only values that were assigned, or read from XML, are written back out.
Option Compare Text
Option Strict Off
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace RenroTia.UpdateClient.WebService

    ''' <summary>
    ''' Message is the document root, written in the empty namespace. Every property below becomes a
    ''' child element unless it is marked as an attribute or ignored.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Director", "0.0.57.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=false),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class Message

        Private __linkURL As String

        Private __messageIcon As String

        Private __headline As String

        Private __messageBody As String

        Private __targetComponents As String

        Private __targetTiers As String

        Private __downloadURL As String

        Private __executionTarget As String

        Private __setupCommandLine As String

        Private __updateProductID As String

        Private __updatePatchID As String

        ''' <summary>
        ''' The value and the flag below are kept apart: the flag decides whether the element is
        ''' written, and the value decides what it says.
        ''' </summary>
        Private __installSeparately As Boolean

        Private __installSeparatelySpecified As Boolean

        Private __installOrder As Integer

        Private __installOrderSpecified As Boolean

        Private __downloadSize As Integer

        Private __downloadSizeSpecified As Boolean

        ''' <summary>
        ''' Stays Nothing until the exitCodeRange getter or one of the two setters runs, so a
        ''' freshly built Message holds no collection object at all.
        ''' </summary>
        Private __exitCodeRange As MessageExitCodeRangeCollection

        Private __conditionScript As String

        ''' <summary>
        ''' Whether this is Nothing or an empty collection changes the XML output; see the
        ''' parameters getter.
        ''' </summary>
        Private __parameters As MessageParameterCollection

        Private __messageID As String

        ''' <summary>
        ''' Never Nothing. An unset timestamp holds the default Date and is still written, because
        ''' it has no Specified companion.
        ''' </summary>
        Private __messageTimestamp As Date

        Private __messageType As MessageMessageType

        Private __priority As MessagePriority

        Private __appliesToProduct As String

        Private __appliesToPatch As String

        Private __appliesToFeature As String

        ''' <summary>
        ''' The anyURI data type makes the serializer treat the text as a URI-typed string. A
        ''' Nothing value leaves the element out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="anyURI", Form:=System.Xml.Schema.XmlSchemaForm.Qualified)>  _
        Public Property linkURL() As String
            Get
                Return Me.__linkURL
            End Get
            Set(ByVal Value As String)
                Me.__linkURL = value
            End Set
        End Property


        <System.Xml.Serialization.XmlElementAttribute(DataType:="anyURI", Form:=System.Xml.Schema.XmlSchemaForm.Qualified)>  _
        Public Property messageIcon() As String
            Get
                Return Me.__messageIcon
            End Get
            Set(ByVal Value As String)
                Me.__messageIcon = value
            End Set
        End Property

        ''' <summary>
        ''' This string element, and the ones that follow up to updatePatchID, is named after its
        ''' property and is omitted entirely when its value is Nothing.
        ''' </summary>
        Public Property headline() As String
            Get
                Return Me.__headline
            End Get
            Set(ByVal Value As String)
                Me.__headline = value
            End Set
        End Property

        Public Property messageBody() As String
            Get
                Return Me.__messageBody
            End Get
            Set(ByVal Value As String)
                Me.__messageBody = value
            End Set
        End Property

        Public Property targetComponents() As String
            Get
                Return Me.__targetComponents
            End Get
            Set(ByVal Value As String)
                Me.__targetComponents = value
            End Set
        End Property

        Public Property targetTiers() As String
            Get
                Return Me.__targetTiers
            End Get
            Set(ByVal Value As String)
                Me.__targetTiers = value
            End Set
        End Property

        Public Property downloadURL() As String
            Get
                Return Me.__downloadURL
            End Get
            Set(ByVal Value As String)
                Me.__downloadURL = value
            End Set
        End Property

        Public Property executionTarget() As String
            Get
                Return Me.__executionTarget
            End Get
            Set(ByVal Value As String)
                Me.__executionTarget = value
            End Set
        End Property

        Public Property setupCommandLine() As String
            Get
                Return Me.__setupCommandLine
            End Get
            Set(ByVal Value As String)
                Me.__setupCommandLine = value
            End Set
        End Property

        Public Property updateProductID() As String
            Get
                Return Me.__updateProductID
            End Get
            Set(ByVal Value As String)
                Me.__updateProductID = value
            End Set
        End Property

        Public Property updatePatchID() As String
            Get
                Return Me.__updatePatchID
            End Get
            Set(ByVal Value As String)
                Me.__updatePatchID = value
            End Set
        End Property

        Public Property installSeparately() As Boolean
            Get
                Return Me.__installSeparately
            End Get
            Set(ByVal Value As Boolean)
                Me.__installSeparately = value
                ' Any assignment raises the flag, even an assignment of False, so an explicit
                ' False is written while an untouched field is left out.
                Me.installSeparatelySpecified = True
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer still recognises the name
        ''' installSeparately plus Specified as the switch for emitting installSeparately, and sets
        ''' it to True when the element is present on read.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property installSeparatelySpecified() As Boolean
            Get
                Return Me.__installSeparatelySpecified
            End Get
            Set(ByVal Value As Boolean)
                Me.__installSeparatelySpecified = value
            End Set
        End Property

        Public Property installOrder() As Integer
            Get
                Return Me.__installOrder
            End Get
            Set(ByVal Value As Integer)
                Me.__installOrder = value
                ' Setting installOrder to 0 writes an installOrder element containing 0. A new
                ' Message whose installOrder was never assigned writes no such element, even
                ' though the getter also returns 0.
                Me.installOrderSpecified = True
            End Set
        End Property

        ''' <summary>
        ''' Setting this back to False suppresses the element again but does not clear the stored
        ''' number.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property installOrderSpecified() As Boolean
            Get
                Return Me.__installOrderSpecified
            End Get
            Set(ByVal Value As Boolean)
                Me.__installOrderSpecified = value
            End Set
        End Property

        Public Property downloadSize() As Integer
            Get
                Return Me.__downloadSize
            End Get
            Set(ByVal Value As Integer)
                Me.__downloadSize = value
                ' Same pattern as installOrder. Because the type is Integer, a size above
                ' Integer.MaxValue cannot be held here.
                Me.downloadSizeSpecified = True
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
        Public Property downloadSizeSpecified() As Boolean
            Get
                Return Me.__downloadSizeSpecified
            End Get
            Set(ByVal Value As Boolean)
                Me.__downloadSizeSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' The serializer ignores this typed view; code uses it. The first read creates an empty
        ''' collection, so callers can Add without a null check. The collection returned is the live
        ''' field, so additions show up the next time the object is serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
            Public Property exitCodeRange() As MessageExitCodeRangeCollection
            Get
                If Me.__exitCodeRange Is Nothing Then
                    Me.__exitCodeRange = New MessageExitCodeRangeCollection()
                End If
                Return Me.__exitCodeRange
            End Get
            Set(ByVal Value As MessageExitCodeRangeCollection)
                ' Assigning Nothing is allowed, and the next get replaces it with a fresh empty
                ' collection.
                Me.__exitCodeRange = value
            End Set
        End Property

        ''' <summary>
        ''' The serializer sees this array twin. XmlElement without XmlArray flattens the items into
        ''' repeated exitCodeRange elements directly under the message, with no wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("exitCodeRange", Form:=System.Xml.Schema.XmlSchemaForm.Qualified)> _
            Public Property _exitCodeRange() As MessageExitCodeRange()
            Get
                ' A new array is built on every read, so replacing a slot in the returned array
                ' does not reach the collection. While the field is Nothing this returns Nothing,
                ' and no exitCodeRange elements are written.
                Return MessageExitCodeRangeCollection.ToArray(Me.__exitCodeRange)
            End Get
            Set(ByVal Value As MessageExitCodeRange())
                ' On read the serializer assigns the array it built from the XML. FromArray turns
                ' Nothing into an empty collection rather than keeping Nothing.
                Me.__exitCodeRange = MessageExitCodeRangeCollection.FromArray(value)
            End Set
        End Property

        Public Property conditionScript() As String
            Get
                Return Me.__conditionScript
            End Get
            Set(ByVal Value As String)
                Me.__conditionScript = value
            End Set
        End Property

        ''' <summary>
        ''' Reading this property once changes the output. While the field is Nothing, _parameters
        ''' returns Nothing and no parameters element appears. After a read it returns an empty
        ''' array, and an empty parameters wrapper element is written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
            Public Property parameters() As MessageParameterCollection
            Get
                If Me.__parameters Is Nothing Then
                    Me.__parameters = New MessageParameterCollection()
                End If
                Return Me.__parameters
            End Get
            Set(ByVal Value As MessageParameterCollection)
                Me.__parameters = value
            End Set
        End Property

        ''' <summary>
        ''' Unlike exitCodeRange, these items sit inside a parameters wrapper, each as a parameter
        ''' element. IsNullable False means a Nothing entry is not written as a nil element.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute("parameters"), _
         System.Xml.Serialization.XmlArrayItemAttribute("parameter", IsNullable:=false)> _
            Public Property _parameters() As MessageParameter()
            Get
                ' Produces a fresh array from the live collection each time the serializer reads
                ' it; the item objects themselves are shared with the collection.
                Return MessageParameterCollection.ToArray(Me.__parameters)
            End Get
            Set(ByVal Value As MessageParameter())
                ' Replaces the whole collection. Any reference a caller took earlier from the
                ' parameters property no longer affects this Message.
                Me.__parameters = MessageParameterCollection.FromArray(value)
            End Set
        End Property

        ''' <summary>
        ''' From here to the end of the class, each member is an attribute on the message element
        ''' rather than a child element. A Nothing string attribute is omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property messageID() As String
            Get
                Return Me.__messageID
            End Get
            Set(ByVal Value As String)
                Me.__messageID = value
            End Set
        End Property

        ''' <summary>
        ''' Always written, because Date is a value type with no Specified twin.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property messageTimestamp() As Date
            Get
                Return Me.__messageTimestamp
            End Get
            Set(ByVal Value As Date)
                Me.__messageTimestamp = value
            End Set
        End Property

        ''' <summary>
        ''' Enum attributes are always written, as the enum's zero value when never assigned. On
        ''' read, attribute text that names no member of the enum makes deserialization fail.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property messageType() As MessageMessageType
            Get
                Return Me.__messageType
            End Get
            Set(ByVal Value As MessageMessageType)
                Me.__messageType = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property priority() As MessagePriority
            Get
                Return Me.__priority
            End Get
            Set(ByVal Value As MessagePriority)
                Me.__priority = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property appliesToProduct() As String
            Get
                Return Me.__appliesToProduct
            End Get
            Set(ByVal Value As String)
                Me.__appliesToProduct = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property appliesToPatch() As String
            Get
                Return Me.__appliesToPatch
            End Get
            Set(ByVal Value As String)
                Me.__appliesToPatch = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property appliesToFeature() As String
            Get
                Return Me.__appliesToFeature
            End Get
            Set(ByVal Value As String)
                Me.__appliesToFeature = value
            End Set
        End Property


        ''' <summary>
        ''' Passes the runtime type rather than GetType(Message), so a derived class is serialized
        ''' with its own extra members. Being Overridable also lets such a class replace the output
        ''' entirely.
        ''' </summary>
        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property
        ''' <summary>
        ''' Always deserializes as Message. Whatever Serializer.FromXml returns is converted to
        ''' Message implicitly, which Option Strict Off permits, so a result of another type fails
        ''' at run time with a cast error rather than at compile time.
        ''' </summary>
        Public Shared Function FromXml(ByVal Xml As String) As Message
            Return Serializer.FromXml(Xml, GetType(Message))
        End Function

    End Class

    ''' <summary>
    ''' Describes one component as attributes only: its name, its version string and an optional
    ''' date. The element name comes from whatever property or root contains it, since the type
    ''' declares no root of its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Director", "0.0.57.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InformationRequestComponentVersion

        Private __componentName As String

        Private __componentVersion As String

        Private __componentDate As Date

        ''' <summary>
        ''' Tracks whether componentDate was assigned or read, because the Date default cannot by
        ''' itself signal absence.
        ''' </summary>
        Private __componentDateSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property componentName() As String
            Get
                Return Me.__componentName
            End Get
            Set(ByVal Value As String)
                Me.__componentName = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property componentVersion() As String
            Get
                Return Me.__componentVersion
            End Get
            Set(ByVal Value As String)
                Me.__componentVersion = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property componentDate() As Date
            Get
                Return Me.__componentDate
            End Get
            Set(ByVal Value As Date)
                Me.__componentDate = value
                ' Only an assignment raises the flag. A component built without a date writes no
                ' componentDate attribute, while one given any date, even the default value,
                ' writes it.
                Me.componentDateSpecified = True
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
        Public Property componentDateSpecified() As Boolean
            Get
                Return Me.__componentDateSpecified
            End Get
            Set(ByVal Value As Boolean)
                Me.__componentDateSpecified = value
            End Set
        End Property


        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property
        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestComponentVersion
            Return Serializer.FromXml(Xml, GetType(InformationRequestComponentVersion))
        End Function

    End Class

    ''' <summary>
    ''' A single patchID attribute. Instances are compared by reference in the collection class
    ''' further down, so two records with equal IDs both remain.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Director", "0.0.57.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InformationRequestInstalledPatch

        Private __patchID As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property patchID() As String
            Get
                Return Me.__patchID
            End Get
            Set(ByVal Value As String)
                Me.__patchID = value
            End Set
        End Property


        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property
        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestInstalledPatch
            Return Serializer.FromXml(Xml, GetType(InformationRequestInstalledPatch))
        End Function

    End Class

    ''' <summary>
    ''' A single featureID attribute. As with patches, nothing here checks that IDs are unique.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Director", "0.0.57.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InformationRequestInstalledFeature

        Private __featureID As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property featureID() As String
            Get
                Return Me.__featureID
            End Get
            Set(ByVal Value As String)
                Me.__featureID = value
            End Set
        End Property


        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property
        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestInstalledFeature
            Return Serializer.FromXml(Xml, GetType(InformationRequestInstalledFeature))
        End Function

    End Class

    ''' <summary>
    ''' A name/value pair serialized as one element, with name as an attribute and the value as the
    ''' element's text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Director", "0.0.57.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class InformationRequestProperty

        Private __name As String

        Private __Value As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property name() As String
            Get
                Return Me.__name
            End Get
            Set(ByVal Value As String)
                Me.__name = value
            End Set
        End Property

        ''' <summary>
        ''' XmlText makes Value the element's text body instead of a child element, so a property
        ''' named k with value v serializes as an element with name set to k and body v.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
            Public Property Value() As String
            Get
                Return Me.__Value
            End Get
            Set(ByVal Value As String)
                Me.__Value = value
            End Set
        End Property


        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property
        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestProperty
            Return Serializer.FromXml(Xml, GetType(InformationRequestProperty))
        End Function

    End Class

    ''' <summary>
    ''' One band of process exit codes with its meaning. Each bound is an optional attribute
    ''' governed by its own Specified flag, so either bound may be absent from the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Director", "0.0.57.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MessageExitCodeRange

        Private __minimumValue As Integer

        Private __minimumValueSpecified As Boolean

        Private __maximumValue As Integer

        Private __maximumValueSpecified As Boolean

        Private __meaning As MessageExitCodeRangeMeaning

        Private __customMeaning As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property minimumValue() As Integer
            Get
                Return Me.__minimumValue
            End Get
            Set(ByVal Value As Integer)
                Me.__minimumValue = value
                ' Assigning minimumValue = 0 writes minimumValue set to 0. Leaving it unassigned
                ' writes no attribute, even though the getter also returns 0, so readers must
                ' check minimumValueSpecified to tell the two cases apart.
                Me.minimumValueSpecified = True
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
        Public Property minimumValueSpecified() As Boolean
            Get
                Return Me.__minimumValueSpecified
            End Get
            Set(ByVal Value As Boolean)
                Me.__minimumValueSpecified = value
            End Set
        End Property


        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property maximumValue() As Integer
            Get
                Return Me.__maximumValue
            End Get
            Set(ByVal Value As Integer)
                Me.__maximumValue = value
                ' Independent of the minimum. Nothing here checks that maximumValue is at least
                ' minimumValue.
                Me.maximumValueSpecified = True
            End Set
        End Property

        <Xml.Serialization.XmlIgnore()> _
        Public Property maximumValueSpecified() As Boolean
            Get
                Return Me.__maximumValueSpecified
            End Get
            Set(ByVal Value As Boolean)
                Me.__maximumValueSpecified = value
            End Set
        End Property


        ''' <summary>
        ''' Always written, since an enum cannot be Nothing. customMeaning is a separate optional
        ''' string attribute and is omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property meaning() As MessageExitCodeRangeMeaning
            Get
                Return Me.__meaning
            End Get
            Set(ByVal Value As MessageExitCodeRangeMeaning)
                Me.__meaning = value
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property customMeaning() As String
            Get
                Return Me.__customMeaning
            End Get
            Set(ByVal Value As String)
                Me.__customMeaning = value
            End Set
        End Property


        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property
        Public Shared Function FromXml(ByVal Xml As String) As MessageExitCodeRange
            Return Serializer.FromXml(Xml, GetType(MessageExitCodeRange))
        End Function

    End Class

    ''' <summary>
    ''' Same shape as InformationRequestProperty, and used through Message's parameters list, where
    ''' each item becomes a parameter element with a name attribute and a text body.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Director", "0.0.57.0"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MessageParameter

        Private __name As String

        Private __Value As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
            Public Property name() As String
            Get
                Return Me.__name
            End Get
            Set(ByVal Value As String)
                Me.__name = value
            End Set
        End Property

        <System.Xml.Serialization.XmlTextAttribute()>  _
            Public Property Value() As String
            Get
                Return Me.__Value
            End Get
            Set(ByVal Value As String)
                Me.__Value = value
            End Set
        End Property


        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property
        Public Shared Function FromXml(ByVal Xml As String) As MessageParameter
            Return Serializer.FromXml(Xml, GetType(MessageParameter))
        End Function

    End Class


    ''' <summary>
    ''' A typed list over CollectionBase. Every typed member goes through the base List view, so
    ''' CollectionBase's validation runs on each change. ToArray and FromArray convert to and from
    ''' the plain arrays that XML serialization works with.
    ''' </summary>
    Public Class InformationRequestComponentVersionCollection
        Inherits CollectionBase

        Public Overridable Default Property Item(ByVal index As Integer) As InformationRequestComponentVersion
            Get
                ' The CType raises InvalidCastException if an object of another type was stored
                ' through the untyped IList interface. An index outside 0 to Count-1 raises
                ' ArgumentOutOfRangeException.
                Return CType(List(index), InformationRequestComponentVersion)
            End Get
            Set(ByVal Value As InformationRequestComponentVersion)
                List(index) = Value
            End Set
        End Property


        Public Shared Function ToArray(ByVal InformationRequestComponentVersionCollection As InformationRequestComponentVersionCollection) As InformationRequestComponentVersion()

            ' Preserves Nothing here, while FromArray maps Nothing to an empty collection.
            ' ToArray(FromArray(Nothing)) therefore gives an empty array, not Nothing.
            If InformationRequestComponentVersionCollection Is Nothing Then Return Nothing
            ' Passing the element type to InnerList.ToArray builds an array of exactly that type,
            ' which is why the cast to the array type succeeds. The copy is shallow, so elements
            ' are shared with the list.
            Return CType(InformationRequestComponentVersionCollection.InnerList.ToArray(GetType(InformationRequestComponentVersion)), InformationRequestComponentVersion())

        End Function

        Public Shared Function FromArray(ByVal Array As InformationRequestComponentVersion()) As InformationRequestComponentVersionCollection

            Dim Result As New InformationRequestComponentVersionCollection
            Dim Cursor As Integer

            ' A Nothing input still yields a usable empty collection, never Nothing.
            If Array Is Nothing Then Return Result

            ' GetLength(0) is the array length. For an empty array the loop runs 0 To -1, so the
            ' body never executes. Each element goes through Add, which keeps the order, and a
            ' Nothing element is rejected by CollectionBase validation with ArgumentNullException.
            For Cursor = 0 To Array.GetLength(0) - 1

                Result.Add(Array(Cursor))

            Next

            Return Result

        End Function

        Public Overridable Function Add(ByVal InformationRequestComponentVersion As InformationRequestComponentVersion) As Integer
            ' Returns the zero-based position of the new item, which equals the previous Count.
            Return List.Add(InformationRequestComponentVersion)
        End Function

        Public Overridable Sub AddRange(ByVal InformationRequestComponentVersionCollection As InformationRequestComponentVersionCollection)

            Dim Item As InformationRequestComponentVersion

            ' For Each binds to this class's typed GetEnumerator. Passing Nothing raises
            ' NullReferenceException. Passing the collection to its own AddRange fails, because
            ' the underlying list enumerator detects the Add made during enumeration.
            For Each Item In InformationRequestComponentVersionCollection

                List.Add(Item)

            Next Item

        End Sub

        Public Overridable Function Contains(ByVal InformationRequestComponentVersion As InformationRequestComponentVersion) As Boolean
            ' Compares with Equals, which none of the item classes here overrides. A different
            ' object with identical field values is therefore not found.
            Return List.Contains(InformationRequestComponentVersion)
        End Function

        Public Overridable Sub Remove(ByVal InformationRequestComponentVersion As InformationRequestComponentVersion)
            List.Remove(InformationRequestComponentVersion)
        End Sub

        Public Overridable Sub Insert(ByVal index As Integer, ByVal InformationRequestComponentVersion As InformationRequestComponentVersion)
            ' Valid indexes run from 0 to Count inclusive; Count appends at the end.
            List.Insert(index, InformationRequestComponentVersion)
        End Sub

        Public Overridable Function IndexOf(ByVal InformationRequestComponentVersion As InformationRequestComponentVersion) As Integer
            ' Returns -1 when the exact instance is absent, by the same reference comparison as
            ' Contains.
            Return List.IndexOf(InformationRequestComponentVersion)
        End Function

        ''' <summary>
        ''' Returning the typed Enumerator lets For Each loops receive typed items without casts.
        ''' </summary>
        Public Overridable Function GetEnumerator() As Enumerator
            Return New Enumerator(Me)
        End Function

        Public Overridable ReadOnly Property Xml() As String
            Get
                ' Serializes the whole list through Serializer, using the runtime type as
                ' Message.Xml does.
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property

        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestComponentVersionCollection
            Return Serializer.FromXml(Xml, GetType(InformationRequestComponentVersionCollection))
        End Function

        ''' <summary>
        ''' Wraps the base list enumerator and narrows Current. It follows that enumerator's rules:
        ''' Current before the first MoveNext or after the last raises InvalidOperationException,
        ''' and changing the collection invalidates it.
        ''' </summary>
        Public Class Enumerator
            Implements System.Collections.IEnumerator
            Private _enumerator As IEnumerator

            Public Sub New(ByVal Collection As InformationRequestComponentVersionCollection)
                ' The cast to CollectionBase selects the base class's enumerator. Calling
                ' GetEnumerator on the derived collection would instead reach the typed method,
                ' which builds another Enumerator and recurses without end.
                _enumerator = CType(Collection, CollectionBase).GetEnumerator()
            End Sub

            Public Overridable ReadOnly Property Current() As InformationRequestComponentVersion
                Get
                    Return CType(_enumerator.Current, InformationRequestComponentVersion)
                End Get
            End Property

            ''' <summary>
            ''' Explicit interface member for callers that hold only an IEnumerator; it returns the
            ''' same item as the typed Current.
            ''' </summary>
            Private ReadOnly Property IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property

            Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
                ' Rewinds to before the first item, so MoveNext must be called again before
                ' Current is read.
                _enumerator.Reset()
            End Sub

            Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                Return _enumerator.MoveNext()
            End Function
        End Class

    End Class


    ''' <summary>
    ''' Typed list of installed features with the same contract as the component list above:
    ''' conversions, reference-based lookups and a wrapped enumerator.
    ''' </summary>
    Public Class InformationRequestInstalledFeatureCollection
        Inherits CollectionBase

        Public Overridable Default Property Item(ByVal index As Integer) As InformationRequestInstalledFeature
            Get
                Return CType(List(index), InformationRequestInstalledFeature)
            End Get
            Set(ByVal Value As InformationRequestInstalledFeature)
                ' Replacing by index also goes through List, so assigning Nothing raises the same
                ' validation error as Add.
                List(index) = Value
            End Set
        End Property


        Public Shared Function ToArray(ByVal InformationRequestInstalledFeatureCollection As InformationRequestInstalledFeatureCollection) As InformationRequestInstalledFeature()

            ' A Nothing collection gives Nothing, and an empty collection gives a zero-length
            ' array.
            If InformationRequestInstalledFeatureCollection Is Nothing Then Return Nothing
            Return CType(InformationRequestInstalledFeatureCollection.InnerList.ToArray(GetType(InformationRequestInstalledFeature)), InformationRequestInstalledFeature())

        End Function

        Public Shared Function FromArray(ByVal Array As InformationRequestInstalledFeature()) As InformationRequestInstalledFeatureCollection

            Dim Result As New InformationRequestInstalledFeatureCollection
            Dim Cursor As Integer

            ' For example, a three-element array produces a collection of Count 3 in the same
            ' order. A zero-length array produces Count 0.
            If Array Is Nothing Then Return Result

            For Cursor = 0 To Array.GetLength(0) - 1

                Result.Add(Array(Cursor))

            Next

            Return Result

        End Function

        Public Overridable Function Add(ByVal InformationRequestInstalledFeature As InformationRequestInstalledFeature) As Integer
            Return List.Add(InformationRequestInstalledFeature)
        End Function

        Public Overridable Sub AddRange(ByVal InformationRequestInstalledFeatureCollection As InformationRequestInstalledFeatureCollection)

            Dim Item As InformationRequestInstalledFeature

            ' Items are appended after the existing ones in the argument's order, and duplicates
            ' are kept.
            For Each Item In InformationRequestInstalledFeatureCollection

                List.Add(Item)

            Next Item

        End Sub

        Public Overridable Function Contains(ByVal InformationRequestInstalledFeature As InformationRequestInstalledFeature) As Boolean
            Return List.Contains(InformationRequestInstalledFeature)
        End Function

        Public Overridable Sub Remove(ByVal InformationRequestInstalledFeature As InformationRequestInstalledFeature)
            ' Removes only the first occurrence of the exact instance.
            List.Remove(InformationRequestInstalledFeature)
        End Sub

        Public Overridable Sub Insert(ByVal index As Integer, ByVal InformationRequestInstalledFeature As InformationRequestInstalledFeature)
            List.Insert(index, InformationRequestInstalledFeature)
        End Sub

        Public Overridable Function IndexOf(ByVal InformationRequestInstalledFeature As InformationRequestInstalledFeature) As Integer
            Return List.IndexOf(InformationRequestInstalledFeature)
        End Function

        Public Overridable Function GetEnumerator() As Enumerator
            Return New Enumerator(Me)
        End Function

        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property

        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestInstalledFeatureCollection
            Return Serializer.FromXml(Xml, GetType(InformationRequestInstalledFeatureCollection))
        End Function

        Public Class Enumerator
            Implements System.Collections.IEnumerator
            Private _enumerator As IEnumerator

            Public Sub New(ByVal Collection As InformationRequestInstalledFeatureCollection)
                ' Cast to the base class so the base enumerator is used and the typed
                ' GetEnumerator is not reached again.
                _enumerator = CType(Collection, CollectionBase).GetEnumerator()
            End Sub

            Public Overridable ReadOnly Property Current() As InformationRequestInstalledFeature
                Get
                    Return CType(_enumerator.Current, InformationRequestInstalledFeature)
                End Get
            End Property

            Private ReadOnly Property IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property

            Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
                _enumerator.Reset()
            End Sub

            Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                Return _enumerator.MoveNext()
            End Function
        End Class

    End Class


    ''' <summary>
    ''' Typed list of installed patches, behaving exactly like the feature list: Nothing-preserving
    ''' ToArray, Nothing-to-empty FromArray, and identity-based Contains, IndexOf and Remove.
    ''' </summary>
    Public Class InformationRequestInstalledPatchCollection
        Inherits CollectionBase

        Public Overridable Default Property Item(ByVal index As Integer) As InformationRequestInstalledPatch
            Get
                Return CType(List(index), InformationRequestInstalledPatch)
            End Get
            Set(ByVal Value As InformationRequestInstalledPatch)
                List(index) = Value
            End Set
        End Property


        Public Shared Function ToArray(ByVal InformationRequestInstalledPatchCollection As InformationRequestInstalledPatchCollection) As InformationRequestInstalledPatch()

            If InformationRequestInstalledPatchCollection Is Nothing Then Return Nothing
            ' The returned array is independent of the list, so later Adds do not appear in it.
            Return CType(InformationRequestInstalledPatchCollection.InnerList.ToArray(GetType(InformationRequestInstalledPatch)), InformationRequestInstalledPatch())

        End Function

        Public Shared Function FromArray(ByVal Array As InformationRequestInstalledPatch()) As InformationRequestInstalledPatchCollection

            Dim Result As New InformationRequestInstalledPatchCollection
            Dim Cursor As Integer

            ' FromArray always returns a new collection and never reuses the array it is given.
            If Array Is Nothing Then Return Result

            For Cursor = 0 To Array.GetLength(0) - 1

                Result.Add(Array(Cursor))

            Next

            Return Result

        End Function

        Public Overridable Function Add(ByVal InformationRequestInstalledPatch As InformationRequestInstalledPatch) As Integer
            Return List.Add(InformationRequestInstalledPatch)
        End Function

        Public Overridable Sub AddRange(ByVal InformationRequestInstalledPatchCollection As InformationRequestInstalledPatchCollection)

            Dim Item As InformationRequestInstalledPatch

            ' An empty argument adds nothing. The loop uses the argument's typed enumerator.
            For Each Item In InformationRequestInstalledPatchCollection

                List.Add(Item)

            Next Item

        End Sub

        Public Overridable Function Contains(ByVal InformationRequestInstalledPatch As InformationRequestInstalledPatch) As Boolean
            Return List.Contains(InformationRequestInstalledPatch)
        End Function

        Public Overridable Sub Remove(ByVal InformationRequestInstalledPatch As InformationRequestInstalledPatch)
            List.Remove(InformationRequestInstalledPatch)
        End Sub

        Public Overridable Sub Insert(ByVal index As Integer, ByVal InformationRequestInstalledPatch As InformationRequestInstalledPatch)
            ' Inserting at index 0 shifts every existing item up by one. An index above Count
            ' raises ArgumentOutOfRangeException.
            List.Insert(index, InformationRequestInstalledPatch)
        End Sub

        Public Overridable Function IndexOf(ByVal InformationRequestInstalledPatch As InformationRequestInstalledPatch) As Integer
            Return List.IndexOf(InformationRequestInstalledPatch)
        End Function

        Public Overridable Function GetEnumerator() As Enumerator
            Return New Enumerator(Me)
        End Function

        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property

        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestInstalledPatchCollection
            Return Serializer.FromXml(Xml, GetType(InformationRequestInstalledPatchCollection))
        End Function

        Public Class Enumerator
            Implements System.Collections.IEnumerator
            Private _enumerator As IEnumerator

            Public Sub New(ByVal Collection As InformationRequestInstalledPatchCollection)
                ' Base enumerator again, which avoids recursing into this class's GetEnumerator.
                _enumerator = CType(Collection, CollectionBase).GetEnumerator()
            End Sub

            Public Overridable ReadOnly Property Current() As InformationRequestInstalledPatch
                Get
                    Return CType(_enumerator.Current, InformationRequestInstalledPatch)
                End Get
            End Property

            Private ReadOnly Property IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property

            Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
                _enumerator.Reset()
            End Sub

            Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                Return _enumerator.MoveNext()
            End Function
        End Class

    End Class


    ''' <summary>
    ''' Typed list of name/value properties. Nothing here stops two entries with the same name;
    ''' lookups by instance use reference identity, not the name.
    ''' </summary>
    Public Class InformationRequestPropertyCollection
        Inherits CollectionBase

        Public Overridable Default Property Item(ByVal index As Integer) As InformationRequestProperty
            Get
                Return CType(List(index), InformationRequestProperty)
            End Get
            Set(ByVal Value As InformationRequestProperty)
                List(index) = Value
            End Set
        End Property


        Public Shared Function ToArray(ByVal InformationRequestPropertyCollection As InformationRequestPropertyCollection) As InformationRequestProperty()

            If InformationRequestPropertyCollection Is Nothing Then Return Nothing
            ' A shallow copy: editing a Value through the array changes the same object that the
            ' list holds.
            Return CType(InformationRequestPropertyCollection.InnerList.ToArray(GetType(InformationRequestProperty)), InformationRequestProperty())

        End Function

        Public Shared Function FromArray(ByVal Array As InformationRequestProperty()) As InformationRequestPropertyCollection

            Dim Result As New InformationRequestPropertyCollection
            Dim Cursor As Integer

            If Array Is Nothing Then Return Result

            ' Entries stay in array order, so when names repeat, the first match by position is
            ' the earliest in the source.
            For Cursor = 0 To Array.GetLength(0) - 1

                Result.Add(Array(Cursor))

            Next

            Return Result

        End Function

        Public Overridable Function Add(ByVal InformationRequestProperty As InformationRequestProperty) As Integer
            Return List.Add(InformationRequestProperty)
        End Function

        Public Overridable Sub AddRange(ByVal InformationRequestPropertyCollection As InformationRequestPropertyCollection)

            Dim Item As InformationRequestProperty

            For Each Item In InformationRequestPropertyCollection

                List.Add(Item)

            Next Item

        End Sub

        Public Overridable Function Contains(ByVal InformationRequestProperty As InformationRequestProperty) As Boolean
            ' Matches by instance, not by name. A new InformationRequestProperty with an existing
            ' name and value returns False.
            Return List.Contains(InformationRequestProperty)
        End Function

        Public Overridable Sub Remove(ByVal InformationRequestProperty As InformationRequestProperty)
            List.Remove(InformationRequestProperty)
        End Sub

        Public Overridable Sub Insert(ByVal index As Integer, ByVal InformationRequestProperty As InformationRequestProperty)
            List.Insert(index, InformationRequestProperty)
        End Sub

        Public Overridable Function IndexOf(ByVal InformationRequestProperty As InformationRequestProperty) As Integer
            Return List.IndexOf(InformationRequestProperty)
        End Function

        Public Overridable Function GetEnumerator() As Enumerator
            Return New Enumerator(Me)
        End Function

        Public Overridable ReadOnly Property Xml() As String
            Get
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property

        Public Shared Function FromXml(ByVal Xml As String) As InformationRequestPropertyCollection
            Return Serializer.FromXml(Xml, GetType(InformationRequestPropertyCollection))
        End Function

        Public Class Enumerator
            Implements System.Collections.IEnumerator
            Private _enumerator As IEnumerator

            Public Sub New(ByVal Collection As InformationRequestPropertyCollection)
                ' Uses the base enumerator for the same reason as the other collections'
                ' enumerators.
                _enumerator = CType(Collection, CollectionBase).GetEnumerator()
            End Sub

            Public Overridable ReadOnly Property Current() As InformationRequestProperty
                Get
                    Return CType(_enumerator.Current, InformationRequestProperty)
                End Get
            End Property

            Private ReadOnly Property IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property

            Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
                _enumerator.Reset()
            End Sub

            Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                Return _enumerator.MoveNext()
            End Function
        End Class

    End Class


    ''' <summary>
    ''' Typed list of Message objects. Each element keeps its own Xml and FromXml, while this class
    ''' serializes the whole list through Serializer.
    ''' </summary>
    Public Class MessageCollection
        Inherits CollectionBase

        Public Overridable Default Property Item(ByVal index As Integer) As Message
            Get
                Return CType(List(index), Message)
            End Get
            Set(ByVal Value As Message)
                List(index) = Value
            End Set
        End Property


        Public Shared Function ToArray(ByVal MessageCollection As MessageCollection) As Message()

            If MessageCollection Is Nothing Then Return Nothing
            ' Returns Nothing for a Nothing list, so callers must check before reading Length.
            Return CType(MessageCollection.InnerList.ToArray(GetType(Message)), Message())

        End Function

        Public Shared Function FromArray(ByVal Array As Message()) As MessageCollection

            Dim Result As New MessageCollection
            Dim Cursor As Integer

            ' A Nothing array gives an empty MessageCollection, so callers can iterate the result
            ' without a null check.
            If Array Is Nothing Then Return Result

            For Cursor = 0 To Array.GetLength(0) - 1

                Result.Add(Array(Cursor))

            Next

            Return Result

        End Function

        Public Overridable Function Add(ByVal Message As Message) As Integer
            Return List.Add(Message)
        End Function

        Public Overridable Sub AddRange(ByVal MessageCollection As MessageCollection)

            Dim Item As Message

            ' Appends the argument's messages in order. Passing the same collection is not
            ' supported, because the list cannot grow while it is being enumerated.
            For Each Item In MessageCollection

                List.Add(Item)

            Next Item

        End Sub

        Public Overridable Function Contains(ByVal Message As Message) As Boolean
            Return List.Contains(Message)
        End Function

        Public Overridable Sub Remove(ByVal Message As Message)
            ' Matches by reference. A Message deserialized again from the same XML is a new object
            ' and is not removed.
            List.Remove(Message)
        End Sub

        Public Overridable Sub Insert(ByVal index As Integer, ByVal Message As Message)
            List.Insert(index, Message)
        End Sub

        Public Overridable Function IndexOf(ByVal Message As Message) As Integer
            Return List.IndexOf(Message)
        End Function

        Public Overridable Function GetEnumerator() As Enumerator
            Return New Enumerator(Me)
        End Function

        Public Overridable ReadOnly Property Xml() As String
            Get
                ' Serializes the collection object itself, using its runtime type.
                Return Serializer.ToXml(Me, Me.GetType)
            End Get
        End Property

        Public Shared Function FromXml(ByVal Xml As String) As MessageCollection
            ' Converts Serializer's result to MessageCollection implicitly under Option Strict
            ' Off. A result of another type fails with a cast error at run time.
            Return Serializer.FromXml(Xml, GetType(MessageCollection))
        End Function

        Public Class Enumerator
            Implements System.Collections.IEnumerator
            Private _enumerator As IEnumerator

            Public Sub New(ByVal Collection As MessageCollection)
                ' Base-class enumerator, so the typed GetEnumerator is not called again.
                _enumerator = CType(Collection, CollectionBase).GetEnumerator()
            End Sub

            Public Overridable ReadOnly Property Current() As Message
                Get
                    Return CType(_enumerator.Current, Message)
                End Get
            End Property

            Private ReadOnly Property IEnumerator_Current() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property

            Public Overridable Sub Reset() Implements System.Collections.IEnumerator.Reset
                _enumerator.Reset()
            End Sub

            Public Overridable Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                ' Returns False once the end is passed, after which Current is invalid until Reset
                ' is called.
                Return _enumerator.MoveNext()
            End Function
        End Class

    End Class

End Namespace
