' Wraps scheduler objects (dates, access-control entries, security entities, agent joins, captured
' files and job groups) in items that list boxes and list views can display. Each item works out
' its display text in ToString or RefreshColumns. The list-view items keep the wrapped object, so
' event handlers can reach it from a selected item. Their RefreshColumns methods rebuild every
' column from that object, so call them again after the object changes. Option Compare Text makes
' the = string tests here case-insensitive; the CompareTo calls are unaffected by it.
Option Compare Text
Imports RenroTia.adTempus.Client

Public Class DateValue
    Public value As Date
    Public Sub New(ByVal v As Date)
        value = v
    End Sub

    ''' <summary>
    ''' Only the short time pattern is used, so two values on different days with the same time
    ''' display identically.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = value.ToString(DateTimeFunctions.GetShortTimeFormat)
    End Function
End Class

Public Class ListBoxAceItem
    Public pObj As IADTAce

    Public Overrides Function ToString() As String
        ' Under VB's = operator an empty Domain equals vbNullString, so a null domain and an empty
        ' domain both show the bare name. Any other domain gives the form Domain\Name.
        If pObj.Entity.Domain = vbNullString Then
            ToString = pObj.Entity.Name
        Else
            ToString = pObj.Entity.Domain & "\" & pObj.Entity.Name
        End If
    End Function

    Public Sub New(ByVal o As IADTAce)
        pObj = o
    End Sub
End Class

Public Class ListBoxSecEntityItem
    Public pObj As ISecEntity

    Public Overrides Function ToString() As String
        ' Uses the same display rule as ListBoxAceItem, but reads the entity directly instead of
        ' through an ACE.
        If pObj.Domain = vbNullString Then
            ToString = pObj.Name
        Else
            ToString = pObj.Domain & "\" & pObj.Name
        End If
    End Function

    Public Sub New(ByVal o As ISecEntity)
        pObj = o
    End Sub
End Class

Public Class ListData
    Implements IComparable
    Public value As Object
    Public displayName As String

    Public Sub New(ByVal _value As Object, ByVal _displayName As String)
        value = _value
        displayName = _displayName
    End Sub

    Public Overrides Function ToString() As String
        ToString = displayName
    End Function

    ''' <summary>
    ''' Orders items by displayName using String.CompareTo, so sorting a list of these sorts by the
    ''' visible text. An argument that is not a ListData makes CType throw.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Return displayName.CompareTo(CType(obj, ListData).displayName)
    End Function
End Class

Public Class ListViewAce
    Inherits ListViewItem

    Private obj As ADTACE
    Private _inherited As Boolean = False
    Public ReadOnly Property ACE() As ADTACE
        Get
            Return obj
        End Get
    End Property

    Public ReadOnly Property Inherited() As Boolean
        Get
            Return _inherited
        End Get
    End Property

    Public Sub New(ByVal o As ADTACE, ByVal isInherited As Boolean)
        _inherited = isInherited
        obj = o
        ' When TestFlag reports flag 16 in the entry's Flags, the item is shown as inherited even
        ' if the caller passed isInherited as False.
        If utils.TestFlag(o.Flags, 16) Then
            _inherited = True
        End If
        ' This call must come after _inherited has its final value, because RefreshColumns reads
        ' it to decide on the suffix.
        RefreshColumns()

        ' Image 0 marks users; every other entity type gets image 1.
        If o.Entity.Type = SecEntityType.User Then
            ImageIndex = 0
        Else
            ImageIndex = 1
        End If
    End Sub

    Public Sub RefreshColumns()
        If obj.Entity.Domain = vbNullString Then
            Text = obj.Entity.Name
        Else
            Text = obj.Entity.Domain & "\" & obj.Entity.Name
        End If

        ' Text is reassigned just above, so calling RefreshColumns again never stacks a second "
        ' (inherited)" suffix.
        If Inherited Then
            Text += " (inherited)"
        End If
    End Sub

    Private Function DebugPermissions(ByVal ace As IADTAce) As String
        Return Hex(ace.GrantMask) & "," & Hex(ace.DenyMask)
    End Function

    Private Function DebugAceFlags(ByVal flags As Integer) As String
        Return Hex(flags)
    End Function
End Class

Public Class ListViewAgentItem
    Inherits ListViewItem

    Public agent As JobAgentJoin
    Public job As Job
    Private context As adTempus.UIShared.ClientContext

    ''' <summary>
    ''' The context is kept only to format the dates through DateTimeFunctions.DateString.
    ''' </summary>
    Public Sub New(ByVal theContext As adTempus.UIShared.ClientContext, ByVal j As Job, ByVal a As JobAgentJoin)
        job = j
        agent = a
        context = theContext
        RefreshColumns()
    End Sub

    Public Sub RefreshColumns()
        ' Column order after the item text: status or instance count, next start or "Held", last
        ' start, last finish, then a state description.
        SubItems.Clear()
        Dim stError As String = ""
        Try
            Text = agent.Agent.GetDescription
            ImageIndex = JobHelpers.GetJobStatusIconIndex(agent.Status)
            ' For example, 3 running instances show "3 active instances"; 0 or 1 instances show
            ' the status description instead.
            If agent.ActiveInstances > 1 Then
                SubItems.Add(CStr(agent.ActiveInstances) & " active instances")
            Else
                SubItems.Add(GlobalResources.GetJobStatusDescription(agent.Status))
            End If
            ' Next start is shown only when the agent is enabled for this job, is enabled for all
            ' jobs, and the job is not held. Any other case shows "Held".
            If agent.Enabled AndAlso agent.Agent.Enabled AndAlso Not job.Held Then
                SubItems.Add(DateTimeFunctions.DateString(agent.NextStart, context))
            Else
                SubItems.Add("Held")
            End If
            SubItems.Add(DateTimeFunctions.DateString(agent.ExecutionStart, context))

            ' The finish time is blanked while any instance is running, so a running agent shows
            ' no finish time.
            If agent.ActiveInstances = 0 Then
                SubItems.Add(DateTimeFunctions.DateString(agent.ExecutionFinish, context))
            Else
                SubItems.Add("")
            End If

            If Not agent.Enabled Then
                stError = "Disabled for this job"
            ElseIf Not agent.Agent.Enabled Then
                stError = "Disabled for all jobs"
            Else
                ' The disabled checks come first; only an agent enabled at both levels gets its
                ' remote status description.
                stError = UI_Utilities.RemoteAgentStatusDescription(agent.Agent)
            End If

            SubItems.Add(stError)
        Catch ex As Exception
            ' The item text occupies subitem 0. Padding to five entries therefore puts ex.Message
            ' at index 5, the column stError fills on success, whichever step threw.
            Do While SubItems.Count < 5
                SubItems.Add("")
            Loop
            SubItems.Add(ex.Message)
        End Try
    End Sub

End Class

Public Class ListViewAgentSorter
    Implements IComparer

    Public sortColumn As Integer = 0
    Public sortAscending As Boolean = True

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim fileX As ListViewAgentItem = CType(x, ListViewAgentItem)
        Dim fileY As ListViewAgentItem = CType(y, ListViewAgentItem)

        ' Column 0 is the item text. Every column compares as display strings, so dates and counts
        ' sort by their text.
        Dim cmp As Integer = fileX.SubItems(sortColumn).Text.CompareTo(fileY.SubItems(sortColumn).Text)
        If sortAscending Then
            Return cmp
        End If

        ' Negating the result reverses the order for descending sorts.
        Return -cmp
    End Function
End Class

Public Class ListViewCapturedFile
    Inherits ListViewItem

    Private theFile As Client.CapturedFile
    Private stepDescription As String = ""

    Public Sub New(ByVal f As Client.CapturedFile)
        theFile = f
        RefreshColumns()
    End Sub

    Public Sub New(ByVal f As Client.CapturedFile, ByVal sourceJob As Client.IJob, ByVal sourceStepNumber As Integer, ByVal stepName As String)
        theFile = f
        ' The step column is filled only for a positive step number with a source job; otherwise
        ' it stays empty. For example, step 2 named "Copy" gives "2 (Copy)", and an empty name
        ' gives just "2".
        If sourceStepNumber > 0 And Not sourceJob Is Nothing Then
            If stepName.Length > 0 Then
                stepDescription = CStr(sourceStepNumber) & " (" & stepName & ")"
            Else
                stepDescription = sourceStepNumber.ToString
            End If
        End If

        RefreshColumns()
    End Sub

    Public ReadOnly Property CapturedFile() As Client.ICapturedFile
        Get
            Return theFile
        End Get
    End Property

    Public Sub RefreshColumns()
        Dim sz As String = ""
        Dim d As String = ""
        Dim t As Date
        Dim sizeInBytes As Int64

        ' A DBNull file date leaves the date column empty.
        If Not IsDBNull(theFile.FileDate) Then
            t = theFile.FileDate
            t = t.ToLocalTime() 'Assume input times are UTC, display in local time
            d = t.ToString("d") + " " + t.ToString("t")
        End If

        sizeInBytes = theFile.FileSizeLow
        ' For example, 900 bytes shows "900 bytes". 1536 bytes is 1.5 KB, which Math.Round's
        ' default round-to-even rule turns into "2 KB". 2560 bytes (2.5 KB) also becomes "2 KB".
        If sizeInBytes < 1024 Then
            sz = CStr(sizeInBytes) & " bytes"
        Else
            sz = Format(Math.Round(sizeInBytes / 1024), "#,##0") & " KB"
        End If

        ' Rebuilds the columns in this order: step, original file name, size, local date and time,
        ' original path.
        SubItems.Clear()
        Text = stepDescription
        SubItems.Add(theFile.OriginalFileName)
        SubItems.Add(sz)
        SubItems.Add(d)
        SubItems.Add(theFile.OriginalPath)
    End Sub
End Class

Public Class ListViewGroupItem
    Inherits ListViewItem

    Public JobGroup As Client.JobGroup

    Public Sub New(ByVal j As Client.JobGroup)
        JobGroup = j
        RefreshColumns()
    End Sub

    Public Sub RefreshColumns()
        SubItems.Clear()
        ' Shows only the group's description and an icon chosen by GroupHelpers for that group.
        Text = JobGroup.GetDescription
        ImageIndex = GroupHelpers.GetImageIndexForGroup(JobGroup)

    End Sub
End Class
