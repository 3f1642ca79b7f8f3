' Stand-in for the scheduler service's client library: what the server tells of its machine (services, event
' logs, accounts), its options, and the access-control entries of the security tabs. The server is this
' machine, so the answers are this machine's, as far as the framework can read them here.
Imports System.ServiceProcess

''' <summary>The services of the server machine (none where the system has no service manager to ask).</summary>
Public Class Services
    Implements IEnumerable

    Private ReadOnly list As New List(Of ServiceInfo)

    Friend Sub New()
        Try
            For Each service As ServiceController In ServiceController.GetServices()
                list.Add(New ServiceInfo(service.ServiceName, service.DisplayName))
            Next
        Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is ComponentModel.Win32Exception OrElse TypeOf ex Is NotImplementedException
        End Try
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Object) As ServiceInfo
        Get
            Return list(CInt(index))
        End Get
    End Property

    ''' <summary>The display name of the service, or the name itself when there is no such service.</summary>
    Public Function GetDisplayName(serviceName As String) As String
        Return If(list.FirstOrDefault(Function(s) String.Equals(s.ServiceName, serviceName, StringComparison.OrdinalIgnoreCase))?.DisplayName, serviceName)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Class ServiceInfo
    Friend Sub New(serviceName As String, displayName As String)
        Me.ServiceName = serviceName
        Me.DisplayName = displayName
    End Sub

    Public ReadOnly Property ServiceName As String
    Public ReadOnly Property DisplayName As String
End Class

''' <summary>The event logs of the server machine, with their sources (none where the system keeps no event logs).</summary>
Public Class eventLogs
    Implements IEnumerable

    Private ReadOnly list As New List(Of eventLog)

    Friend Sub New()
        Try
            For Each log As Diagnostics.EventLog In Diagnostics.EventLog.GetEventLogs()
                list.Add(New eventLog(log.Log))
            Next
        Catch ex As Exception When TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is NotImplementedException OrElse TypeOf ex Is Security.SecurityException
        End Try
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Object) As eventLog
        Get
            Return list(CInt(index))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Class eventLog
    Private ReadOnly sources As New List(Of eventSource)

    Friend Sub New(name As String)
        Me.Name = name
        For Each entry As EventLogEntry In New Diagnostics.EventLog(name).Entries
            If Not sources.Any(Function(s) s.Name = entry.Source) Then sources.Add(New eventSource(entry.Source))
        Next
    End Sub

    Public ReadOnly Property Name As String

    Public ReadOnly Property sourceCount As Integer
        Get
            Return sources.Count
        End Get
    End Property

    Public ReadOnly Property source(index As Integer) As eventSource
        Get
            Return sources(index)
        End Get
    End Property
End Class

''' <summary>A source of events; the server keeps no category names for it.</summary>
Public Class eventSource
    Friend Sub New(name As String)
        Me.Name = name
    End Sub

    Public ReadOnly Property Name As String

    Public ReadOnly Property categoryCount As Integer
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property category(index As Integer) As String
        Get
            Throw New ArgumentOutOfRangeException(NameOf(index))
        End Get
    End Property
End Class

Public Interface ISecEntity
    ReadOnly Property Name As String
    ReadOnly Property Domain As String
    ReadOnly Property Type As SecEntityType
End Interface

''' <summary>An account of the server machine.</summary>
Public Class SecEntity
    Implements ISecEntity

    Friend Sub New(name As String, domain As String)
        Me.Name = name
        Me.Domain = domain
    End Sub

    Public ReadOnly Property Name As String Implements ISecEntity.Name
    Public ReadOnly Property Domain As String Implements ISecEntity.Domain

    Public ReadOnly Property Type As SecEntityType Implements ISecEntity.Type
        Get
            Return SecEntityType.User
        End Get
    End Property

    ''' <summary>Whether the machine has the account: the running user, or one that /etc/passwd lists.</summary>
    Friend Shared Function Exists(account As String) As Boolean
        If String.Equals(account, Environment.UserName, StringComparison.OrdinalIgnoreCase) Then Return True
        Return File.Exists("/etc/passwd") AndAlso File.ReadLines("/etc/passwd").Any(Function(line) line.Split(":"c)(0) = account)
    End Function
End Class

''' <summary>An access-control entry: the rights (SecurityActionsEnum masks) granted and denied to an account.</summary>
Public Interface IADTAce
    ReadOnly Property Entity As SecEntity
    ReadOnly Property GrantMask As Integer
    ReadOnly Property DenyMask As Integer
    ReadOnly Property Flags As Integer
End Interface

Public Class ADTACE
    Implements IADTAce

    Public Property Entity As SecEntity Implements IADTAce.Entity
    Public Property GrantMask As Integer Implements IADTAce.GrantMask
    Public Property DenyMask As Integer Implements IADTAce.DenyMask
    Public Property Flags As Integer Implements IADTAce.Flags
End Class

''' <summary>A server option.</summary>
Public Class ServerOption
    Public Property Value As Object
End Class

''' <summary>The server's options by name, kept on the store's ServerOptions record (an attribute an option).
''' "__DBSERVER" and "__DBDATABASE" name where the scheduler's data is: this machine and the store's file.</summary>
Public Class ServerOptions
    Implements IEnumerable

    Private ReadOnly options As New Dictionary(Of String, ServerOption)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(scheduler As Scheduler)
        options("__DBSERVER") = New ServerOption With {.Value = Environment.MachineName}
        options("__DBDATABASE") = New ServerOption With {.Value = scheduler.Store.Path}
        Dim record As XElement = scheduler.Store.Find("ServerOptions")
        If record Is Nothing Then Return
        For Each field As XAttribute In record.Attributes()
            options(field.Name.LocalName) = New ServerOption With {.Value = field.Value}
        Next
    End Sub

    Default Public ReadOnly Property Item(key As Object) As ServerOption
        Get
            Dim found As ServerOption = Nothing
            If Not options.TryGetValue(CStr(key), found) Then Throw Scheduler.Failure(ADTError.ADT_E_OBJ_NOT_FOUND, "The server has no option """ & CStr(key) & """.")
            Return found
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return options.Values.GetEnumerator()
    End Function
End Class
