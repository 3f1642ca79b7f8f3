' Stand-in for the scheduler service's client library: a connection to the scheduler, over the shared store
' (see SchedulerStore in the Server stand-in). The well-known objects exist from the start: the first
' connection to an empty store writes them.

Public Class Scheduler
    Friend Const RootGroupOID As String = "{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}"
    Friend Const DefaultQueueOID As String = "{87B298FE-71CE-4540-805C-A1F56582BBDD}:{8BBDEEAF-7398-459B-B3FC-5957E08B7FFC}"
    Private Const TemplateClass As String = "{75A43987-AB5A-4740-8867-2BFB8E7BDD60}:"

    ' OID, class and name of each well-known object.
    Private Shared ReadOnly WellKnownObjects As String(,) = {
        {RootGroupOID, "JobGroup", "Root"},
        {DefaultQueueOID, "JobQueue", "Default"},
        {TemplateClass & "{DC91973F-3498-49A1-8F08-F114D4B0C57D}", "SecurityTemplate", "Credential Profiles"},
        {TemplateClass & "{606E4565-5C62-42C1-9BDA-EE50939C05EF}", "SecurityTemplate", "Notification"},
        {TemplateClass & "{3E7F2475-BF0B-4510-AF57-4CF91D7B03D9}", "SecurityTemplate", "Queues"},
        {TemplateClass & "{5098CED1-7C8D-46D3-A602-7F37777C241A}", "SecurityTemplate", "Scripts"},
        {TemplateClass & "{4FF4B504-9BCC-40E0-8309-8476758AF24A}", "SecurityTemplate", "Shared Schedules"},
        {TemplateClass & "{BD20F99E-D9A8-4111-A180-FEDC981F5EA2}", "SecurityTemplate", "Agents"}}

    Friend ReadOnly Store As SchedulerStore

    Friend Sub New(store As SchedulerStore)
        Me.Store = store
        For i As Integer = 0 To WellKnownObjects.GetUpperBound(0)
            If store.Find(WellKnownObjects(i, 0)) Is Nothing Then
                store.Update(AddressOf AddWellKnownObjects)
                Exit For
            End If
        Next
    End Sub

    Private Sub AddWellKnownObjects(root As XElement)
        For i As Integer = 0 To WellKnownObjects.GetUpperBound(0)
            If Store.Find(WellKnownObjects(i, 0)) Is Nothing Then
                root.Add(New XElement("Object", New XAttribute("Class", WellKnownObjects(i, 1)),
                    New XAttribute("OID", WellKnownObjects(i, 0)), New XAttribute("Name", WellKnownObjects(i, 2))))
            End If
        Next
    End Sub

    ''' <summary>The error the scheduler reports, as the callers catch it.</summary>
    Friend Shared Function Failure(code As ADTError, message As String) As COMException
        Return New COMException(message, code)
    End Function

    ''' <summary>The stored object with this OID, or Nothing.</summary>
    Friend Function Load(oid As String) As ADTObject
        Dim record As XElement = Store.Find(oid)
        Return If(record Is Nothing, Nothing, ADTObject.Wrap(Me, New XElement(record), Nothing, False))
    End Function

    ''' <summary>The stored objects of a class (by class name) that pass the test.</summary>
    Friend Function Query(Of T As {ADTObjects, New})(className As String, test As Func(Of XElement, Boolean)) As T
        Dim found As New T
        For Each record As XElement In Store.Read().Elements("Object")
            If record.@Class = className AndAlso test(record) Then found.Add(ADTObject.Wrap(Me, New XElement(record), Nothing, False))
        Next
        Return found
    End Function

    Public Function GetObject(oid As String) As IADTObject
        Dim obj As ADTObject = Load(oid)
        If obj Is Nothing Then Throw Failure(ADTError.ADT_E_OBJ_NOT_FOUND, "Object " & oid & " was not found.")
        Return obj
    End Function

    ''' <summary>A new, unsaved object of the class.</summary>
    Public Function CreateObject(classID As ClassIDEnum) As IADTObject
        Dim type As Type = ClassTable.TypeOfClass(classID)
        Dim element As New XElement("Object", New XAttribute("Class", type.Name), New XAttribute("OID", ClassTable.NewOID(type)))
        Dim obj As ADTObject = ADTObject.Wrap(Me, element, Nothing, True)
        obj.InitializeNew()
        Return obj
    End Function

    Public Function GetObjectsForClass(classID As ClassIDEnum) As IADTObjects
        Return Query(Of ADTObjects)(ClassTable.TypeOfClass(classID).Name, Function(record) True)
    End Function

    ''' <summary>The store is read again whenever it has changed, so the cache is never behind it.</summary>
    Public Function GetObjectsForClassFromCache(classID As ClassIDEnum) As IADTObjects
        Return GetObjectsForClass(classID)
    End Function

    ''' <summary>The objects that a filter selects; maxRecords 0 returns all, numTotal gives how many matched.</summary>
    Public Function GetObjectsWhere(filter As IObjectRequestFilter, maxRecords As Integer, fullObjects As Boolean, ByRef numTotal As Integer) As ADTObjects
        Dim selector As JobByNameSelector = TryCast(filter, JobByNameSelector)
        If selector Is Nothing Then Throw New NotSupportedException("The stand-in scheduler does not evaluate filters on table " & filter.GetTableName())
        Dim found As ADTObjects = Query(Of ADTObjects)("Job", Function(record) True)
        found.Items.RemoveAll(Function(job) Not selector.Matches(CType(job, Job)))
        numTotal = found.Count
        If maxRecords > 0 AndAlso found.Count > maxRecords Then found.Items.RemoveRange(maxRecords, found.Count - maxRecords)
        Return found
    End Function

    ''' <summary>The instances that one ExecuteJob call started.</summary>
    Public Function GetInstancesForRequest(requestID As String) As ADTObjects
        Return Query(Of ADTObjects)("ExecutionHistoryItem", Function(record) record.@RequestID = requestID)
    End Function

    ''' <summary>Sign-in is a plain stand-in: the local user may do everything.</summary>
    Public Function CanPerform(action As SecurityActionsEnum) As Boolean
        Return True
    End Function

    ''' <summary>The stand-in answers as a server without a licence does.</summary>
    Public ReadOnly Property IsLicensed As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function FeatureAvailable(feature As String) As Boolean
        Return False
    End Function
End Class
