' Stand-in for the scheduler service's client library: the base of every scheduler object.
' An object's state is an element of the store's format (see SchedulerStore in the Server stand-in): its
' properties are attributes, its dependent objects (steps, tasks, triggers...) nest inside it and are saved
' with it. GetObject hands out a copy of the stored record; Save writes the copy back whole, Revert reloads it.
Imports System.Globalization

Public Interface IADTObject
    ReadOnly Property OID As String
    ReadOnly Property CID As ClassIDEnum
    ReadOnly Property ClassName As String
    ReadOnly Property ParentObject As IADTObject
    ReadOnly Property IsDirty As Boolean
    ReadOnly Property IsNew As Boolean
    Function CanPerform(action As SecurityActionsEnum) As Boolean
    Function GetDescription() As String
    Function Duplicate() As IADTObject
    Sub Save()
    Sub Delete()
    Sub Revert()
    Sub Refresh(flags As Integer)
    Function Freeze() As ILock
    Sub BeginEdit()
    Sub CommitEdit()
    Sub CancelEdit()
End Interface

''' <summary>What Freeze hands out. The stand-in's store takes its own lock for each write, so this one holds
''' nothing and never blocks; the callers only let go of it.</summary>
Public Interface ILock
End Interface

Friend NotInheritable Class StoreLock
    Implements ILock
End Class

''' <summary>An object that has security settings: every scheduler object here.</summary>
Public Interface IADTSecuredObject
    Inherits IADTObject
    Function GetPermissions() As List(Of ADTACE)
    Sub SetPermissions(entries As IEnumerable(Of ADTACE))
End Interface

''' <summary>An object that the store keeps as a record of its own (job, group, queue...).</summary>
Public Interface IADTIndependentObject
    Inherits IADTObject
End Interface

Public Class ADTObject
    Implements IADTSecuredObject, IProvideValidation

    Friend m_Scheduler As Scheduler
    Friend m_Element As XElement
    Friend m_Parent As ADTObject
    Private m_IsNew As Boolean
    Private m_IsDirty As Boolean
    ' The wrappers of the dependent objects handed out so far, by the owner's property name.
    Private ReadOnly children As New Dictionary(Of String, Object)

    Friend Shared Function Wrap(scheduler As Scheduler, element As XElement, parent As ADTObject, isNew As Boolean) As ADTObject
        Dim obj As ADTObject = CType(Activator.CreateInstance(ClassTable.TypeOfClass(element.@Class), True), ADTObject)
        obj.m_Scheduler = scheduler
        obj.m_Element = element
        obj.m_Parent = parent
        obj.m_IsNew = isNew
        Return obj
    End Function

    ''' <summary>Sets what a newly created object of the class starts with.</summary>
    Friend Overridable Sub InitializeNew()
    End Sub

    Public ReadOnly Property OID As String Implements IADTObject.OID
        Get
            Return m_Element.@OID
        End Get
    End Property

    Public ReadOnly Property CID As ClassIDEnum Implements IADTObject.CID
        Get
            Return ClassTable.ClassID(Me.GetType)
        End Get
    End Property

    Public ReadOnly Property ClassName As String Implements IADTObject.ClassName
        Get
            Return m_Element.@Class
        End Get
    End Property

    Public ReadOnly Property ParentObject As IADTObject Implements IADTObject.ParentObject
        Get
            Return m_Parent
        End Get
    End Property

    Public ReadOnly Property IsDirty As Boolean Implements IADTObject.IsDirty
        Get
            Return Root.m_IsDirty
        End Get
    End Property

    Public ReadOnly Property IsNew As Boolean Implements IADTObject.IsNew
        Get
            Return Root.m_IsNew
        End Get
    End Property

    ''' <summary>Sign-in is a plain stand-in: the local user may do everything.</summary>
    Public Function CanPerform(action As SecurityActionsEnum) As Boolean Implements IADTObject.CanPerform
        Return True
    End Function

    ''' <summary>The accounts that the object's security settings name, with the rights granted and denied them,
    ''' as its record keeps them; saved with the object. Sign-in is a plain stand-in, so CanPerform does not
    ''' consult them.</summary>
    Public Function GetPermissions() As List(Of ADTACE) Implements IADTSecuredObject.GetPermissions
        Return m_Element.Elements("Permissions").Elements("Ace").Select(Function(ace) New ADTACE With {
            .Entity = New SecEntity(ace.@Name, ace.@Domain), .GrantMask = CInt(ace.@Grant), .DenyMask = CInt(ace.@Deny)}).ToList()
    End Function

    Public Sub SetPermissions(entries As IEnumerable(Of ADTACE)) Implements IADTSecuredObject.SetPermissions
        m_Element.Element("Permissions")?.Remove()
        m_Element.Add(New XElement("Permissions", entries.Select(Function(ace) New XElement("Ace", New XAttribute("Name", ace.Entity.Name),
            New XAttribute("Domain", ace.Entity.Domain), New XAttribute("Grant", ace.GrantMask), New XAttribute("Deny", ace.DenyMask)))))
        MarkDirty()
    End Sub

    ''' <summary>The object's name; without one, its kind in words ("Program Execution Task").</summary>
    Public Overridable Function GetDescription() As String Implements IADTObject.GetDescription
        Return If(m_Element.@Name, KindInWords)
    End Function

    Friend ReadOnly Property KindInWords As String
        Get
            Return Text.RegularExpressions.Regex.Replace(ClassName, "(?<=[a-z])(?=[A-Z])|(?<=[A-Z])(?=[A-Z][a-z])", " ")
        End Get
    End Property

    ''' <summary>An enumeration value's name in words, without a je or jc prefix ("jcStartJob" gives "Start Job").</summary>
    Friend Shared Function Words(value As [Enum]) As String
        Return Text.RegularExpressions.Regex.Replace(value.ToString(), "^j[ec](?=[A-Z])|_|(?<=[a-z])(?=[A-Z])", " ").Trim()
    End Function

    ''' <summary>The description of the job with this OID, or the OID where this scheduler has no such job.</summary>
    Friend Function JobDescription(oid As String) As String
        Dim job As ADTObject = m_Scheduler.Load(oid)
        Return If(job Is Nothing, oid, job.GetDescription())
    End Function

    ''' <summary>An unsaved copy, with its dependent objects, under new OIDs.</summary>
    Public Function Duplicate() As IADTObject Implements IADTObject.Duplicate
        Dim copy As New XElement(m_Element)
        For Each record As XElement In copy.DescendantsAndSelf("Object")
            record.@OID = ClassTable.NewOID(ClassTable.TypeOfClass(record.@Class))
        Next
        Return Wrap(m_Scheduler, copy, Nothing, True)
    End Function

    ''' <summary>Saves the object; a dependent object is saved with the object that holds it.</summary>
    Public Sub Save() Implements IADTObject.Save
        If m_Parent IsNot Nothing Then
            Root.Save()
            Return
        End If
        Dim record As New XElement(m_Element)
        m_Scheduler.Store.Update(
            Sub(store)
                Dim stored As XElement = m_Scheduler.Store.Find(OID)
                If stored Is Nothing Then store.Add(record) Else stored.ReplaceWith(record)
            End Sub)
        m_IsNew = False
        m_IsDirty = False
    End Sub

    Public Sub Delete() Implements IADTObject.Delete
        If m_Parent IsNot Nothing Then
            m_Element.Remove()
            m_Parent.children.Clear()
            MarkDirty()
            Return
        End If
        m_Scheduler.Store.Update(
            Sub(store)
                Dim stored As XElement = m_Scheduler.Store.Find(OID)
                If stored IsNot Nothing Then stored.Remove()
            End Sub)
        m_IsNew = True
    End Sub

    ''' <summary>Drops unsaved changes: the object (with its dependent objects) is as last saved. A dependent object
    ''' goes back to its copy in the stored record of the object that holds it; one added since keeps what it has.</summary>
    Public Sub Revert() Implements IADTObject.Revert
        If m_Parent IsNot Nothing Then
            Dim saved As XElement = m_Scheduler.Store.Find(Root.OID)?.Descendants("Object").FirstOrDefault(Function(r) r.@OID = OID)
            If saved IsNot Nothing Then m_Element.ReplaceAll(saved.Attributes(), saved.Nodes())
            children.Clear()
            Return
        End If
        Dim stored As XElement = If(m_IsNew, Nothing, m_Scheduler.Store.Find(OID))
        If stored Is Nothing Then
            m_Element.ReplaceAll(m_Element.Attribute("Class"), m_Element.Attribute("OID"))
            InitializeNew()
        Else
            m_Element.ReplaceAll(stored.Attributes(), stored.Nodes())
        End If
        children.Clear()
        m_IsDirty = False
    End Sub

    ''' <summary>Reads the object again from the store, unless it has unsaved changes.</summary>
    Public Sub Refresh(flags As Integer) Implements IADTObject.Refresh
        If Not IsDirty AndAlso Not IsNew Then Revert()
    End Sub

    Public Function Freeze() As ILock Implements IADTObject.Freeze
        Return New StoreLock
    End Function

    ' An edit that can be cancelled: the state at BeginEdit comes back on CancelEdit.
    Private editCopy As XElement

    Public Sub BeginEdit() Implements IADTObject.BeginEdit
        editCopy = New XElement(m_Element)
    End Sub

    Public Sub CommitEdit() Implements IADTObject.CommitEdit
        editCopy = Nothing
    End Sub

    Public Sub CancelEdit() Implements IADTObject.CancelEdit
        If editCopy Is Nothing Then Return
        m_Element.ReplaceAll(editCopy.Attributes(), editCopy.Nodes())
        editCopy = Nothing
        children.Clear()
    End Sub

    ''' <summary>Sets fields (name, value, name, value...) of the object's stored record at once (an instance's
    ''' acknowledgement...), and of this copy.</summary>
    Friend Sub UpdateRecord(ParamArray fields As Object())
        m_Scheduler.Store.Update(
            Sub(root)
                Dim stored As XElement = m_Scheduler.Store.Find(OID)
                For i As Integer = 0 To fields.Length - 1 Step 2
                    stored?.SetAttributeValue(CStr(fields(i)), FormatValue(fields(i + 1)))
                    m_Element.SetAttributeValue(CStr(fields(i)), FormatValue(fields(i + 1)))
                Next
            End Sub)
    End Sub

    ''' <summary>Whether others name the object by OID rather than hold a copy of it (a script or a date schedule
    ''' may be either).</summary>
    Friend Overridable ReadOnly Property IsShared As Boolean
        Get
            Return TypeOf Me Is IADTIndependentObject
        End Get
    End Property

    ''' <summary>Checks the object: one that others share (a job, a shared schedule...) and that has a name needs one,
    ''' its own among the objects of its class in the same group; a trigger's or a step's name may be left out.
    ''' Returns the gravest severity found.</summary>
    Public Overridable Function Validate(errors As ADErrors) As ADErrorSeverity Implements IProvideValidation.Validate
        If Me.GetType().GetProperty("Name") Is Nothing OrElse Not IsShared Then Return ADErrorSeverity.adSeveritySuccess
        Dim name As String = If(m_Element.@Name, "")
        If name.Trim() = "" Then
            errors.Add(ADErrorSeverity.adSeverityError, "The " & ClassName & " needs a name.")
        ElseIf m_Parent Is Nothing AndAlso m_Scheduler.Store.Read().Elements("Object").Any(
                Function(r) r.@Class = ClassName AndAlso r.@OID <> OID AndAlso String.Equals(r.@Name, name, StringComparison.OrdinalIgnoreCase) AndAlso
                    r.@Group = m_Element.@Group AndAlso r.@ParentGroup = m_Element.@ParentGroup) Then
            errors.Add(ADErrorSeverity.adSeverityError, "Another " & ClassName & " is named """ & name & """.")
        Else
            Return ADErrorSeverity.adSeveritySuccess
        End If
        Return ADErrorSeverity.adSeverityError
    End Function

    ''' <summary>Whether a date criterion (days, an interval of days...) holds on the date, in the schedule's range.</summary>
    Friend Overridable Function IncludesDate(d As Date, schedule As DateSchedule) As Boolean
        Return True
    End Function

    Private ReadOnly Property Root As ADTObject
        Get
            Return If(m_Parent Is Nothing, Me, m_Parent.Root)
        End Get
    End Property

    Friend Sub MarkDirty()
        Root.m_IsDirty = True
    End Sub

    ' ---- storage of properties ----

    ''' <summary>The text form in which the store keeps a value.</summary>
    Friend Shared Function FormatValue(value As Object) As String
        If TypeOf value Is Date Then Return CDate(value).ToString("o", CultureInfo.InvariantCulture)
        If TypeOf value Is [Enum] Then Return Convert.ToInt64(value).ToString(CultureInfo.InvariantCulture)
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    Protected Function GetValue(Of T)(name As String, defaultValue As T) As T
        Dim text As String = m_Element.Attribute(name)?.Value
        If text Is Nothing Then Return defaultValue
        If GetType(T).IsEnum Then Return CType([Enum].ToObject(GetType(T), Long.Parse(text, CultureInfo.InvariantCulture)), T)
        If GetType(T) Is GetType(Date) Then Return CType(CObj(Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind)), T)
        Return CType(Convert.ChangeType(text, GetType(T), CultureInfo.InvariantCulture), T)
    End Function

    Protected Sub SetValue(name As String, value As Object)
        Dim text As String = FormatValue(value)
        If m_Element.Attribute(name)?.Value <> text Then
            m_Element.SetAttributeValue(name, text)
            MarkDirty()
        End If
    End Sub

    ''' <summary>A date the way the callers take it: a Date, or DBNull where there is none.</summary>
    Protected Function GetDate(name As String) As Object
        If m_Element.Attribute(name) Is Nothing Then Return DBNull.Value
        Return GetValue(name, Date.MinValue)
    End Function

    ''' <summary>An independent object that this one names by OID (a job's group...), or Nothing.</summary>
    Protected Function GetReference(name As String) As ADTObject
        Return m_Scheduler.Load(m_Element.Attribute(name)?.Value)
    End Function

    Protected Sub SetReference(name As String, obj As IADTObject)
        SetValue(name, If(obj Is Nothing, "", obj.OID))
    End Sub

    ''' <summary>The collection of dependent objects held under the property name.</summary>
    Protected Function GetChildren(Of T As {ADTObjects, New})(name As String) As T
        If Not children.ContainsKey(name) Then
            Dim list As New T
            list.Bind(Me, name)
            children(name) = list
        End If
        Return CType(children(name), T)
    End Function

    ''' <summary>The objects, saved on their own, that the collection under the property name refers to by OID.</summary>
    Protected Function GetReferences(Of T As {ADTObjects, New})(name As String) As T
        If Not children.ContainsKey(name) Then
            Dim list As New T
            list.Bind(Me, name, True)
            children(name) = list
        End If
        Return CType(children(name), T)
    End Function

    ''' <summary>An object that this one holds under the property name: a shared one by its OID, another nested in it.</summary>
    Protected Function GetLinked(name As String) As ADTObject
        If m_Element.Attribute(name) IsNot Nothing Then Return GetReference(name)
        Return GetChild(name)
    End Function

    Protected Sub SetLinked(name As String, obj As IADTObject)
        Dim linked As ADTObject = CType(obj, ADTObject)
        m_Element.Attribute(name)?.Remove()
        If linked IsNot Nothing AndAlso linked.IsShared Then
            SetChild(name, Nothing)
            SetReference(name, linked)
        Else
            SetChild(name, linked)
        End If
    End Sub

    ''' <summary>The single dependent object held under the property name (a step's task), or Nothing.</summary>
    Protected Function GetChild(name As String) As ADTObject
        If Not children.ContainsKey(name) Then
            Dim record As XElement = m_Element.Element(name)?.Element("Object")
            children(name) = If(record Is Nothing, Nothing, Wrap(m_Scheduler, record, Me, False))
        End If
        Return CType(children(name), ADTObject)
    End Function

    Protected Sub SetChild(name As String, obj As IADTObject)
        m_Element.Element(name)?.Remove()
        Dim child As ADTObject = CType(obj, ADTObject)
        If child IsNot Nothing Then
            If child.m_Element.Parent IsNot Nothing Then child.m_Element.Remove()
            m_Element.Add(New XElement(name, child.m_Element))
            child.m_Parent = Me
        End If
        children(name) = child
        MarkDirty()
    End Sub
End Class
