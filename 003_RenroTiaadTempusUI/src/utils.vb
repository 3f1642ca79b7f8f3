' Shared helpers for the client UI: bit-flag tests and edits, scheduler engine-mode checks built
' on them, set-style collection comparison, name sorting, server option and job lookups, and path
' and severity formatting. Several helpers swallow exceptions and return Nothing, False or a
' partial result instead of raising, so callers must check for those. TestFlag underlies IsMaster,
' IsAgent, IsRestrictedAgent and KeyPressed.
Imports System.Runtime.InteropServices
Imports RenroTia.WelroRio
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared

Public Module utils
    ''' <summary>
    ''' True only when every bit of flag is set in val, so a flag of 0 always gives True; e.g. val
    ''' &amp;H6 with flag &amp;H4 gives True, with flag &amp;H5 False.
    ''' </summary>
    Public Function TestFlag(ByVal val As Long, ByVal flag As Long) As Boolean
        Return ((val And flag) = flag)
    End Function

    Public Sub SetFlag(ByRef val As Long, ByVal flag As Long, ByVal setting As Boolean)
        If setting Then
            val = val Or flag
        Else
            ' Not flag gives a mask with only flag's bits cleared, so val's other bits are kept.
            val = val And (Not flag)
        End If
    End Sub

    Public Sub SetFlag(ByRef val As Integer, ByVal flag As Integer, ByVal setting As Boolean)
        If setting Then
            val = val Or flag
        Else
            val = val And (Not flag)
        End If
    End Sub

    Public Function IsMaster(ByVal s As Scheduler) As Boolean
        If s Is Nothing Then Return False
        Return TestFlag(s.EngineMode, SchedulerEngineModeEnum.Master)
    End Function

    ''' <summary>
    ''' A Nothing scheduler is not restricted, so changes are allowed for it.
    ''' </summary>
    Public Function CanMakeChanges(ByVal s As Scheduler) As Boolean
        Return Not IsRestrictedAgent(s)
    End Function

    Public Function IsRestrictedAgent(ByVal s As Scheduler) As Boolean
        If s Is Nothing Then Return False
        Return TestFlag(s.EngineMode, SchedulerEngineModeEnum.RestrictedAgent)
    End Function

    Public Function IsAgent(ByVal s As Scheduler) As Boolean
        If s Is Nothing Then Return False
        ' A restricted agent counts as an agent even without the Agent bit.
        Return TestFlag(s.EngineMode, SchedulerEngineModeEnum.Agent) Or TestFlag(s.EngineMode, SchedulerEngineModeEnum.RestrictedAgent)
    End Function

    ''' <summary>
    ''' Equal as sets of OIDs: counts must match and each OID must be in the other collection, so
    ''' order is ignored. Any exception, such as from a Nothing argument, gives False.
    ''' </summary>
    Public Function CompareCollections(ByVal a As ADTObjects, ByVal b As ADTObjects) As Boolean
        Try
            If a.Count = b.Count Then
                For i = 0 To a.Count - 1
                    If Not b.Contains(a(i).OID) Then Return False
                Next
                For i = 0 To b.Count - 1
                    If Not a.Contains(b(i).OID) Then Return False
                Next
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any exception from fetching the options or looking up the name leaves the result Nothing.
    ''' </summary>
    Public Function GetServerOption(ByVal scheduler As Scheduler, ByVal optionName As String) As ServerOption
        Dim opt As ServerOption = Nothing
        Try
            Dim options As ServerOptions = scheduler.GetServerOptions(0)
            opt = options(optionName)
        Catch ex As Exception

        End Try
        Return opt
    End Function

    Public Sub SplitUserID(ByVal userID As String, ByRef userName As String, ByRef domain As String)
        ' An optional "domain\" prefix, then the rest; greedy group 1 runs to the last backslash,
        ' so "A\B\c" gives domain "A\B" and user "c", and "bob" gives domain "" and user "bob". An
        ' empty string fails the match and clears both.
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(userID, "(?:(.+)\\){0,1}(.+)")
        If Not m.Success Then
            userName = ""
            domain = ""
            Exit Sub
        End If

        domain = m.Groups(1).Value
        userName = m.Groups(2).Value
    End Sub

    Public Function IsGroupDescendedFrom(ByVal childGroup As IJobGroup, ByVal parentGroup As IJobGroup) As Boolean
        ' Walks up the ParentGroup chain comparing by reference, so a group is never its own
        ' descendant.
        If childGroup Is Nothing Or parentGroup Is Nothing Then Return False
        If childGroup.ParentGroup Is Nothing Then Return False
        If childGroup.ParentGroup Is parentGroup Then
            Return True
        Else
            Return IsGroupDescendedFrom(childGroup.ParentGroup, parentGroup)
        End If
    End Function

    ''' <summary>
    ''' keystate bits follow KeyStateValues; e.g. keystate &amp;HC with Shift gives True since
    ''' &amp;H4 is set.
    ''' </summary>
    Public Function KeyPressed(ByVal keystate As Integer, ByVal key As KeyStateValues) As Boolean
        Return TestFlag(keystate, CInt(key))
    End Function

    Public Enum KeyStateValues
        LeftMouse = &H1
        RightMouse = &H2
        Shift = &H4
        Ctrl = &H8
        MiddleMouse = &H10
        Alt = &H20
        ''' <summary>
        ''' Aliases with the same values as Shift and Ctrl.
        ''' </summary>
        ShiftPressed = Shift
        CtrlPressed = Ctrl
    End Enum

    ''' <summary>
    ''' Exceptions from ReleaseComObject, such as for a non-COM object, are discarded.
    ''' </summary>
    Public Sub ReleaseCOMObject(ByVal obj As Object)
        If obj Is Nothing Then Exit Sub

        Try
            Marshal.ReleaseComObject(obj)
        Catch ex As Exception

        End Try
    End Sub

    Public Class JobSorter
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim a As IJob = DirectCast(x, IJob)
            Dim b As IJob = DirectCast(y, IJob)

            ' Case-insensitive order by name; an object of another type makes DirectCast throw
            ' InvalidCastException.
            Return String.Compare(a.Name, b.Name, True)
        End Function
    End Class

    Public Class GroupSorter
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim a As IJobGroup = DirectCast(x, IJobGroup)
            Dim b As IJobGroup = DirectCast(y, IJobGroup)

            Return String.Compare(a.Name, b.Name, True)
        End Function
    End Class

    ''' <summary>
    ''' Insertion sort: each object goes before the first entry it compares strictly less than, else
    ''' at the end, so equal names keep their input order. Cost grows with the square of the count.
    ''' </summary>
    Public Function SortObjectCollection(ByVal objects As IADTObjectCollection, ByVal comparer As IComparer) As ObjectCollection
        Dim c As IADTObject
        Dim col As New ObjectCollection

        For Each c In objects
            Dim found As Boolean = False
            For i = 0 To col.Count - 1
                If comparer.Compare(c, col(i)) < 0 Then
                    col.Insert(i, c)
                    found = True
                    Exit For
                End If
            Next
            If Not found Then col.Add(c)
        Next
        Return col
    End Function

    Public Function GetJobStepName(ByVal job As IJob, ByVal stepnumber As Integer) As String
        For Each s As IJobStep In job.Steps
            ' The first step with that number wins; an empty name and no match both give "".
            If s.StepNumber = stepnumber Then
                If s.Name.Length > 0 Then
                    Return s.Name
                Else
                    Return ""
                End If
            End If
        Next
        Return ""
    End Function

    Public Function ResourcePrefix() As String
        Return "RenroTia.adTempus.UI"
    End Function

    Public Function AddinAvailableOnServer(ByVal scheduler As IScheduler, ByVal addinID As String) As Boolean
        Return scheduler.FeatureAvailable("Addin:" + addinID)
    End Function

    ''' <summary>
    ''' Returns Nothing when not connected, else a new collection of jobs allowing
    ''' requiredPermissions. forceRefresh chooses a server fetch over the cache.
    ''' </summary>
    Public Function GetAllJobs(ByVal context As ClientContext, ByVal forceRefresh As Boolean, Optional ByVal requiredPermissions As SecurityActionsEnum = SecurityActionsEnum.Perform) As ADTObjects
        If Not context.IsConnected Then Return Nothing

        Dim jobData As IADTObjects
        Dim jobs As New ADTObjectsClass
        If forceRefresh Then
            jobData = context.Scheduler.GetObjectsForClass(ClassIDEnum.Job)
        Else
            jobData = context.Scheduler.GetObjectsForClassFromCache(ClassIDEnum.Job)
        End If
        ' An exception stops the loop and returns the jobs gathered so far.
        Try
            For Each j As Job In jobData
                If j.CanPerform(requiredPermissions) Then jobs.Add(j)
            Next
        Catch ex As Exception

        End Try

        Return jobs
    End Function
    ''' <summary>
    ''' Same as the Scheduler overload; a Nothing connection also gives Nothing.
    ''' </summary>
    Public Function GetServerOption(ByVal connection As ClientContext, ByVal optionName As String) As ServerOption
        Dim opt As ServerOption = Nothing
        Try
            Dim options As ServerOptions = connection.Scheduler.GetServerOptions(0)
            opt = options(optionName)
        Catch ex As Exception

        End Try
        Return opt
    End Function
    Public Function LimitText(ByVal txt As String, ByVal limit As Integer) As String
        ' " ..." is added after limit characters, so the result can be limit+4 long; e.g. "abcdef"
        ' with 3 gives "abc ...".
        If txt.Length <= limit Then Return txt
        Return txt.Substring(0, limit) + " ..."
    End Function

    ''' <summary>
    ''' Orders FYI &lt; Info &lt; Warning &lt; Error &lt; Fatal, returning -1, 0 or 1 as a is lower,
    ''' equal or higher than b. A value outside these five falls through and returns 0.
    ''' </summary>
    Public Function CompareSeverity(ByVal a As MessageTypeEnum, ByVal b As MessageTypeEnum) As Integer
        If a = b Then Return 0

        Select Case a
            Case MessageTypeEnum.adtFYI
                Return -1
            Case MessageTypeEnum.adtInfo
                If b = MessageTypeEnum.adtFYI Then Return 1
                Return -1
            Case MessageTypeEnum.adtWarning
                If b = MessageTypeEnum.adtInfo OrElse b = MessageTypeEnum.adtFYI Then Return 1
                Return -1
            Case MessageTypeEnum.adtError
                If b = MessageTypeEnum.adtFatal Then Return -1
                Return 1
            Case MessageTypeEnum.adtFatal
                Return 1
        End Select

    End Function

    Public Function FullyQualifiedGroupName(ByVal group As JobGroup) As String
        ' A group with no parent is taken as the root and gives "", so root\A\B yields "A\B".
        If group.ParentGroup Is Nothing Then Return ""
        Dim parentGroup As String = FullyQualifiedGroupName(group.ParentGroup)
        If parentGroup.Length = 0 Then Return group.Name
        Return parentGroup & "\" & group.Name
    End Function
    Public Function FullyQualifiedJobName(ByVal job As IJob) As String
        ' A job in no group, or directly in the root, gets its bare name.
        If job.Group Is Nothing Then Return job.Name
        Dim parentGroup As String = FullyQualifiedGroupName(job.Group)
        If parentGroup.Length = 0 Then Return job.Name
        Return parentGroup & "\" & job.Name
    End Function
End Module
