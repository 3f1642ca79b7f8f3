' Holds an immutable menu entry: an ID, display text and group, all fixed at construction. Entries
' sort by group, then by display text, then by ID, so commands of one group sit together in a
' sorted list.
Option Compare Text

Public Class MenuCommand
    Implements IComparable

    Private m_MenuGroup As String = ""
    Private m_MenuCommand As String = ""
    Private m_CommandID As String = ""

    Public ReadOnly Property GroupName() As String
        Get
            Return m_MenuGroup
        End Get
    End Property

    Public ReadOnly Property CommandID() As String
        Get
            Return m_CommandID
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            Return m_MenuCommand
        End Get
    End Property

    ''' <summary>
    ''' When the group is omitted it defaults to an empty string.
    ''' </summary>
    Public Sub New(ByVal commandID As String, ByVal displayName As String, Optional ByVal groupName As String = "")
        m_CommandID = commandID
        m_MenuCommand = displayName
        m_MenuGroup = groupName
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        ' An argument that is not a MenuCommand throws InvalidCastException here.
        Dim theOther As MenuCommand = CType(obj, MenuCommand)

        ' Later keys only break ties. For example, group "Edit" sorts before group "View" whatever
        ' the display names are.
        Dim rslt As Integer = Me.GroupName.CompareTo(theOther.GroupName)

        If rslt <> 0 Then
            Return rslt
        End If

        rslt = Me.DisplayName.CompareTo(theOther.DisplayName)

        If rslt <> 0 Then
            Return rslt
        End If

        Return Me.CommandID.CompareTo(theOther.CommandID)
    End Function
End Class
