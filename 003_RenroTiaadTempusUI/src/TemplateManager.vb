Imports System.Xml

''' <summary>
''' The object templates found in the template folders (.xml files of the TemplateContainer form
''' that JobTemplate.CreateTemplateFromExport writes), by template ID, and the objects made from
''' them on a server.
''' </summary>
Public Class TemplateManager
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    Private m_Templates As New Dictionary(Of String, JobTemplate)

    Public ReadOnly Property Templates() As Dictionary(Of String, JobTemplate)
        Get
            Return m_Templates
        End Get
    End Property

    ''' <summary>
    ''' Adds or replaces the templates of every file in the folder. A file that is not a template
    ''' container is skipped.
    ''' </summary>
    Public Sub ScanFolder(ByVal folder As String)
        If Not System.IO.Directory.Exists(folder) Then Exit Sub
        For Each fileName As String In System.IO.Directory.GetFiles(folder, "*.xml")
            Try
                Dim dom As New XmlDocument
                dom.XmlResolver = Nothing
                dom.Load(fileName)
                For Each element As XmlElement In dom.DocumentElement.SelectNodes("/TemplateContainer/Template")
                    Dim template As New JobTemplate(element)
                    m_Templates(template.ID) = template
                Next
            Catch ex As Exception
                log.Error("Failed to load template file " & fileName, ex)
            End Try
        Next
    End Sub

    Public Function HasTemplatesForType(ByVal templateType As String) As Boolean
        For Each template As JobTemplate In m_Templates.Values
            If String.Compare(template.TemplateType, templateType, True) = 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Makes the template's objects on the context's server, with new OIDs and the variables'
    ''' values filled in, and returns its primary object unsaved.
    ''' </summary>
    Public Function CreateInstance(ByVal template As JobTemplate, ByVal context As UIShared.ClientContext) As IADTObject
        Dim transform As JobTemplateTransform = template.TransformTemplate()
        If transform.TransportXML Is Nothing Then Throw New Exception("Invalid template: the template holds no objects.")
        Dim facility As ImportExportFacility = context.Scheduler.GetImportExportFacility
        Dim parameters As ImportParameters = facility.ParseXML(transform.TransportXML)
        parameters.SaveObjects = False
        Dim results As ImportResults = facility.ImportData(parameters)
        If results.Errors IsNot Nothing AndAlso results.Errors.Count > 0 Then
            Throw New Exception("Invalid template: " & results.Errors(0).Description)
        End If
        For i As Integer = 0 To results.objects.Count - 1
            If String.Compare(results.objects(i).Object.OID, transform.PrimaryObjectOID, True) = 0 Then Return results.objects(i).Object
        Next
        Throw New Exception("Invalid template: the template's primary object was not created.")
    End Function
End Class
