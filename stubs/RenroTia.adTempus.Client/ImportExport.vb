' Stand-in for the scheduler service's client library: export and import of scheduler objects. The export is
' <ObjectTransport schemaVersion="1"><AddOrUpdateObjects> holding one <object ClassName=".."><oid>..</oid>
' <content>..</content></object> per object: its content holds an element per property of the object's record
' (name, jobGroup, jobQueue, credentials and status as the template code reads them, the others under the
' record's own names) and its dependent objects as the store keeps them. An empty or nil property is left out.
' An import reads such a text back into unsaved objects; each keeps its OID, so one that the store already
' holds is replaced when it is saved. The job history and security of an object are not exported.

Public Class ImportExportFacility
    Private ReadOnly scheduler As Scheduler

    Friend Sub New(scheduler As Scheduler)
        Me.scheduler = scheduler
    End Sub

    ' Record attributes that the export names otherwise.
    Private Shared ReadOnly ContentNames As String(,) = {{"Name", "name"}, {"Group", "jobGroup"}, {"JobQueue", "jobQueue"}, {"Credentials", "credentials"}, {"Status", "status"}}

    Private Shared Function ContentName(name As String, toContent As Boolean) As String
        For i As Integer = 0 To ContentNames.GetUpperBound(0)
            If ContentNames(i, If(toContent, 0, 1)) = name Then Return ContentNames(i, If(toContent, 1, 0))
        Next
        Return name
    End Function

    Public Function ExportToXML(objs As ADTObjects, ByRef xml As String, options As Integer) As IADErrors
        Dim errors As New ADErrors
        Dim objects As New XElement("AddOrUpdateObjects")
        For Each obj As ADTObject In objs
            If obj.IsNew Then
                errors.Add(ADErrorSeverity.adSeverityWarning, obj.GetDescription() & " has not been saved and is not exported.")
            Else
                Dim content As New XElement("content",
                    obj.m_Element.Attributes().Where(Function(a) a.Name <> "Class" AndAlso a.Name <> "OID").Select(Function(a) New XElement(ContentName(a.Name.LocalName, True), a.Value)),
                    obj.m_Element.Elements())
                objects.Add(New XElement("object", New XAttribute("ClassName", obj.m_Element.@Class), New XElement("oid", obj.OID), content))
            End If
        Next
        xml = New XElement("ObjectTransport", New XAttribute("schemaVersion", "1"), objects).ToString()
        Return errors
    End Function

    Public Function ParseXML(xml As String) As ImportParameters
        Dim parameters As New ImportParameters
        For Each item As XElement In XElement.Parse(xml).Elements("AddOrUpdateObjects").Elements("object")
            Dim record As New XElement("Object", New XAttribute("Class", item.@ClassName), New XAttribute("OID", item.Element("oid").Value))
            For Each field As XElement In item.Element("content").Elements()
                If field.HasElements Then
                    record.Add(New XElement(field))
                ElseIf field.Value <> "" Then
                    record.SetAttributeValue(ContentName(field.Name.LocalName, False), field.Value)
                End If
            Next
            Dim obj As ADTObject = ADTObject.Wrap(scheduler, record, Nothing, True)
            obj.MarkDirty()
            Dim state As ObjectImportStateEnum = ObjectImportStateEnum.NEW_OBJECT
            If scheduler.Store.Find(obj.OID) IsNot Nothing Then
                state = ObjectImportStateEnum.ALREADY_EXISTS
            ElseIf obj.Validate(New ADErrors) <> ADErrorSeverity.adSeveritySuccess Then
                state = ObjectImportStateEnum.DUPLICATE_KEY
            End If
            parameters.Items.Add(New ImportedObject(obj, state))
        Next
        Return parameters
    End Function

    ''' <summary>The objects to import, saved when the parameters say so; errors tell what could not be saved.</summary>
    Public Function ImportData(prms As ImportParameters) As ImportResults
        Dim results As New ImportResults
        For Each item As ImportedObject In prms.Items
            If item.action <> ObjectImportActionEnum.ACTION_IMPORT Then Continue For
            results.objects.Items.Add(item)
            If Not prms.SaveObjects Then Continue For
            Try
                item.Object.Save()
            Catch ex As Exception
                results.Errors.Add(ADErrorSeverity.adSeverityError, item.Description & ": " & ex.Message)
            End Try
        Next
        Return results
    End Function
End Class

''' <summary>What an import holds, and how to save it (SaveObjects; options are ImportSaveOptions).</summary>
Public Class ImportParameters
    Friend ReadOnly Items As New List(Of ImportedObject)

    Public Property SaveObjects As Boolean = True
    Public Property options As Integer

    Public ReadOnly Property objectCount As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public ReadOnly Property ObjectParameters(index As Integer) As ObjectImportParameters
        Get
            Return Items(index)
        End Get
    End Property
End Class

''' <summary>One object of an import: whether it is new or already there, and whether to import it.</summary>
Public Class ObjectImportParameters
    Friend Sub New(obj As IADTObject, state As ObjectImportStateEnum)
        Me.Object = obj
        Me.State = state
    End Sub

    Public ReadOnly Property [Object] As IADTObject
    Public ReadOnly Property State As ObjectImportStateEnum
    Public Property action As ObjectImportActionEnum = ObjectImportActionEnum.ACTION_IMPORT

    Public ReadOnly Property Description As String
        Get
            Return [Object].ClassName & " " & [Object].GetDescription()
        End Get
    End Property
End Class

Public Class ImportedObject
    Inherits ObjectImportParameters

    Friend Sub New(obj As IADTObject, state As ObjectImportStateEnum)
        MyBase.New(obj, state)
    End Sub
End Class

Public Class ImportedObjects
    Implements IEnumerable

    Friend ReadOnly Items As New List(Of ImportedObject)

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(index As Object) As ImportedObject
        Get
            Return Items(CInt(index))
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class

Public Class ImportResults
    Public ReadOnly Property Errors As New ADErrors
    Public ReadOnly Property objects As New ImportedObjects

    ''' <summary>Drops the changes of the imported objects that were not saved.</summary>
    Public Sub RevertUnsaved(a0 As Object)
        For Each item As ImportedObject In objects
            If item.Object.IsNew OrElse item.Object.IsDirty Then item.Object.Revert()
        Next
    End Sub
End Class

''' <summary>The newer API's view of the store; the console only names it.</summary>
Public Class DataContext
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
