' Holds a reply as a list of Message entries plus the current product version, and converts to and
' from XML text through Serializer. The XML layer sees messages as an array of Message elements,
' while code works with a MessageCollection that is created on first use.
Option Compare Text

Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace RenroTia.UpdateClient.WebService
<Serializable(), _
 XmlType(AnonymousType:=True), _
 DesignerCategory("code"), _
 DebuggerStepThrough(), _
 GeneratedCode("Director", "0.0.57.0"), _
 XmlRoot(Namespace:="", IsNullable:=False)> _
Public Class InformationReply
    Private __Message As MessageCollection
    Private __currentProductVersion As String

    ''' <summary>
    ''' The array property exists for XmlSerializer, which writes each item as a Message element. It
    ''' converts to and from the private collection on each access.
    ''' </summary>
    <XmlElement("Message", Form:=XmlSchemaForm.Qualified)> _
    Public Property _Message() As Message()
        Get
            Return MessageCollection.ToArray(__Message)
        End Get
        Set(ByVal value As Message())
            __Message = MessageCollection.FromArray(value)
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Message() As MessageCollection
        Get
            ' Lazily creates an empty collection, so this getter never returns Nothing.
            If __Message Is Nothing Then
                __Message = New MessageCollection()
            End If
            Return __Message
        End Get
        Set(ByVal value As MessageCollection)
            __Message = value
        End Set
    End Property

    Public Property currentProductVersion() As String
        Get
            Return __currentProductVersion
        End Get
        Set(ByVal value As String)
            __currentProductVersion = value
        End Set
    End Property

    Public Overridable ReadOnly Property Xml() As String
        Get
            Return Serializer.ToXml(Me, Me.GetType())
        End Get
    End Property

    Public Shared Function FromXml(ByVal Xml As String) As InformationReply
        Return CType(Serializer.FromXml(Xml, GetType(InformationReply)), InformationReply)
    End Function

    ''' <summary>
    ''' The getter always returns a fixed schema location and the setter discards its input.
    ''' Serialization therefore always writes the constant, and deserialized values are dropped.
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
