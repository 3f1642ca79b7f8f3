' Models one security right as a name, a numeric SecurityActionsEnum value and grant/deny flags
' that are never both true. A typed collection holds these rights and can place a new right after
' an existing one, or remove one, by its action value rather than by position.
Option Compare Text

Imports RenroTia.adTempus.Client

Public Class SecurityTabRight
    Private _name As String
    Private _value As Integer
    Private _grant As Boolean = False
    Private _deny As Boolean = False

    Public Sub New(ByVal rightName As String, ByVal numericValue As Integer)
        _name = rightName
        _value = numericValue
    End Sub

    Public ReadOnly Property Value() As Integer
        Get
            Return _value
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public Property Grant() As Boolean
        Get
            Return _grant
        End Get
        Set(ByVal Value As Boolean)
            ' Granting clears Deny. Setting False leaves Deny untouched, so both flags may end up
            ' False.
            _grant = Value
            If _grant Then _deny = False
        End Set
    End Property

    Public Property Deny() As Boolean
        Get
            Return _deny
        End Get
        Set(ByVal Value As Boolean)
            ' Denying clears Grant, which mirrors the Grant setter.
            _deny = Value
            If _deny Then _grant = False
        End Set
    End Property

End Class

Public Class SecurityTabRightCollection : Inherits CollectionBase

    Public Sub Insert(ByVal index As Integer, ByVal item As SecurityTabRight)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' Inserts after the first right whose Value equals insertAfter, or appends when there is no
    ''' match.
    ''' </summary>
    Public Sub Insert(ByVal insertAfter As SecurityActionsEnum, ByVal item As SecurityTabRight)
        ' Stopping at Count - 2 is enough, because a match on the last item would insert at the
        ' end, which Add does anyway. For example, with 3 items, matching index 2 would insert at
        ' 3, the same as Add.
        For i As Integer = 0 To List.Count - 2
            If Me.Item(i).Value = insertAfter Then
                Insert(i + 1, item)
                Exit Sub
            End If
        Next
        Add(item)
    End Sub

    Public Function Add(ByVal item As SecurityTabRight) As Integer
        Return List.Add(item)
    End Function

    Default Public Property Item(ByVal index As Integer) As SecurityTabRight
        Get
            Return CType(List.Item(index), SecurityTabRight)
        End Get
        Set(ByVal Value As SecurityTabRight)
            List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Removes only the first right with this action value; when none matches, the collection is
    ''' left unchanged.
    ''' </summary>
    Public Overloads Sub Remove(ByVal index As SecurityActionsEnum)
        For i As Integer = 0 To List.Count - 1
            If Me.Item(i).Value = index Then
                RemoveAt(i)
                Exit Sub
            End If
        Next

    End Sub

End Class
