' Holds a query task's settings in a nested PersistentSettings object and converts them to and
' from XML with XmlSerializer, so the host can store the task as a string and rebuild it later.
' The constructor reads that string, Serialize writes it, and ServerName exposes the one stored
' field.
Option Explicit On
Option Strict On

Imports RenroTia.adTempus
Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.Client
Imports System.IO
Imports System.Xml.Serialization

Namespace QueryRunner
  Public Class Instance
    Implements AddinSupport.CustomTaskInstance

    Friend Sub New(ByVal taskDefinition As String)
      ' An empty definition keeps the default settings, whose ServerName is an empty string.
      If (taskDefinition.Length = 0) Then Return
      Dim ser As New XmlSerializer(GetType(PersistentSettings))
      Dim read As New StringReader(taskDefinition)

      Me.settings = CType(ser.Deserialize(read), PersistentSettings)
    End Sub

    Public Function Serialize() As String Implements CustomTaskInstance.Serialize
      Dim ser As New XmlSerializer(GetType(PersistentSettings))
      Dim write As New MemoryStream
      ser.Serialize(write, settings)
      ' The stream is rewound after writing, otherwise ReadToEnd would start at the end and return
      ' nothing.
      write.Seek(0, SeekOrigin.Begin)
      Dim reader As New StreamReader(write)
      Return reader.ReadToEnd
    End Function

    Public Property ServerName() As String
      Get
        Return Me.settings.ServerName
      End Get
      Set(ByVal value As String)
        Me.settings.ServerName = value
      End Set
    End Property

    Public ReadOnly Property AddinID() As String Implements CustomTaskInstance.AddinID
      Get
        Return Broker.TaskTypeID
      End Get
    End Property

    Public ReadOnly Property Description() As String Implements CustomTaskInstance.Description
      Get
        Return "SQL Query"
      End Get
    End Property

    Public ReadOnly Property Interactive() As Boolean Implements CustomTaskInstance.Interactive
      Get
        Return False
      End Get
    End Property

    Public Sub ValidateData(ByVal messages As ADErrors) Implements CustomTaskInstance.ValidateData
    End Sub

    ''' <summary>
    ''' It is initialized at its declaration, so a new instance has settings even when the
    ''' constructor returns early.
    ''' </summary>
    Private settings As New PersistentSettings
    <Serializable()> _
    Public Class PersistentSettings
      Public ServerName As String = ""
    End Class
  End Class
End Namespace
