' Stand-in for the scheduler service's database: the service and its client libraries are not in the repo.
' Every program of the repo (console, adtexec, adtchkpt, web console) reads and writes ONE store, an XML
' file whose path the environment variable ADTEMPUS_STORE names (default:
' <local application data>/RenroTia/adTempus/SchedulerStore.xml), so what one program saves another sees.
'
' Layout: <Store NextInstanceID=".." NextRecordID=".."> holds one <Object Class="Job" OID="{class}:{object}">
' element per independent object (job, group, queue, template...), per execution instance
' (Class="ExecutionHistoryItem") and per log event (Class="LogEvent"). An object's properties are its
' attributes; its dependent objects nest inside it, under an element named after the owner's property
' (<Steps><Object Class="JobStep" ...>). The client stand-in (RenroTia.adTempus.Client) gives these
' records their meaning.
'
' Reading reloads the file when it has changed. Writing takes a lock file (created exclusively and removed
' on close, so it works across processes), reloads, applies the change and replaces the file whole.
Public NotInheritable Class SchedulerStore
    Public Const PathVariable As String = "ADTEMPUS_STORE"

    Private Shared ReadOnly stores As New Dictionary(Of String, SchedulerStore)
    Private ReadOnly m_Path As String
    Private root As New XElement("Store")
    Private index As New Dictionary(Of String, XElement)
    Private stamp As DateTime
    Private length As Long = -1

    Private Sub New(path As String)
        m_Path = path
    End Sub

    ''' <summary>The store of this machine, as the environment names it; one instance per file in a process.</summary>
    Public Shared Function Open() As SchedulerStore
        Dim path As String = Environment.GetEnvironmentVariable(PathVariable)
        If String.IsNullOrEmpty(path) Then
            path = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "RenroTia", "adTempus", "SchedulerStore.xml")
        End If
        path = IO.Path.GetFullPath(path)
        SyncLock stores
            If Not stores.ContainsKey(path) Then stores.Add(path, New SchedulerStore(path))
            Return stores(path)
        End SyncLock
    End Function

    Public ReadOnly Property Path As String
        Get
            Return m_Path
        End Get
    End Property

    ''' <summary>The current content. Read only: change it through Update.</summary>
    Public Function Read() As XElement
        SyncLock Me
            Dim info As New FileInfo(m_Path)
            If info.Exists AndAlso (info.LastWriteTimeUtc <> stamp OrElse info.Length <> length) Then Load()
            Return root
        End SyncLock
    End Function

    ''' <summary>The top-level record with this OID, or Nothing. Read only.</summary>
    Public Function Find(oid As String) As XElement
        SyncLock Me
            Read()
            Dim record As XElement = Nothing
            If oid IsNot Nothing Then index.TryGetValue(oid, record)
            Return record
        End SyncLock
    End Function

    ''' <summary>Applies change to the content as it is on disk, under the cross-process lock, and writes it.</summary>
    Public Sub Update(change As Action(Of XElement))
        SyncLock Me
            Using AcquireLock()
                Load()
                change(root)
                Dim temp As String = m_Path & ".new"
                root.Save(temp)
                If File.Exists(m_Path) Then File.Replace(temp, m_Path, Nothing) Else File.Move(temp, m_Path)
                Dim info As New FileInfo(m_Path)
                stamp = info.LastWriteTimeUtc
                length = info.Length
                BuildIndex()
            End Using
        End SyncLock
    End Sub

    ''' <summary>Takes the next number of a counter kept on the store's root (inside Update).</summary>
    Public Shared Function TakeNumber(root As XElement, counter As String) As Integer
        Dim number As Integer = If(root.Attribute(counter) Is Nothing, 1, CInt(root.Attribute(counter).Value))
        root.SetAttributeValue(counter, number + 1)
        Return number
    End Function

    Private Sub Load()
        Dim info As New FileInfo(m_Path)
        If Not info.Exists Then Return
        Using stream As New FileStream(m_Path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
            root = XElement.Load(stream)
        End Using
        stamp = info.LastWriteTimeUtc
        length = info.Length
        BuildIndex()
    End Sub

    Private Sub BuildIndex()
        index = New Dictionary(Of String, XElement)
        For Each record As XElement In root.Elements("Object")
            index(record.@OID) = record
        Next
    End Sub

    Private Function AcquireLock() As FileStream
        Dim lockPath As String = m_Path & ".lock"
        Directory.CreateDirectory(IO.Path.GetDirectoryName(m_Path))
        Do
            Try
                Return New FileStream(lockPath, FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
            Catch ex As IOException When File.Exists(lockPath)
                ' A lock older than half a minute was left by a program that ended while writing.
                If DateTime.UtcNow - File.GetLastWriteTimeUtc(lockPath) > TimeSpan.FromSeconds(30) Then File.Delete(lockPath)
                Threading.Thread.Sleep(10)
            End Try
        Loop
    End Function
End Class
