' Binds a flag to one string value, taken from the token after the flag or from an XML element's
' text, and builds the usage line for it. Missing or empty values become parser error messages
' rather than exceptions.
Option Compare Text
Public Class StringArgument
    Inherits CommandLineArgument

    Public Sub New(ByVal ParameterName As String, ByVal ParameterFlag As String, _
                    Optional ByVal _defaultValue As String = "", Optional ByVal _isRequired As Boolean = False)
        MyBase.New(ParameterName, ParameterFlag)
        DefaultValue = _defaultValue
        IsRequired = _isRequired

    End Sub

    Public Sub New( _
            ByVal member As System.Reflection.MemberInfo, _
            ByVal attribute As CommandLineArgumentAttribute, _
            ByVal target As Object)
        MyBase.New(member, attribute, target)
    End Sub

    ''' <summary>
    ''' Requires a non-empty queue because of Peek. Once the flag matches, the method returns True
    ''' and takes at most one following value token. A following non-value token stays in the queue,
    ''' and valid becomes False.
    ''' </summary>
    Public Overrides Function MatchTokens(ByVal parser As CommandLineParser, ByVal tokens As System.Collections.Generic.Queue(Of Token)) As Boolean
        Dim t As Token = tokens.Peek()
        If FlagMatches(parser, t) Then
            tokens.Dequeue()
            matched = True
            If tokens.Count = 0 Then
                'No value provided
                parser.Messages.Add(New ParserMessage("No value specified", ParserMessage.MessageSeverityEnum.ErrorType, Me))
                Return True
            End If
            t = tokens.Peek()
            If t.TokenType = Token.TokenTypeEnum.ParameterValue Then
                tokens.Dequeue()
                ' The token text is stored unchanged.
                Value = t.a
                valid = True
            Else
                valid = False
                parser.Messages.Add(New ParserMessage("No value specified", ParserMessage.MessageSeverityEnum.ErrorType, Me))
            End If
            Return True
        Else
            Return False
        End If
    End Function

    Public Overrides Function ReadFromXML(ByVal parser As CommandLineParser, ByVal element As System.Xml.XmlElement) As Boolean
        ' Empty element text counts as a missing value and leaves Value unchanged.
        If element.InnerText.Length = 0 Then
            parser.Messages.Add(New ParserMessage("No value specified", ParserMessage.MessageSeverityEnum.ErrorType, Me))
            valid = False
            Return False
        Else
            Value = element.InnerText
            valid = True
            matched = True
            Return True
        End If
    End Function

    ''' <summary>
    ''' Adds " Required." for a required argument. Otherwise the default is shown only when it is a
    ''' non-empty string; for example, a default of "out.txt" adds Default value: "out.txt".
    ''' </summary>
    Public Overrides Function GetUsage(ByVal useHTML As Boolean) As String
        Dim sUsage As String = "-" & Flag & ":" & """" & ValueDescription & """" & vbTab & HelpString
        If IsRequired Then
            sUsage = sUsage & " Required."
        ElseIf Not DefaultValue Is Nothing Then
            If CStr(DefaultValue).Length > 0 Then
                sUsage = sUsage & " Default value: " & """" & CType(DefaultValue, String) & """."
            End If
        End If
        Return sUsage
    End Function
End Class

<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
Public Class CommandLineStringArgument
    Inherits CommandLineArgumentAttribute

    ''' <summary>
    ''' Passes the StringArgument type name to the base attribute, with the flag, the required state
    ''' and the usage texts.
    ''' </summary>
    Public Sub New(ByVal flag As String, ByVal required As Boolean, Optional ByVal usageValueDescription As String = "", Optional ByVal usageHelpString As String = "")
        MyBase.New("RenroTia.CommandLineParser.StringArgument", flag, required, usageValueDescription, usageHelpString)
    End Sub

    Public Overrides Function CreateArgument(ByVal host As Object, ByVal member As System.Reflection.MemberInfo) As CommandLineArgument
        Dim ia As New StringArgument(member, Me, host)
        ia.IsRequired = Me.IsRequired
        Return ia
    End Function

End Class
