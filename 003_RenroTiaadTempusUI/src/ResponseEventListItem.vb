Option Strict On
Imports RenroTia.adTempus.Client

''' <summary>Holds a list of valid response events</summary>
Public Class ResponseEventListItem
    Implements IComparable

    ''' <summary>Holds the event this list item lists</summary>
    Public [Event] As JobEventEnum
    ''' <summary>Holds the custom event id, if any</summary>
    Public CustomEventID As String = ""
    ''' <summary>Holds display name</summary>
    Public DisplayName As String = ""
    ''' <summary>Holds the defined result this record represents, if any</summary>
    Public DefinedResult As String = ""

    ''' <summary>Creates a new ResponseEventListItem with the given event type and description</summary>
    Public Sub New(ByVal jobEvent As JobEventEnum, ByVal description As String)
        [Event] = jobEvent
        Me.DisplayName = description
    End Sub

    ''' <summary>Creates a new ResponseEventListItem with the given event type and description for a custom event</summary>
    Public Sub New(ByVal jobEvent As JobEventEnum, ByVal customID As String, ByVal description As String)
        [Event] = jobEvent
        Me.DisplayName = description
        Me.CustomEventID = customID
    End Sub

    ''' <summary>Creates a new ResponseEventListItem with the given defined result value and description</summary>
    Public Sub New(ByVal definedResultValue As String, ByVal definedResultDescription As String)
        ' Defined-result items always carry the DefinedResult event and leave CustomEventID empty.
        [Event] = JobEventEnum.DefinedResult
        Me.DisplayName = definedResultDescription
        Me.DefinedResult = definedResultValue
    End Sub

    ''' <summary>Configure this list item's display</summary>
    Public Overrides Function ToString() As String
        ' List and combo boxes show this text for each item.
        Return Me.DisplayName
    End Function

    ''' <summary>Allow this response list item to be sorted via IComparer</summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' DirectCast throws InvalidCastException for any object that is not a
        ' ResponseEventListItem; Nothing passes the cast and then fails on DisplayName.
        Dim tmp As ResponseEventListItem = DirectCast(obj, ResponseEventListItem)
        ' Ordering uses the display name only, compared by culture, so items for different events
        ' with the same name compare as equal.
        Return Me.DisplayName.CompareTo(tmp.DisplayName)
    End Function
End Class
