' Stand-in for the scheduler service's client library: collections of scheduler objects. A collection that
' an object holds its dependent objects in (a job's steps) is bound to that object: what is added to or
' removed from it is saved with the object. One that refers to objects saved on their own (a notification's
' recipients) keeps their OIDs. Others (query results, execution options) are plain lists.

Public Interface IADTObjects
    Inherits IEnumerable
    ReadOnly Property Count As Integer
    ''' <summary>By position (from 0) or by OID.</summary>
    Default ReadOnly Property Item(index As Object) As IADTObject
    ReadOnly Property [Object](index As Object) As IADTObject
    Function Contains(key As Object) As Boolean
    Function Exists(key As Object) As Boolean
    Sub Add(obj As Object)
    Sub Insert(index As Integer, obj As Object)
    Sub Remove(key As Object)
    Sub RemoveAll()
    Sub Clear()
    Function GetContentsOfClass(classID As ClassIDEnum) As ObjectCollection
End Interface

Public Interface IADTObjectCollection
    Inherits IADTObjects
End Interface

Public Class ADTObjects
    Implements IADTObjectCollection

    Friend ReadOnly Items As New List(Of IADTObject)
    Private owner As ADTObject
    Private containerName As String
    Private byReference As Boolean

    Friend Sub Bind(owner As ADTObject, containerName As String, Optional byReference As Boolean = False)
        Me.owner = owner
        Me.containerName = containerName
        Me.byReference = byReference
        Dim container As XElement = owner.m_Element.Element(containerName)
        If container Is Nothing Then Return
        If byReference Then
            For Each reference As XElement In container.Elements("Ref")
                Dim obj As ADTObject = owner.m_Scheduler.Load(reference.@OID)
                If obj IsNot Nothing Then Items.Add(obj)
            Next
            Return
        End If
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
            Dim position As Integer = IndexOf(index)
            If position < 0 Then Throw Scheduler.Failure(ADTError.ADT_E_OBJ_NOT_FOUND, "Object " & index.ToString & " is not in the collection.")
            Return Items(position)
        End Get
    End Property

    Public ReadOnly Property [Object](index As Object) As IADTObject Implements IADTObjects.Object
        Get
            Return Item(index)
        End Get
    End Property

    Public Function Contains(key As Object) As Boolean Implements IADTObjects.Contains
        Return IndexOf(key) >= 0
    End Function

    Public Function Exists(key As Object) As Boolean Implements IADTObjects.Exists
        Return Contains(key)
    End Function

    Public Sub Add(obj As Object) Implements IADTObjects.Add
        Insert(Items.Count, obj)
    End Sub

    Public Sub Insert(index As Integer, obj As Object) Implements IADTObjects.Insert
        If owner IsNot Nothing Then
            Dim child As ADTObject = CType(obj, ADTObject)
            Dim container As XElement = owner.m_Element.Element(containerName)
            If container Is Nothing Then
                container = New XElement(containerName)
                owner.m_Element.Add(container)
            End If
            Dim record As XElement = If(byReference, New XElement("Ref", New XAttribute("OID", child.OID)), child.m_Element)
            If Not byReference Then
                If child.m_Element.Parent IsNot Nothing Then child.m_Element.Remove()
                child.m_Parent = owner
            End If
            Dim after As XElement = container.Elements().ElementAtOrDefault(index)
            If after Is Nothing Then container.Add(record) Else after.AddBeforeSelf(record)
            owner.MarkDirty()
        End If
        Items.Insert(index, CType(obj, IADTObject))
    End Sub

    Public Sub Remove(key As Object) Implements IADTObjects.Remove
        Dim position As Integer = IndexOf(key)
        If position < 0 Then Throw Scheduler.Failure(ADTError.ADT_E_OBJ_NOT_FOUND, "Object " & key.ToString & " is not in the collection.")
        If owner IsNot Nothing Then
            If byReference Then
                owner.m_Element.Element(containerName).Elements("Ref").First(Function(r) r.@OID = Items(position).OID).Remove()
            Else
                CType(Items(position), ADTObject).m_Element.Remove()
            End If
            owner.MarkDirty()
        End If
        Items.RemoveAt(position)
    End Sub

    Public Sub RemoveAll() Implements IADTObjects.RemoveAll
        Do While Items.Count > 0
            Remove(0)
        Loop
    End Sub

    Public Sub Clear() Implements IADTObjects.Clear
        RemoveAll()
    End Sub

    ''' <summary>The members of the collection that are of the class.</summary>
    Public Function GetContentsOfClass(classID As ClassIDEnum) As ObjectCollection Implements IADTObjects.GetContentsOfClass
        Dim found As New ObjectCollection
        found.Items.AddRange(Items.Where(Function(o) o.CID = classID))
        Return found
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function

    ' A key is a position, an OID or an object.
    Private Function IndexOf(key As Object) As Integer
        If TypeOf key Is IADTObject Then key = CType(key, IADTObject).OID
        If TypeOf key Is String Then Return Items.FindIndex(Function(o) o.OID = CStr(key))
        Dim position As Integer = CInt(key)
        Return If(position >= 0 AndAlso position < Items.Count, position, -1)
    End Function
End Class

''' <summary>A plain list of objects (a queue's jobs, a query's results).</summary>
Public Class ObjectCollection
    Inherits ADTObjects
End Class

Public Class ADTObjectsClass
    Inherits ADTObjects
End Class

''' <summary>A collection whose items are all of one type, which its Item gives.</summary>
Public Class ADTObjects(Of T)
    Inherits ADTObjects

    Default Public Shadows ReadOnly Property Item(index As Object) As T
        Get
            Return CType(MyBase.Item(index), T)
        End Get
    End Property
End Class

''' <summary>A job's steps.</summary>
Public Class JobSteps
    Inherits ADTObjects(Of JobStep)
End Class

''' <summary>A job's execution instances, newest first.</summary>
Public Class ExecutionHistoryItems
    Inherits ADTObjects
End Class

Public Class Triggers
    Inherits ADTObjects(Of ITrigger)
End Class

Public Interface IConditions
    Inherits IADTObjects
    Default Shadows ReadOnly Property Item(index As Object) As ICondition
End Interface

Public Class Conditions
    Inherits ADTObjects
    Implements IConditions

    Default Public Shadows ReadOnly Property Item(index As Object) As ICondition Implements IConditions.Item
        Get
            Return CType(MyBase.Item(index), ICondition)
        End Get
    End Property
End Class

Public Interface IResponses
    Inherits IADTObjects
    Default Shadows ReadOnly Property Item(index As Object) As IResponse
End Interface

Public Class Responses
    Inherits ADTObjects
    Implements IResponses

    Default Public Shadows ReadOnly Property Item(index As Object) As IResponse Implements IResponses.Item
        Get
            Return CType(MyBase.Item(index), IResponse)
        End Get
    End Property
End Class

Public Interface ISchedules
    Inherits IADTObjects
End Interface

Public Class Schedules
    Inherits ADTObjects
    Implements ISchedules
End Class

''' <summary>What a response does.</summary>
Public Class Actions
    Inherits ADTObjects(Of IAction)
End Class

Public Class JobEventFilters
    Inherits ADTObjects(Of IJobEventFilter)
End Class

''' <summary>The agents a job runs on.</summary>
Public Class JobAgents
    Inherits ADTObjects(Of JobAgentJoin)

    Public Shadows ReadOnly Property [Object](index As Object) As JobAgentJoin
        Get
            Return Item(index)
        End Get
    End Property
End Class

Public Class JobGroups
    Inherits ADTObjects(Of JobGroup)

    Friend Owner As JobGroup

    ''' <summary>A group's subgroups are the groups whose ParentGroup it is: adding one sets that. The store keeps
    ''' it in the subgroup's record, which saving the parent doesn't write, so a stored subgroup is saved here.</summary>
    Public Shadows Sub Add(obj As Object)
        If Owner IsNot Nothing Then
            Dim group As JobGroup = CType(obj, JobGroup)
            group.ParentGroup = Owner
            If Not group.IsNew Then group.Save()
        End If
        MyBase.Add(obj)
    End Sub
End Class

Public Class Jobs
    Inherits ADTObjects(Of IJob)

    Friend Owner As JobGroup

    ''' <summary>A group's jobs are the jobs whose Group it is: adding one sets that, saved with the job.</summary>
    Public Shadows Sub Add(obj As Object)
        If Owner IsNot Nothing Then CType(obj, Job).Group = Owner
        MyBase.Add(obj)
    End Sub
End Class

''' <summary>Names (processes, event sources) that an object holds, saved with it.</summary>
Public Class NameList
    Implements IEnumerable

    Private ReadOnly owner As ADTObject
    Private ReadOnly containerName As String

    Friend Sub New(owner As ADTObject, containerName As String)
        Me.owner = owner
        Me.containerName = containerName
    End Sub

    Private ReadOnly Property Names As List(Of String)
        Get
            Dim container As XElement = owner.m_Element.Element(containerName)
            Return If(container Is Nothing, New List(Of String), container.Elements("Name").Select(Function(n) n.Value).ToList())
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Names.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Integer) As String
        Get
            Return Names(index)
        End Get
    End Property

    Public Function Exists(name As String) As Boolean
        Return Names.Contains(name)
    End Function

    Public Sub Add(name As String)
        If owner.m_Element.Element(containerName) Is Nothing Then owner.m_Element.Add(New XElement(containerName))
        owner.m_Element.Element(containerName).Add(New XElement("Name", name))
        owner.MarkDirty()
    End Sub

    Public Sub RemoveAll()
        owner.m_Element.Element(containerName)?.Remove()
        owner.MarkDirty()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Names.GetEnumerator()
    End Function
End Class
