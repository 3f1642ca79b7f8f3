' Stand-in for the scheduler service's client library: collections of scheduler objects. A collection that
' an object holds its dependent objects in (a job's steps) is bound to that object: what is added to or
' removed from it is saved with the object. Others (query results, execution options) are plain lists.

Public Interface IADTObjects
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    ''' <summary>By position (from 0) or by OID.</summary>
    Default ReadOnly Property Item(index As Object) As IADTObject
    Function Contains(key As Object) As Boolean
    Sub Add(obj As Object)
    Sub Remove(key As Object)
End Interface

Public Class ADTObjects
    Implements IADTObjects

    Friend ReadOnly Items As New List(Of IADTObject)
    Private owner As ADTObject
    Private containerName As String

    Friend Sub Bind(owner As ADTObject, containerName As String)
        Me.owner = owner
        Me.containerName = containerName
        Dim container As XElement = owner.m_Element.Element(containerName)
        If container Is Nothing Then Return
        For Each record As XElement In container.Elements("Object")
            Items.Add(ADTObject.Wrap(owner.m_Scheduler, record, owner, False))
        Next
    End Sub

    Public ReadOnly Property Count As Integer Implements IADTObjects.Count
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Object) As IADTObject Implements IADTObjects.Item
        Get
            Return Items(IndexOf(index))
        End Get
    End Property

    Public Function Contains(key As Object) As Boolean Implements IADTObjects.Contains
        Return IndexOf(key) >= 0
    End Function

    Public Sub Add(obj As Object) Implements IADTObjects.Add
        If owner IsNot Nothing Then
            Dim child As ADTObject = CType(obj, ADTObject)
            If child.m_Element.Parent IsNot Nothing Then child.m_Element.Remove()
            Dim container As XElement = owner.m_Element.Element(containerName)
            If container Is Nothing Then
                container = New XElement(containerName)
                owner.m_Element.Add(container)
            End If
            container.Add(child.m_Element)
            child.m_Parent = owner
            owner.MarkDirty()
        End If
        Items.Add(CType(obj, IADTObject))
    End Sub

    Public Sub Remove(key As Object) Implements IADTObjects.Remove
        Dim position As Integer = IndexOf(key)
        If position < 0 Then Throw Scheduler.Failure(ADTError.ADT_E_OBJ_NOT_FOUND, "Object " & key.ToString & " is not in the collection.")
        If owner IsNot Nothing Then
            CType(Items(position), ADTObject).m_Element.Remove()
            owner.MarkDirty()
        End If
        Items.RemoveAt(position)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function

    ' A key is a position, an OID or an object.
    Private Function IndexOf(key As Object) As Integer
        If TypeOf key Is IADTObject Then key = CType(key, IADTObject).OID
        If TypeOf key Is String Then Return Items.FindIndex(Function(o) o.OID = CStr(key))
        Dim position As Integer = CInt(key)
        Return If(position < Items.Count, position, -1)
    End Function
End Class

''' <summary>A job's steps.</summary>
Public Class JobSteps
    Inherits ADTObjects

    Default Public Shadows ReadOnly Property Item(index As Object) As JobStep
        Get
            Return CType(MyBase.Item(index), JobStep)
        End Get
    End Property
End Class

''' <summary>A job's execution instances, newest first.</summary>
Public Class ExecutionHistoryItems
    Inherits ADTObjects
End Class
