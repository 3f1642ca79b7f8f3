' Holds one task's stored settings and converts them to and from XML with XmlSerializer, so that
' settings written by Serialize can be read back through the constructor. The Executor reads them
' through Configuration, the UserInterface edits them, and ValidateData checks the URL before the
' task is saved. An empty definition string yields default settings: all strings empty and
' CaptureResponse False.
Option Strict On
Option Explicit On 

Imports System.IO
Imports System.Xml.Serialization
Imports System.Text.RegularExpressions
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.AddinSupport

Public Class Instance
    Implements RenroTia.adTempus.AddinSupport.CustomTaskInstance

    ''' <summary>
    ''' Starts with defaults, and is replaced only when the constructor gets non-empty XML.
    ''' </summary>
    Private settings As PersistentSettings = New PersistentSettings

    ''' <summary>
    ''' Public fields with initial values, so XmlSerializer can round-trip them, and missing
    ''' elements keep their defaults.
    ''' </summary>
    <Serializable()> _
    Public Class PersistentSettings
        Public URL As String = ""
        Public CaptureResponse As Boolean = False
        Public SaveResponseToFilename As String = ""
        Public CredentialOID As String = ""
    End Class

    ''' <summary>
    ''' Must match the broker's AddinID so that stored instances are routed back to that broker.
    ''' </summary>
    Public ReadOnly Property AddinID As String Implements AddinInstance.AddinID
        Get
            ' Return ID of add-in broker class
            Return Broker.ID
        End Get
    End Property

    Public ReadOnly Property Description As String Implements AddinInstance.Description
        Get
            ' Create human-readable description of this task
            Return "Request Web page """ & settings.URL & """"
        End Get
    End Property

    ''' <summary>
    ''' An empty string marks a new task and keeps the defaults. Any other value must be XML
    ''' produced by Serialize, or Deserialize throws.
    ''' </summary>
    Friend Sub New(ByVal taskDefinition As String)
        If taskDefinition.Length = 0 Then Return

        Dim serializer As XmlSerializer = New XmlSerializer(GetType(PersistentSettings))
        Dim reader As StringReader = New StringReader(taskDefinition)
        settings = DirectCast(serializer.Deserialize(reader), PersistentSettings)
    End Sub

    ''' <summary>
    ''' Produces the definition string that the broker later passes back to CreateInstance.
    ''' </summary>
    Public Function Serialize() As String Implements AddinInstance.Serialize
        Dim serializer As XmlSerializer = New XmlSerializer(GetType(PersistentSettings))
        Dim memStream As MemoryStream = New MemoryStream
        serializer.Serialize(memStream, settings)
        ' Serialize leaves the stream positioned at its end, so without this rewind ReadToEnd
        ' would return an empty string.
        memStream.Seek(0, SeekOrigin.Begin)
        Dim reader As StreamReader = New StreamReader(memStream)
        Return reader.ReadToEnd()
    End Function

    Public ReadOnly Property Configuration() As PersistentSettings
        Get
            Return settings
        End Get
    End Property

    ''' <summary>
    ''' Always False: the task runs without user interaction.
    ''' </summary>
    Public ReadOnly Property Interactive As Boolean Implements AddinInstance.Interactive
        Get
            Return False
        End Get
    End Property

    Public Sub ValidateData(ByVal messages As ADErrors) Implements AddinInstance.ValidateData
        Dim e As ADError

        ' Make sure a target URL is specified
        If settings.URL.Length = 0 Then
            ' No..
            e = New ADErrorClass
            e.Severity() = ADErrorSeverity.Error_Level
            e.Description = "A target URL must be specified"
            ' Returns after the first error, so an empty URL gets no format check.
            messages.Add(e)
            Return
        End If

        Dim lcURL As String = settings.URL
        ' A URL beginning with % or { is left unchecked, since the Executor expands variable
        ' tokens in the URL only at run time.
        If lcURL.StartsWith("%") Then Return
        If lcURL.StartsWith("{") Then Return

        ' Validate the URL
        Dim oMatch As Match = Regex.Match(lcURL, "(?:http(?:s{0,1})://).+", RegexOptions.IgnoreCase)
        ' Prepends the scheme the same way the Executor does, so the check here matches what will
        ' actually be sent.
        If oMatch.Success = False Then
            ' Force a valid protocol
            lcURL = "http://" & lcURL
        End If

        Try
            Dim newUri As Uri = New Uri(lcURL)
        Catch ex As Exception
            e = New ADErrorClass
            e.Severity() = ADErrorSeverity.Error_Level
            e.Description = "Invalid URL specified: " & ex.Message
            messages.Add(e)
        End Try
    End Sub
End Class
