''' -----------------------------------------------------------------------------
''' Project	 : CommandLineParser
''' Class	 : ParserMessage
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to hold messages and possible errors encountered during
''' argument parsing.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class ParserMessage
    ''' <summary>
    ''' Holds a reference to the CommandLineArgument object associated with this
    ''' ParserMessage.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Argument As CommandLineArgument

    ''' <summary>
    ''' The message associated with this ParserMessage.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Message As String

    ''' <summary>
    ''' An Enumeration used to indicate the severity of this message.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Enum MessageSeverityEnum
        ''' <summary>
        ''' Indicates that the message is just to provide information
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        InformationalType
        ''' <summary>
        ''' Indicates that this message is a warning
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        WarningType
        ''' <summary>
        ''' Indicates that this message is an error.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        ErrorType
    End Enum

    ''' <summary>
    ''' Holds the current severity of this message.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Severity As MessageSeverityEnum

    ''' <summary>
    ''' Creates a new ParserMessage object.
    ''' </summary>
    ''' <param name="_ParserMessage">The textual description of the message.
    ''' </param>
    ''' <param name="_severity">The severity flag to be set in this message.
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal _ParserMessage As String, ByVal _severity As MessageSeverityEnum, Optional ByVal arg As CommandLineArgument = Nothing)
        ' Argument may be Nothing for a message not tied to one option; ToString then leaves
        ' out the option prefix.
        Argument = arg
        Message = _ParserMessage
        Severity = _severity
    End Sub

    ''' <summary>
    ''' Returns a textual description of this message.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Function ToString() As String
        Dim str As String = ""

        ' Informational messages carry no prefix. Example: an error on flag "v" with message
        ' "Invalid value: maybe" reads: Error: Option "v": Invalid value: maybe
        Select Case Severity
            Case MessageSeverityEnum.InformationalType
                str = ""
            Case MessageSeverityEnum.WarningType
                str = "Warning: "
            Case MessageSeverityEnum.ErrorType
                str = "Error: "
        End Select

        If Not Argument Is Nothing Then
            ' The primary flag is shown, not ErrorDescription, so an override of that property
            ' does not change this text.
            str += "Option """ & Argument.Flag & """: "
        End If

        str += Message

        Return str
    End Function
End Class
