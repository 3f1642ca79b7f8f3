' Stand-in for the scheduler service's client library: a connection to the scheduler, over the shared store
' (see SchedulerStore in the Server stand-in). The well-known objects exist from the start: the first
' connection to an empty store writes them.

''' <summary>A scheduler as the job diagram and the wizard ask of it.</summary>
Public Interface IScheduler
    ReadOnly Property HostComputer As String
    ReadOnly Property EngineMode As EngineModeEnum
    Function GetObject(oid As String) As IADTObject
    Function GetObjectsForClass(classID As ClassIDEnum) As IADTObjects
    Function CreateObject(classID As ClassIDEnum) As IADTObject
    Function FeatureAvailable(feature As String) As Boolean
    Function CanPerform(action As SecurityActionsEnum) As Boolean
    Function Freeze() As ILock
End Interface

Public Class Scheduler
    Implements IScheduler
    Friend Const RootGroupOID As String = "{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}"
    Friend Const DefaultQueueOID As String = "{87B298FE-71CE-4540-805C-A1F56582BBDD}:{8BBDEEAF-7398-459B-B3FC-5957E08B7FFC}"
    Friend Const NotificationOptionsOID As String = "NotificationOptions"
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
        If root.Attribute("Created") Is Nothing Then root.SetAttributeValue("Created", ADTObject.FormatValue(Date.Today))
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

    ''' <summary>The stored objects of a class (by class name; Nothing for all) that pass the test.</summary>
    Friend Function Query(Of T As {ADTObjects, New})(className As String, test As Func(Of XElement, Boolean)) As T
        Dim found As New T
        For Each record As XElement In Store.Read().Elements("Object")
            If (className Is Nothing OrElse record.@Class = className) AndAlso test(record) Then found.Add(ADTObject.Wrap(Me, New XElement(record), Nothing, False))
        Next
        Return found
    End Function

    Public Function GetObject(oid As String) As IADTObject Implements IScheduler.GetObject
        Dim obj As ADTObject = Load(oid)
        If obj Is Nothing Then Throw Failure(ADTError.ADT_E_OBJ_NOT_FOUND, "Object " & oid & " was not found.")
        Return obj
    End Function

    ''' <summary>A new, unsaved object of the class.</summary>
    Public Function CreateObject(classID As ClassIDEnum) As IADTObject Implements IScheduler.CreateObject
        Dim type As Type = ClassTable.TypeOfClass(classID)
        Dim element As New XElement("Object", New XAttribute("Class", type.Name), New XAttribute("OID", ClassTable.NewOID(type)))
        Dim obj As ADTObject = ADTObject.Wrap(Me, element, Nothing, True)
        obj.InitializeNew()
        Return obj
    End Function

    Public Function GetObjectsForClass(classID As ClassIDEnum) As IADTObjects Implements IScheduler.GetObjectsForClass
        Return Query(Of ADTObjects)(ClassTable.TypeOfClass(classID).Name, Function(record) True)
    End Function

    ''' <summary>The store is read again whenever it has changed, so the cache is never behind it.</summary>
    Public Function GetObjectsForClassFromCache(classID As ClassIDEnum) As IADTObjects
        Return GetObjectsForClass(classID)
    End Function

    ''' <summary>The objects that a filter selects, in its order; maxRecords 0 returns all, numTotal gives how many
    ''' matched. The filter's table is a class of the store, its where clause is read by WhereClause.</summary>
    Public Function GetObjectsWhere(filter As IObjectRequestFilter, maxRecords As Integer, fullObjects As Boolean, ByRef numTotal As Integer) As ADTObjects
        Dim found As ADTObjects
        Dim selector As JobByNameSelector = TryCast(filter, JobByNameSelector)
        If selector IsNot Nothing Then
            found = Query(Of ADTObjects)("Job", Function(record) True)
            found.Items.RemoveAll(Function(job) Not selector.Matches(CType(job, Job)))
        Else
            Dim where As New WhereClause(filter.GetWhereClause())
            found = Query(Of ADTObjects)(ClassTable.TypeOfClass(filter.GetTableName()).Name, AddressOf where.Matches)
            where.Sort(found.Items, filter.GetOrderClause())
        End If
        numTotal = found.Count
        If maxRecords > 0 AndAlso found.Count > maxRecords Then found.Items.RemoveRange(maxRecords, found.Count - maxRecords)
        Return found
    End Function

    ''' <summary>The instances that one ExecuteJob call started.</summary>
    Public Function GetInstancesForRequest(requestID As String) As ADTObjects
        Return Query(Of ADTObjects)("ExecutionHistoryItem", Function(record) record.@RequestID = requestID)
    End Function

    ''' <summary>Sign-in is a plain stand-in: the local user may do everything.</summary>
    Public Function CanPerform(action As SecurityActionsEnum) As Boolean Implements IScheduler.CanPerform
        Return True
    End Function

    ''' <summary>The stand-in answers as a server without a licence does.</summary>
    Public ReadOnly Property IsLicensed As Boolean
        Get
            Return False
        End Get
    End Property

    Public Function FeatureAvailable(feature As String) As Boolean Implements IScheduler.FeatureAvailable
        Return False
    End Function

    ' ---- the server and the connection ----

    ''' <summary>The role that ADTEngineMode (021) sets for this machine's scheduler under HKLM (0 standalone,
    ''' 1 master, 2 agent); standalone where none is set.</summary>
    Public ReadOnly Property EngineMode As EngineModeEnum Implements IScheduler.EngineMode
        Get
            Using options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Lanlefen Development\adTempus\Options")
                Select Case CStr(options?.GetValue("EngineMode", "0"))
                    Case "1" : Return EngineModeEnum.em_Master
                    Case "2" : Return EngineModeEnum.em_Slave
                    Case Else : Return 0
                End Select
            End Using
        End Get
    End Property

    Public ReadOnly Property HostComputer As String Implements IScheduler.HostComputer
        Get
            Return Environment.MachineName
        End Get
    End Property

    Public ReadOnly Property ServerAddress As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    Public ReadOnly Property ServerTime As Date
        Get
            Return Date.Now
        End Get
    End Property

    ''' <summary>Minutes to add to the server's local time to get UTC.</summary>
    Public ReadOnly Property ServerTZBias As Integer
        Get
            Return -CInt(TimeZoneInfo.Local.GetUtcOffset(Date.Now).TotalMinutes)
        End Get
    End Property

    Public ReadOnly Property ConnectionStatus As ConnectionStatusEnum
        Get
            Return ConnectionStatusEnum.csConnected
        End Get
    End Property

    Public ReadOnly Property ClientUser As String
        Get
            Return Environment.UserName
        End Get
    End Property

    Public ReadOnly Property ClientDomain As String
        Get
            Return Environment.UserDomainName
        End Get
    End Property

    Public Function GetClientVersion() As String
        Return GetType(Scheduler).Assembly.GetName().Version.ToString()
    End Function

    Public Function GetServerVersion() As String
        Return GetType(SchedulerStore).Assembly.GetName().Version.ToString()
    End Function

    ''' <summary>A server without a licence runs in evaluation mode: its licence text is the date the evaluation
    ''' ends, thirty days after the store began (the date that the well-known objects were written).</summary>
    Public ReadOnly Property LicenseInfo As String
        Get
            Dim began As String = Store.Read().Attribute("Created")?.Value
            Return If(began Is Nothing, Date.Today, Date.Parse(began, Globalization.CultureInfo.InvariantCulture)).AddDays(30).ToShortDateString()
        End Get
    End Property

    ''' <summary>Every read goes to the store as it stands, so there is no cache to prime, refresh or stop. Only
    ''' the console primes it: its connection starts the engine that runs due jobs (ScheduleEngine) in its process.</summary>
    Public Sub PrimeCache()
        ScheduleEngine.Start(Me)
    End Sub

    Public Sub RefreshObjects(flags As Integer)
    End Sub

    Public Sub StopAutoRefresh()
    End Sub

    ''' <summary>The store takes its own lock for each write, so this lock holds nothing and never blocks.</summary>
    Public Function Freeze() As ILock Implements IScheduler.Freeze
        Return New StoreLock
    End Function

    Public Function IsFrozen() As Boolean
        Return False
    End Function

    ' ---- queries ----

    Public Function GetObjectsOfClassWhere(classID As ClassIDEnum, selector As IObjectSelector) As IADTObjects
        Dim found As ADTObjects = CType(GetObjectsForClass(classID), ADTObjects)
        found.Items.RemoveAll(Function(obj) Not selector.SelectObject(obj))
        Return found
    End Function

    Public Function GetObjectsOfClassFromCacheWhere(classID As ClassIDEnum, selector As IObjectSelector) As IADTObjects
        Return GetObjectsOfClassWhere(classID, selector)
    End Function

    Public Function CountObjectsWhere(filter As IObjectRequestFilter) As Integer
        Dim total As Integer
        GetObjectsWhere(filter, 0, False, total)
        Return total
    End Function

    ''' <summary>The objects that hold the target or name it (its OID stands in one of their fields), each the
    ''' innermost one (a group's member, a job's trigger), under the objects that hold it; a job's runs and log
    ''' events are its history, not references.</summary>
    Public Function GetObjectReferences(target As IADTObject, flags As Integer) As IADTObjects
        Dim found As ADTObjects = Query(Of ADTObjects)(Nothing, Function(record) record.@OID <> target.OID AndAlso record.@Class <> "ExecutionHistoryItem" AndAlso record.@Class <> "LogEvent" AndAlso
            record.DescendantsAndSelf().Attributes().Any(Function(a) IsReference(a, target.OID)))
        Dim holders As New ADTObjects
        For Each top As ADTObject In found
            For Each holder As XElement In top.m_Element.DescendantsAndSelf("Object").Where(Function(e) e.Attributes().Concat(e.Elements().Elements("Ref").Attributes()).Any(Function(a) IsReference(a, target.OID)))
                holders.Add(WrapNested(top, holder))
            Next
        Next
        Return holders
    End Function

    Private Shared Function IsReference(field As XAttribute, oid As String) As Boolean
        Return field.Value = oid AndAlso Not (field.Name = "OID" AndAlso field.Parent.Name = "Object")
    End Function

    ''' <summary>The object of a record nested in top, with the objects that hold it as its parents.</summary>
    Private Function WrapNested(top As ADTObject, record As XElement) As ADTObject
        If record Is top.m_Element Then Return top
        Return ADTObject.Wrap(Me, record, WrapNested(top, record.Ancestors("Object").First()), False)
    End Function

    Public Function GetDescriptionForObject(oid As String, serverName As String) As String
        Return GetObject(oid).GetDescription()
    End Function

    ''' <summary>The store's records: "DebugDumpServerCache" all of them, "DataFetch" those of each
    ''' "select * from Class" source in the request.</summary>
    Public Function GetData(command As String, data As String) As String
        If command <> "DataFetch" Then Return Store.Read().ToString()
        Dim reply As New XElement("Data")
        For Each source As XElement In XElement.Parse(data).Elements("source")
            Dim table As String = Text.RegularExpressions.Regex.Match(source.Value, "from\s+(\w+)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            reply.Add(New XElement("source", New XAttribute("name", If(source.@name, table)),
                Store.Read().Elements("Object").Where(Function(r) String.Equals(r.@Class, table, StringComparison.OrdinalIgnoreCase))))
        Next
        Return reply.ToString()
    End Function

    Public Function DebugCommand(code As Integer, data As String) As String
        Return Store.Read().ToString()
    End Function

    ' ---- the server machine ----

    ''' <summary>A folder of the server machine: its drives when path is "", else its folders and files.</summary>
    Public Function FileBrowse(path As String, a1 As Integer, a2 As Integer, a3 As String) As String
        Dim reply As New XElement("FileBrowse")
        If String.IsNullOrEmpty(path) Then
            For Each drive As String In Directory.GetLogicalDrives()
                reply.Add(New XElement("drive", New XAttribute("name", drive), New XAttribute("processed", "false")))
            Next
            Return reply.ToString()
        End If
        Dim folder As New DirectoryInfo(path.Replace("\"c, IO.Path.DirectorySeparatorChar))
        For Each subfolder As DirectoryInfo In folder.GetDirectories()
            reply.Add(New XElement("folder", New XAttribute("name", subfolder.Name), New XAttribute("processed", "false")))
        Next
        For Each file As FileInfo In folder.GetFiles()
            reply.Add(New XElement("file", New XAttribute("name", file.Name), New XAttribute("size", file.Length), New XAttribute("modified", ADTObject.FormatValue(file.LastWriteTime))))
        Next
        Return reply.ToString()
    End Function

    Public Function GetServices() As Services
        Return New Services
    End Function

    Public Function GetEventLogs() As eventLogs
        Return New eventLogs
    End Function

    ''' <summary>An account of the server machine (one that /etc/passwd or the running user names).</summary>
    Public Function LookupAccount(computer As String, name As String) As ISecEntity
        Dim account As String = name.Substring(name.LastIndexOf("\"c) + 1)
        If Not SecEntity.Exists(account) Then Throw Failure(ADTError.ADT_E_INVALID_NAME, "The account """ & name & """ was not found.")
        Return New SecEntity(account, If(String.IsNullOrEmpty(computer), HostComputer, computer))
    End Function

    ''' <summary>Sign-in is a plain stand-in: an account of this machine is accepted with any password.</summary>
    Public Sub ValidateLoginCredentials(user As String, password As String)
        LookupAccount("", user)
    End Sub

    ''' <summary>The server's options, a record of the store; the database is the store itself.</summary>
    Public Function GetServerOptions(flags As Integer) As ServerOptions
        Return New ServerOptions(Me)
    End Function

    Public Function GetNotificationOptions() As NotificationOptions
        Dim options As NotificationOptions = CType(Load(NotificationOptionsOID), NotificationOptions)
        If options IsNot Nothing Then Return options
        Return CType(ADTObject.Wrap(Me, New XElement("Object", New XAttribute("Class", "NotificationOptions"), New XAttribute("OID", NotificationOptionsOID)), Nothing, True), NotificationOptions)
    End Function

    Public Function GetImportExportFacility() As ImportExportFacility
        Return New ImportExportFacility(Me)
    End Function
End Class
