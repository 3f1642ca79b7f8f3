' Keeps the console's settings in a layered configuration store whose user layer is read from
' console.config under the user's application-data folder and written back by SaveFile. The
' constructor publishes the instance in TheInstance, and SettingsContainer subclasses register
' themselves with it on construction, so the manager must exist before any container is created.
' Typed option getters and setters delegate to the store. Form bounds and ListView column widths
' are kept as XML nodes under a named option, and hidden message IDs as one comma-separated
' option. Session options live only in memory.
Imports RenroTia.ConfigurationManager
Imports System.Reflection
Imports log4net
Imports System.IO
Imports System.Xml
Imports System.Text

Namespace Global.RenroTia.adTempus.UI

Public Class SettingsManager
    Implements UIShared.ISettingsManager

    Private ReadOnly log As ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    Private config As ConfigurationManager.ConfigurationManager
    Private userConfigFileName As String

    Private containers As New UIShared.SettingsContainerList
    Private sessionOptions As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Set by the constructor only after setup succeeds; SettingsContainer reads it to register
    ''' itself.
    ''' </summary>
    Friend Shared TheInstance As SettingsManager = Nothing

    ''' <summary>
    ''' A missing or unreadable user file is replaced by an empty layer, and hidden messages are
    ''' loaded only from a file that loaded. If creating the store itself throws, the error is
    ''' logged, TheInstance is not set and config may stay Nothing.
    ''' </summary>
    Public Sub New()
        Try
            config = New ConfigurationManager.ConfigurationManager("ADTConsoleSettings")
            userConfigFileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "RenroTia\adTempus\console.config")
            If File.Exists(userConfigFileName) Then
                log.Debug("Loading user settings from " & userConfigFileName)
                Try
                    config.AddSettingLayer(userConfigFileName)
                    LoadHiddenMessages()
                Catch ex As Exception
                    log.Error("Failed to load user settings", ex)
                    Me.config.AddEmptySettingLayer("ADTConsoleSettings")
                End Try
            Else
                log.Debug("No user settings file found at " & userConfigFileName)
                Me.config.AddEmptySettingLayer("ADTConsoleSettings")
            End If
            TheInstance = Me
        Catch ex As Exception
            log.Error("Failed to initialize", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Registers a container once; adding the same instance again has no effect.
    ''' </summary>
    Public Sub AddContainer(container As SettingsContainer) Implements UIShared.ISettingsManager.AddSettingsContainer
        If Not Me.containers.Contains(container) Then
            Me.containers.Add(container)
        End If
    End Sub

    Public Sub RemoveContainer(container As SettingsContainer)
        If Me.containers.Contains(container) Then
            Me.containers.Remove(container)
        End If
    End Sub

    ''' <summary>
    ''' The registered container of that name, or Nothing: a container is a MustInherit class, so there is none to create.
    ''' </summary>
    Public Function GetSettingsContainer(containerName As String, Optional create As Boolean = True) As SettingsContainer Implements UIShared.ISettingsManager.GetSettingsContainer
        Dim found As SettingsContainer = Nothing
        containers.TryGetSettings(containerName, found)
        Return found
    End Function

    ''' <summary>
    ''' Session options are held in memory only and are never written to the settings file; a
    ''' missing name yields Nothing.
    ''' </summary>
    Public Function GetSessionOption(optionName As String) As Object Implements UIShared.ISettingsManager.GetSessionOption
        Dim value As Object = Nothing
        sessionOptions.TryGetValue(optionName, value)
        Return value
    End Function

    Public Sub SetSessionOption(optionName As String, optionValue As Object) Implements UIShared.ISettingsManager.SetSessionOption
        sessionOptions(optionName) = optionValue
    End Sub

    ''' <summary>
    ''' Saves every registered container independently, so one container's failure does not stop the
    ''' rest.
    ''' </summary>
    Private Sub SaveContainers()
        For Each container As SettingsContainer In Me.containers
            Try
                container.Save()
            Catch ex As Exception
                ' ignore if any fail
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Creates the folder on first save; failures are logged, not thrown.
    ''' </summary>
    Public Sub SaveFile()
        Try
            log.Debug("Saving user settings to " & Me.userConfigFileName)
            Dim userConfigDir = Path.GetDirectoryName(Me.userConfigFileName)
            If Not Directory.Exists(userConfigDir) Then
                log.Debug("Creating path")
                Directory.CreateDirectory(userConfigDir)
            End If
            Me.config.SaveUserSettings(Me.userConfigFileName)
        Catch ex As Exception
            log.Error("Failed to save user settings to " & Me.userConfigFileName, ex)
        End Try
    End Sub

#Region "Option Setting"

    Public Function GetBooleanOption(OptionName As String, DefaultValue As Boolean) As Boolean Implements UIShared.ISettingsManager.GetBooleanOption
        Return config.GetBooleanOption(OptionName, DefaultValue)
    End Function

    Public Function GetDoubleOption(OptionName As String, DefaultValue As Double) As Double Implements UIShared.ISettingsManager.GetDoubleOption
        Return config.GetDoubleOption(OptionName, DefaultValue)
    End Function

    Public Function GetLongOption(OptionName As String, DefaultValue As Long) As Long Implements UIShared.ISettingsManager.GetLongOption
        Return config.GetLongOption(OptionName, DefaultValue)
    End Function

    ''' <summary>
    ''' The value is read as Long and narrowed, so a stored value outside the Integer range, such as
    ''' 3000000000, makes CInt throw OverflowException.
    ''' </summary>
    Public Function GetIntegerOption(OptionName As String, DefaultValue As Integer) As Integer Implements UIShared.ISettingsManager.GetIntegerOption
        Return CInt(config.GetLongOption(OptionName, DefaultValue))
    End Function

    Public Function GetMultiStringOption(OptionName As String) As System.Collections.Generic.List(Of String) Implements UIShared.ISettingsManager.GetMultiStringOption
        Return config.GetMultiStringOption(OptionName)
    End Function

    Public Function GetNode(OptionName As String, forUpdate As Boolean, createIfMissing As Boolean) As System.Xml.XmlElement Implements UIShared.ISettingsManager.GetNode
        Return config.GetNode(OptionName, forUpdate, createIfMissing)
    End Function

    Public Function GetOption(OptionName As String) As String Implements UIShared.ISettingsManager.GetOption
        Return config.GetOption(OptionName)
    End Function

    Public Function GetStringOption(OptionName As String, DefaultValue As String) As String Implements UIShared.ISettingsManager.GetStringOption
        Return config.GetStringOption(OptionName, DefaultValue)
    End Function

    Public Function OptionSpecified(OptionName As String) As Boolean Implements UIShared.ISettingsManager.OptionSpecified
        Return config.OptionSpecified(OptionName)
    End Function

    Public Sub SetOption(OptionName As String, newValue As Boolean) Implements UIShared.ISettingsManager.SetOption
        config.SetOption(OptionName, newValue)
    End Sub

    Public Sub SetOption(OptionName As String, newValue As Double) Implements UIShared.ISettingsManager.SetOption
        config.SetOption(OptionName, newValue)
    End Sub

    Public Sub SetOption(OptionName As String, newValue As Long) Implements UIShared.ISettingsManager.SetOption
        config.SetOption(OptionName, newValue)
    End Sub

    Public Sub SetOption(OptionName As String, newValue As String) Implements UIShared.ISettingsManager.SetOption
        config.SetOption(OptionName, newValue)
    End Sub
#End Region

#Region "Date/Time Option"
    ''' <summary>
    ''' Returns Nothing for a missing, empty or unparseable value; parsing failures are swallowed.
    ''' </summary>
    Public Function GetDateTimeOption(OptionName As String) As DateTime? Implements UIShared.ISettingsManager.GetDateTimeOption
        Dim result As DateTime? = Nothing
        Dim value = Me.GetOption(OptionName)
        If value Is Nothing OrElse value.Length = 0 Then Return result

        Try
            result = DateTime.Parse(value)
        Catch ex As Exception
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Nothing is stored as an empty string, which GetDateTimeOption reads back as Nothing. The
    ''' fixed format drops fractions of a second, so a time of 10:15:30.750 comes back as 10:15:30.
    ''' </summary>
    Public Sub SetOption(OptionName As String, newValue As DateTime?) Implements UIShared.ISettingsManager.SetOption
        If Not newValue.HasValue Then
            SetOption(OptionName, "")
        Else
            Me.SetOption(OptionName, newValue.Value.ToString("yyyy-MM-dd HH:mm:ss"))
        End If
    End Sub
#End Region


#Region "LoadSettings / SaveSettings"

    ''' <summary>
    ''' Uses an existing node only, so with nothing saved under that name the control keeps its
    ''' current layout. Only Form and ListView are handled; other control types are ignored.
    ''' </summary>
    Public Sub LoadSettings(OptionName As String, obj As System.Windows.Forms.Control)
        Dim container As XmlElement
        container = config.GetNode(OptionName, False, False)
        If container Is Nothing Then Exit Sub
        If TypeOf obj Is Form Then
            LoadSettings(container, CType(obj, Form))
        ElseIf TypeOf obj Is ListView Then
            LoadSettings(container, CType(obj, ListView))
        End If
    End Sub

    ''' <summary>
    ''' The node is fetched with creation enabled, but only a Form or ListView writes anything into
    ''' it.
    ''' </summary>
    Public Sub SaveSettings(OptionName As String, obj As System.Windows.Forms.Control) Implements UIShared.ISettingsManager.SaveSettings
        Dim container As XmlElement
        container = config.GetNode(OptionName, True, True)
        If TypeOf obj Is Form Then
            SaveSettings(container, CType(obj, Form))
        ElseIf TypeOf obj Is ListView Then
            SaveSettings(container, CType(obj, ListView))
        End If
    End Sub

#Region "Window Helpers"

    ' Window location & size
    Private Sub SaveSettings(container As XmlElement, obj As Form)
        XMLUtilities.SetTextElement(container, "X", obj.Location.X.ToString)
        XMLUtilities.SetTextElement(container, "Y", obj.Location.Y.ToString)
        XMLUtilities.SetTextElement(container, "Width", obj.Size.Width.ToString)
        XMLUtilities.SetTextElement(container, "Height", obj.Size.Height.ToString)
    End Sub

    Private Sub LoadSettings(container As XmlElement, obj As Form)
        ' Each missing element falls back to the form's current value, and the four values are
        ' applied in one SetBounds call.
        Dim X As Integer = XMLUtilities.GetValue(container, "X", obj.Location.X)
        Dim Y As Integer = XMLUtilities.GetValue(container, "Y", obj.Location.Y)
        Dim Width As Integer = XMLUtilities.GetValue(container, "Width", obj.Size.Width)
        Dim Height As Integer = XMLUtilities.GetValue(container, "Height", obj.Size.Height)
        obj.SetBounds(X, Y, Width, Height)
    End Sub


    ' ListView column widths
    Private Sub SaveSettings(container As XmlElement, obj As ListView)
        ' Widths are joined in column order; for example, three columns of 100, 250 and 80 become
        ' "100,250,80". Columns are identified only by position.
        Dim s As String = ""
        For Each column As ColumnHeader In obj.Columns
            If s.Length > 0 Then s &= ","
            s &= column.Width.ToString
        Next
        XMLUtilities.SetTextElement(container, "Columns", s)
    End Sub

    ''' <summary>
    ''' Stored widths beyond the current column count are ignored, and columns beyond the stored
    ''' list keep their width; a non-numeric entry makes CInt throw.
    ''' </summary>
    Private Sub LoadSettings(container As XmlElement, obj As ListView)
        Dim s As String = XMLUtilities.GetValue(container, "Columns", "")
        Dim i As Integer
        Dim arr() As String
        If s.Length = 0 Then Exit Sub
        arr = s.Split(","c)
        For i = 0 To arr.Length - 1
            If obj.Columns.Count <= i Then Exit For
            obj.Columns(i).Width = CInt(arr(i))
        Next
    End Sub

#End Region

#End Region

#Region "Message hiding"
    ''' <summary>
    ''' Split always yields at least one element, so an empty stored value adds one empty-string ID;
    ''' "a,b" adds "a" and "b".
    ''' </summary>
    Private Sub LoadHiddenMessages()
        Dim msgList = GetStringOption("HiddenMessages", "")

        For Each msg As String In msgList.Split(","c)
            Me.HiddenMessages.Add(msg)
        Next
    End Sub


    ''' <summary>
    ''' The setter changes the list and rewrites the option only when the hidden state actually
    ''' changes; this class writes the user file itself only in SaveFile.
    ''' </summary>
    Public Property MessageHidden(messageID As String) As Boolean Implements UIShared.ISettingsManager.MessageHidden
        Get
            Return (Me.HiddenMessages.Contains(messageID))
        End Get
        Set(value As Boolean)
            If value = True Then
                If Not Me.HiddenMessages.Contains(messageID) Then
                    Me.HiddenMessages.Add(messageID)
                    SaveHiddenMessages()
                End If
            Else
                If Me.HiddenMessages.Contains(messageID) Then
                    Me.HiddenMessages.Remove(messageID)
                    SaveHiddenMessages()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Joins IDs with commas, so an ID that itself contains a comma is split into two on the next
    ''' load.
    ''' </summary>
    Private Sub SaveHiddenMessages()
        Dim sb As New StringBuilder
        For Each msg As String In Me.HiddenMessages
            If sb.Length > 0 Then sb.Append(",")
            sb.Append(msg)
        Next
        Me.SetOption("HiddenMessages", sb.ToString)
    End Sub

    Public Function IsMessageHidden(messageID As String) As Boolean Implements UIShared.ISettingsManager.IsMessageHidden
        Return MessageHidden(messageID)
    End Function

    Public Sub HideMessage(messageID As String, Optional isHidden As Boolean = True) Implements UIShared.ISettingsManager.HideMessage
        MessageHidden(messageID) = isHidden
    End Sub

    Public Sub ResetHiddenMessages() Implements UIShared.ISettingsManager.ResetHiddenMessages
        Me.HiddenMessages.Clear()
        SaveHiddenMessages()
    End Sub

    Private m_hiddenMessages As New List(Of String)
    ''' <summary>
    ''' Callers get the live list; adding or removing through it skips SaveHiddenMessages, so the
    ''' stored option is not updated.
    ''' </summary>
    Public Property HiddenMessages() As List(Of String) Implements UIShared.ISettingsManager.HiddenMessages
        Get
            Return Me.m_hiddenMessages
        End Get
        Private Set(value As List(Of String))
            Me.m_hiddenMessages = value
        End Set
    End Property

#End Region
End Class


''' <summary>
''' Base for settings holders that register with the current SettingsManager when constructed; a
''' container created while TheInstance is Nothing is never registered.
''' </summary>
Public MustInherit Class SettingsContainer

    Public Sub New()
        If Me.SettingsManager IsNot Nothing Then
            Me.SettingsManager.AddContainer(Me)
        End If
    End Sub

    Public ReadOnly Property SettingsManager() As SettingsManager
        Get
            Return SettingsManager.TheInstance
        End Get
    End Property

    Public MustOverride Sub Save()

    Public Property ContainerName As String = ""

End Class

''' <summary>
''' Remembers column widths by column identity rather than by position, so they can be carried
''' between list views and saved as XML under a Columns element.
''' </summary>
Public MustInherit Class SettingsContainerWithColumns
    Inherits SettingsContainer

    Public Sub New()
        MyBase.New()
    End Sub

    Private columnWidths As New Dictionary(Of String, Integer)
    ''' <summary>
    ''' Returns the column's Name, or its header text when the name is empty; two unnamed columns
    ''' with the same text share one entry.
    ''' </summary>
    Private Function GetColumnID(col As ColumnHeader) As String
        If col.Name.Length > 0 Then
            Return col.Name
        Else
            Return col.Text
        End If
    End Function

    ''' <summary>
    ''' Merges the view's widths into the dictionary, overwriting known columns and keeping entries
    ''' for columns this view lacks.
    ''' </summary>
    Public Overridable Sub SaveColumnWidths(view As ListView)
        Dim columnID As String
        For Each column As ColumnHeader In view.Columns
            columnID = GetColumnID(column)
            If Me.columnWidths.ContainsKey(columnID) Then
                Me.columnWidths(columnID) = column.Width
            Else
                Me.columnWidths.Add(columnID, column.Width)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Applies only the widths recorded for the view's columns; other columns keep their width.
    ''' </summary>
    Public Overridable Sub LoadColumnWidths(view As ListView)
        Dim columnID As String
        For Each column As ColumnHeader In view.Columns
            columnID = GetColumnID(column)
            If Me.columnWidths.ContainsKey(columnID) Then
                column.Width = Me.columnWidths(columnID)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Reuses the Columns child or creates it, and RemoveAll clears its children and attributes.
    ''' The element then holds exactly the current dictionary, as column elements with name and
    ''' width attributes.
    ''' </summary>
    Protected Overridable Sub SaveColumns(parent As XmlElement)
        Dim node As XmlElement = parent.SelectSingleNode("Columns")
        If node Is Nothing Then
            node = parent.OwnerDocument.CreateElement("Columns")
            parent.AppendChild(node)
        Else
            node.RemoveAll()
        End If

        Dim columnElement As XmlElement
        For Each c As KeyValuePair(Of String, Integer) In columnWidths
            columnElement = parent.OwnerDocument.CreateElement("column")
            XMLUtilities.PutXMLAttribute(columnElement, "name", c.Key)
            XMLUtilities.PutXMLAttribute(columnElement, "width", c.Value)
            node.AppendChild(columnElement)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the dictionary with what the XML holds. A missing width reads as 0, and two column
    ''' elements with the same name make Dictionary.Add throw ArgumentException.
    ''' </summary>
    Protected Overridable Sub LoadColumns(parent As XmlElement)
        columnWidths.Clear()
        Dim columnElement As XmlElement
        Dim columnName As String
        Dim columnWidth As Integer
        For Each columnElement In parent.SelectNodes("Columns/column")
            columnName = XMLUtilities.GetXMLAttribute(columnElement, "name")
            columnWidth = XMLUtilities.GetXMLAttribute(columnElement, "width", 0)
            columnWidths.Add(columnName, columnWidth)
        Next
    End Sub
End Class

End Namespace
