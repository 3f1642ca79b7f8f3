' Carries a contact's name, e-mail address and mailing-list choice as XML attributes of a web
' service message, converting to and from XML text through the shared Serializer. The mailing-list
' flag has a paired Specified property so an unset flag can be told apart from False.
Option Compare Text

Option Strict On
Option Explicit On

Imports System.Xml.Serialization

Namespace WebService.Messages
Public Class Contact
    Public Sub New()
    End Sub

    Private __name As String
    Private __eMailAddress As String
    Private __addToMailingList As Boolean
    Private __addToMailingListSpecified As Boolean

    <XmlAttribute()> _
    Public Property Name() As String
        Get
            Return Me.__name
        End Get
        Set(ByVal Value As String)
            Me.__name = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property EMailAddress() As String
        Get
            Return Me.__eMailAddress
        End Get
        Set(ByVal Value As String)
            Me.__eMailAddress = Value
        End Set
    End Property

    <XmlAttribute()> _
    Public Property AddToMailingList() As Boolean
        Get
            Return Me.__addToMailingList
        End Get
        Set(ByVal Value As Boolean)
            Me.__addToMailingList = Value
            ' Any assignment, even False, marks the flag as present so it is written out; a fresh
            ' instance leaves it out.
            Me.AddToMailingListSpecified = True
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer finds this by its name: when False the AddToMailingList attribute is omitted
    ''' on output, and it becomes True on input when the attribute is present.
    ''' </summary>
    <XmlIgnore()> _
    Public Property AddToMailingListSpecified() As Boolean
        Get
            Return Me.__addToMailingListSpecified
        End Get
        Set(ByVal Value As Boolean)
            Me.__addToMailingListSpecified = Value
        End Set
    End Property

    Public Overridable ReadOnly Property Xml() As String
        Get
            ' Passing the runtime type lets a derived class serialize its own members.
            Return RenroTia.garveza.WebService.Messages.Serializer.ToXml(Me, Me.GetType)
        End Get
    End Property

    Public Shared Function FromXml(ByVal Xml As String) As Contact
        Dim o As Object

        o = Serializer.FromXml(Xml, GetType(RenroTia.garveza.WebService.Messages.Contact))

        Return CType(o, RenroTia.garveza.WebService.Messages.Contact)
    End Function
End Class
End Namespace
