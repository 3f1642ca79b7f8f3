' Turns adTempus export XML into reusable job templates and turns templates back into importable
' transport XML. JobTemplate holds template metadata, a bindable list of JobTemplateVariable
' placeholders, and the template's objects element. CreateTemplateFromExport strips shared objects
' from an export, blanks or re-points references to them, and wraps what remains with the metadata
' and variables. TransformTemplate reverses this: it gives every object a fresh OID, substitutes
' each variable's Value for its placeholder text, and returns the result in a
' JobTemplateTransform.
Option Compare Text
Option Explicit On
Option Strict On

Imports log4net
Imports System.Reflection
Imports System.Xml
Imports System.Collections.Generic
Imports RenroTia.adTempus.Client
Imports System.Text
Imports System.ComponentModel

#Region "Template-related classes and functions"

Public Class JobTemplate
    Private ReadOnly log As ILog = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType)
    ''' <summary>
    ''' The list allows editing, adding and removing only after Init has run, so variables can be
    ''' edited through data binding.
    ''' </summary>
    Private m_Variables As New BindingList(Of JobTemplateVariable)
    Public ReadOnly Property Variables() As BindingList(Of JobTemplateVariable)
        Get
            Return m_Variables
        End Get
    End Property

    Public TemplateVersion As String = ""
    Public TemplateType As String = ""
    Public ID As String = ""
    Public Name As String = ""
    Public Creator As String = ""
    Public Description As String = ""
    Public Documentation As String = ""
    Public Category As String = ""
    Public InformationURL As String = ""

    ''' <summary>
    ''' Set only by Load, so a template built with the parameterless constructor has no objects and
    ''' TransformTemplate returns an empty result for it.
    ''' </summary>
    Private objectsElement As XmlElement

    Private Sub Load(ByVal root As XmlElement)
        TemplateVersion = XMLUtilities.GetXMLAttribute(root, "version")
        TemplateType = XMLUtilities.GetXMLAttribute(root, "type")
        ID = XMLUtilities.GetXMLAttribute(root, "id")
        Name = XMLUtilities.GetXMLAttribute(root, "name")
        Creator = XMLUtilities.GetXMLValue(root, "creator", "")
        Description = XMLUtilities.GetXMLValue(root, "description", "")
        Documentation = XMLUtilities.GetXMLValue(root, "documentation", "")
        ' Category defaults to "General", so a loaded template writes a category element back out
        ' even if its source had none.
        Category = XMLUtilities.GetXMLValue(root, "category", "General")
        InformationURL = XMLUtilities.GetXMLValue(root, "informationURL", "")

        Dim varNodes As XmlNodeList = root.SelectNodes("variables/variable")
        Dim element As XmlElement
        Dim tempVariable As JobTemplateVariable
        ' Variables keep document order, which is the order TransformTemplate applies their
        ' replacements in.
        For Each element In varNodes
            tempVariable = New JobTemplateVariable(element)
            Variables.Add(tempVariable)
        Next

        objectsElement = CType(root.SelectSingleNode("objects"), XmlElement)
    End Sub

    Private Sub Init()
        m_Variables.AllowEdit = True
        m_Variables.AllowNew = True
        m_Variables.AllowRemove = True
    End Sub

    Public Sub New()
        ' A new template gets a braced, upper-case GUID as its ID and the fixed type and version
        ' that CreateTemplateFromExport writes as attributes.
        ID = System.Guid.NewGuid.ToString("B").ToUpper
        TemplateType = "job"
        TemplateVersion = "1.0"
        Init()
    End Sub

    Public Sub New(ByVal source As XmlElement)
        ' Init runs before Load so the list is already editable when the loaded variables are
        ' added.
        Init()
        Load(source)
    End Sub

    Public Function TransformTemplate() As JobTemplateTransform
        Dim transform As New JobTemplateTransform()
        Dim linkTable As New Dictionary(Of String, String)
        ' With no objects element, both fields of the returned transform are left unset (Nothing).
        If objectsElement Is Nothing Then
            log.Error("No objects element found in template.")
            Return transform
        End If
        Dim primaryObjectOID As String = XMLUtilities.GetXMLAttribute(objectsElement, "primaryObject")
        ' Works on a deep copy so the template's own objects element stays unchanged and the
        ' method can run again, giving new OIDs each time.
        Dim workElement As XmlElement = CType(objectsElement.CloneNode(True), XmlElement)
        Dim nameElement As XmlElement = CType(workElement.SelectSingleNode("object[oid='" & primaryObjectOID & "']/content/name"), XmlElement)
        If nameElement IsNot Nothing Then
            ' Tags the primary object's name with this template's ID, for example "{Template
            ' {ID}}Nightly" for a job named "Nightly".
            nameElement.InnerText = "{Template " & ID & "}" & nameElement.InnerText
        End If

        Dim strOid As String
        Dim strNewOid As String
        Dim objectTransportXml As New StringBuilder(workElement.InnerXml)
        ' OIDs are read from the original element; its deep copy has the same OIDs.
        Dim oidNodes As XmlNodeList = objectsElement.SelectNodes("object/oid")
        Dim element As XmlElement
        For Each element In oidNodes
            strOid = element.InnerText
            ' For an OID shaped like the jobGroup value set in CreateTemplateFromExport,
            ' "{X}:{Y}", the first 39 characters keep "{X}:" and only the trailing GUID is
            ' replaced. A duplicate OID makes linkTable.Add throw.
            strNewOid = strOid.Substring(0, 39) & System.Guid.NewGuid().ToString("B").ToUpper
            linkTable.Add(strOid, strNewOid)
            ' Plain text replacement over the whole XML also rewrites every other object's
            ' reference to this OID, so links between the copied objects still hold.
            objectTransportXml.Replace(strOid, strNewOid)
        Next
        ' If the primaryObject attribute names no listed OID, the caller gets an empty
        ' PrimaryObjectOID.
        If linkTable.ContainsKey(primaryObjectOID) Then
            transform.PrimaryObjectOID = linkTable(primaryObjectOID)
        Else
            transform.PrimaryObjectOID = ""
        End If

        Dim tempVariable As JobTemplateVariable
        ' Runs after the OID rewrite, so a value containing an old OID is not rewritten.
        ' Variables with an empty TextToReplace are skipped. An empty Value deletes the
        ' placeholder text.
        For Each tempVariable In Variables
            If Not String.IsNullOrEmpty(tempVariable.TextToReplace) Then
                objectTransportXml.Replace(tempVariable.TextToReplace, tempVariable.Value)
            End If
        Next

        Dim schemaVersion As String = XMLUtilities.GetXMLAttribute(objectsElement, "schemaVersion")

        ' Wraps the rewritten objects in an ObjectTransport/AddOrUpdateObjects envelope carrying
        ' the template's schemaVersion.
        transform.TransportXML = "<ObjectTransport xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:noNamespaceSchemaLocation=""http://www.schemas-vendor.example/schemas/adtempus/301/persistentobject.xsd"" schemaVersion=""" & schemaVersion & """ ><AddOrUpdateObjects>" & objectTransportXml.ToString & "</AddOrUpdateObjects></ObjectTransport>"
        Return transform
    End Function

    Public Function CreateTemplateFromExport(ByVal source As String, ByVal primaryObjectOID As String) As String
        Dim dom As New XmlDocument()
        Dim src As New XmlDocument()
        ' With no resolver, the export is parsed without fetching external DTDs or entities.
        src.XmlResolver = Nothing
        Dim strSchemaVersion As String = ""
        log.Debug("Creating template")
        dom.LoadXml("<TemplateContainer xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:noNamespaceSchemaLocation=""http://www.schemas-vendor.example/schemas/adtempus/301/JobTemplate.xsd""></TemplateContainer>")
        Try
            src.LoadXml(source)
        Catch ex As Exception
            log.Error("Failed to load source", ex)
            ' The parse error survives only in the log and the new message; it is not attached as
            ' an inner exception.
            Throw New Exception("Invalid export data: " & ex.Message)
        End Try
        strSchemaVersion = XMLUtilities.GetXMLAttribute(src.DocumentElement, "schemaVersion")
        Dim srcObjects As XmlElement = CType(src.DocumentElement.SelectSingleNode("AddOrUpdateObjects"), XmlElement)
        If srcObjects Is Nothing Then
            Throw New Exception("Nothing to export.")
        End If

        ' First, un-export appropriate objects

        Dim strClass As String
        ' Objects of these four classes are removed from the export. Matches are collected first
        ' and removed in the second loop, so nodes are not removed while the node list is being
        ' enumerated.
        Dim objectNodes As XmlNodeList = srcObjects.SelectNodes("object")
        Dim element As XmlElement
        Dim removeList As New List(Of XmlElement)
        For Each element In objectNodes
            strClass = XMLUtilities.GetXMLAttribute(element, "ClassName")
            Select Case strClass
                Case "CredentialProfile", "JobQueue", "JobGroup", "JobStatus"
                    removeList.Add(element)
                    Continue For
            End Select
        Next
        For Each element In removeList
            element.ParentNode.RemoveChild(element)
        Next

        ' Then clear appropriate references

        NullifyReferences(srcObjects, "object/content/credentials")
        ' Credentials are cleared on every object, but status only on Job objects.
        NullifyReferences(srcObjects, "object[@ClassName='Job']/content/status")

        ' Group and queue references are re-pointed to fixed OIDs instead of being nilled, so
        ' imported jobs keep a non-empty group and queue.
        SetElementText(srcObjects, "object/content/jobGroup", "{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}")
        SetElementText(srcObjects, "object/content/jobQueue", "{87B298FE-71CE-4540-805C-A1F56582BBDD}:{8BBDEEAF-7398-459B-B3FC-5957E08B7FFC}")

        ' Then create template element

        Dim newElement As XmlElement
        ' Create template element
        newElement = dom.CreateElement("Template")
        dom.DocumentElement.AppendChild(newElement)

        ' These attribute names match what Load reads, so a created template can be loaded back.
        XMLUtilities.PutXMLAttribute(newElement, "id", Me.ID)
        XMLUtilities.PutXMLAttribute(newElement, "name", Me.Name)
        XMLUtilities.PutXMLAttribute(newElement, "type", Me.TemplateType)
        XMLUtilities.PutXMLAttribute(newElement, "version", Me.TemplateVersion)

        ' Populate templates
        If Creator.Length > 0 Then
            ' Empty metadata fields are omitted; Load reads a missing element back as "" (or
            ' "General" for category).
            XMLUtilities.AppendTextElement(newElement, "creator", Creator)
        End If
        If InformationURL.Length > 0 Then
            XMLUtilities.AppendTextElement(newElement, "informationURL", InformationURL)
        End If
        If Description.Length > 0 Then
            XMLUtilities.AppendTextElement(newElement, "description", Description)
        End If
        If Documentation.Length > 0 Then
            XMLUtilities.AppendTextElement(newElement, "documentation", Documentation)
        End If
        If Category.Length > 0 Then
            XMLUtilities.AppendTextElement(newElement, "category", Category)
        End If
        If Variables.Count > 0 Then
            Dim varElement As XmlElement = dom.CreateElement("variables")
            newElement.AppendChild(varElement)
            Dim tempVariable As JobTemplateVariable
            Dim varInstanceElement As XmlElement
            For Each tempVariable In Variables
                varInstanceElement = dom.CreateElement("variable")
                varElement.AppendChild(varInstanceElement)
                ' Only the placeholder definition is written; Value is never saved and must be
                ' filled in before each TransformTemplate call.
                tempVariable.Write(varInstanceElement)
            Next
        End If

        Dim variablesElement As XmlElement = dom.CreateElement("objects")
        newElement.AppendChild(variablesElement)
        XMLUtilities.PutXMLAttribute(variablesElement, "schemaVersion", strSchemaVersion)
        XMLUtilities.PutXMLAttribute(variablesElement, "primaryObject", primaryObjectOID)
        ' Copies the objects left after removals and reference edits; primaryObject is written as
        ' passed, unchecked against these OIDs.
        variablesElement.InnerXml = srcObjects.InnerXml
        Return dom.OuterXml
    End Function

    ''' <summary>
    ''' Overwrites the text of every match; no match leaves the XML unchanged.
    ''' </summary>
    Private Sub SetElementText(ByVal parent As XmlElement, ByVal xpath As String, ByVal newValue As String)
        Dim element As XmlElement
        For Each element In parent.SelectNodes(xpath)
            element.InnerText = newValue
        Next
    End Sub

    Private Sub NullifyReferences(ByVal parent As XmlElement, ByVal xpath As String)
        Dim element As XmlElement
        For Each element In parent.SelectNodes(xpath)
            NullifyReference(element)
        Next
    End Sub

    ''' <summary>
    ''' Clears the text and marks the element xsi:nil="true", reusing an existing nil attribute so a
    ''' second call does not add another one.
    ''' </summary>
    Private Sub NullifyReference(ByVal element As XmlElement)
        element.InnerText = ""
        Dim attr As XmlAttribute = element.Attributes("nil", "http://www.w3.org/2001/XMLSchema-instance")
        If attr Is Nothing Then
            attr = element.OwnerDocument.CreateAttribute("nil", "http://www.w3.org/2001/XMLSchema-instance")
            element.Attributes.Append(attr)
        End If
        attr.Value = "true"
    End Sub

End Class

''' <summary>
''' One placeholder in a template: TextToReplace is the literal text searched for in the object XML,
''' and Value is what replaces it.
''' </summary>
Public Class JobTemplateVariable
    Private root As XmlElement
    Private m_Value As String = ""
    Private m_TextToReplace As String = ""
    Private m_Prompt As String = ""
    Private m_Description As String = ""

    Public Property Value() As String
        Get
            Return m_Value
        End Get
        Set(ByVal value As String)
            m_Value = value
        End Set
    End Property

    Public Property TextToReplace() As String
        Get
            Return m_TextToReplace
        End Get
        Set(ByVal value As String)
            m_TextToReplace = value
        End Set
    End Property

    Public Property Prompt() As String
        Get
            Return m_Prompt
        End Get
        Set(ByVal value As String)
            m_Prompt = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal value As String)
            m_Description = value
        End Set
    End Property

    Public Sub New()
        ' left intentionally blank
    End Sub
    Public Sub New(ByVal source As XmlElement)
        Load(source)
    End Sub

    ''' <summary>
    ''' Value is not read from XML, so a loaded variable starts with an empty Value, which would
    ''' delete its placeholder text if transformed unchanged.
    ''' </summary>
    Private Sub Load(ByVal root As XmlElement)
        m_Prompt = XMLUtilities.GetXMLValue(root, "prompt", "")
        m_TextToReplace = XMLUtilities.GetXMLValue(root, "textToReplace", "")
        m_Description = XMLUtilities.GetXMLValue(root, "description", "")
    End Sub

    Public Sub Write(ByVal element As XmlElement)
        ' Each field is written only when non-empty, matching Load's empty defaults.
        If TextToReplace.Length > 0 Then
            XMLUtilities.AppendTextElement(element, "textToReplace", TextToReplace)
        End If
        If Prompt.Length > 0 Then
            XMLUtilities.AppendTextElement(element, "prompt", Prompt)
        End If
        If Description.Length > 0 Then
            XMLUtilities.AppendTextElement(element, "description", Description)
        End If
    End Sub

End Class

''' <summary>
''' Result of TransformTemplate: the renamed primary object's OID and the complete transport XML
''' ready for import.
''' </summary>
Public Class JobTemplateTransform
    Public PrimaryObjectOID As String
    Public TransportXML As String
End Class

#End Region
