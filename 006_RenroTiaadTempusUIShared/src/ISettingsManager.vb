' Contract for a settings store whose options are XML elements. Typed getters take a
' caller-supplied default, and typed SetOption overloads write the values back. It also keeps a
' hide flag for each message ID, Object values set and read by option name through the session
' methods, and named SettingsContainer groups that can be fetched or added.
Imports System.Xml

Public Interface ISettingsManager
    Function GetNode(ByVal OptionName As String, ByVal forUpdate As Boolean, ByVal createIfMissing As Boolean) As XmlElement
    Function GetOption(ByVal OptionName As String) As String
    Function GetBooleanOption(ByVal OptionName As String, ByVal DefaultValue As Boolean) As Boolean
    Function GetIntegerOption(ByVal OptionName As String, ByVal DefaultValue As Integer) As Integer
    Function GetLongOption(ByVal OptionName As String, ByVal DefaultValue As Long) As Long
    Function GetDoubleOption(ByVal OptionName As String, ByVal DefaultValue As Double) As Double
    Function GetStringOption(ByVal OptionName As String, ByVal DefaultValue As String) As String

    Function GetMultiStringOption(ByVal OptionName As String) As List(Of String)

    Function OptionSpecified(ByVal OptionName As String) As Boolean
    ''' <summary>
    ''' Unlike the other typed getters, this takes no default, so the Nullable result is the only
    ''' way an unset date can show.
    ''' </summary>
    Function GetDateTimeOption(ByVal OptionName As String) As Nullable(Of Date)

    Sub SetOption(ByVal OptionName As String, ByVal newValue As Boolean)
    Sub SetOption(ByVal OptionName As String, ByVal newValue As Double)
    Sub SetOption(ByVal OptionName As String, ByVal newValue As Long)
    Sub SetOption(ByVal OptionName As String, ByVal newValue As String)
    Sub SetOption(ByVal OptionName As String, ByVal newValue As Nullable(Of Date))
    Sub SaveSettings(ByVal OptionName As String, ByVal obj As System.Windows.Forms.Control)

    Function IsMessageHidden(ByVal messageID As String) As Boolean
    ''' <summary>
    ''' isHidden defaults to True, so a call with only the ID marks the message hidden, and passing
    ''' False clears the mark.
    ''' </summary>
    Sub HideMessage(ByVal messageID As String, Optional ByVal isHidden As Boolean = True)
    Property MessageHidden(ByVal messageID As String) As Boolean
    Sub ResetHiddenMessages()
    ReadOnly Property HiddenMessages() As List(Of String)

    Function GetSessionOption(ByVal optionName As String) As Object
    Sub SetSessionOption(ByVal optionName As String, ByVal optionValue As Object)

    ''' <summary>
    ''' create is optional and defaults to True.
    ''' </summary>
    Function GetSettingsContainer(containerName As String, Optional create As Boolean = True) As SettingsContainer
    Sub AddSettingsContainer(source As SettingsContainer)
End Interface
