' Stand-in for the scheduler's shared library (RenroTia.adTempus.Shared): the identity of a scheduler object,
' the permissions asked of it, and the messages (with their severity) that the console shows in its message
' viewer.

''' <summary>What a template or object is asked to allow.</summary>
Public Enum SecurityPermission
    ViewObject = 1
End Enum

''' <summary>A scheduler object's identity: its class and its own GUID, written "{class-guid}:{object-guid}"
''' as the client library writes OIDs.</summary>
Public Class OID
    Private Sub New(classGuid As Guid, objectID As Guid)
        Me.ClassGuid = classGuid
        Me.ObjectID = objectID
    End Sub

    Public ReadOnly Property ClassGuid As Guid
    Public ReadOnly Property ObjectID As Guid

    Public Shared Function ParseOID(text As String) As OID
        Dim parts As String() = text.Split(":"c)
        If parts.Length <> 2 Then Throw New FormatException("""" & text & """ is not an OID.")
        Return New OID(Guid.Parse(parts(0)), Guid.Parse(parts(1)))
    End Function

    Public Overrides Function ToString() As String
        Return ClassGuid.ToString("B").ToUpperInvariant() & ":" & ObjectID.ToString("B").ToUpperInvariant()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return obj IsNot Nothing AndAlso String.Equals(ToString(), obj.ToString(), StringComparison.OrdinalIgnoreCase)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ToString().ToUpperInvariant().GetHashCode()
    End Function

    Public Shared Widening Operator CType(oid As OID) As String
        Return If(oid Is Nothing, Nothing, oid.ToString())
    End Operator

    Public Shared Widening Operator CType(text As String) As OID
        Return If(String.IsNullOrEmpty(text), Nothing, ParseOID(text))
    End Operator
End Class

''' <summary>How grave a message is, from the least.</summary>
Public Enum MessageType
    Debug = 0
    Trace = 1
    Information = 2
    Warning = 3
    UserError = 4
    [Error] = 5
    ApplicationError = 6
    Critical = 7
End Enum

''' <summary>A message to the user: its text, its number, how grave it is, and what belongs with it.</summary>
Public Class Message
    Public Property Text As String = ""
    ''' <summary>The message number, such as "ADT000068"; empty when the message has none.</summary>
    Public Property MessageCode As String = ""
    Public Property MessageType As MessageType
    ''' <summary>The help topic that explains the message, if any.</summary>
    Public Property HelpContext As String = ""
    ''' <summary>Whether the user has asked not to see the message again; Hideable says whether that may be asked.</summary>
    Public Property Hidden As Boolean
    Public Property Hideable As Boolean
    Public ReadOnly Property AdditionalMessages As New MessageCollection
    Public ReadOnly Property AdditionalProperties As New Dictionary(Of String, String)

    ''' <summary>The message number as it is shown.</summary>
    Public ReadOnly Property FormattedMessageCode As String
        Get
            Return MessageCode
        End Get
    End Property

    ''' <summary>The additional properties, one "name: value" a line.</summary>
    Public Function AdditionalPropertiesList() As String
        Return String.Join(Environment.NewLine, AdditionalProperties.Select(Function(p) p.Key & ": " & p.Value))
    End Function
End Class

Public Class MessageCollection
    Inherits List(Of Message)

    ''' <summary>The gravest type among the messages (Debug when there are none).</summary>
    Public Function HighestSeverity() As MessageType
        Return If(Count = 0, MessageType.Debug, Me.Max(Function(m) m.MessageType))
    End Function
End Class
