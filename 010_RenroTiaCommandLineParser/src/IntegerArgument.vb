' Binds a flag to a single Integer, read either from the token after the flag or from an XML
' element's text, and reports bad input as parser messages. Integer.Parse does the conversion on
' both paths.
Option Compare Text
Public Class IntegerArgument
    Inherits CommandLineArgument

    Public Sub New(ByVal ParameterName As String, ByVal ParameterFlag As String, _
                  ByVal _defaultValue As Integer, Optional ByVal _isRequired As Boolean = False)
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
    ''' Needs a non-empty queue, since Peek throws otherwise. Once the flag matches, the method
    ''' always returns True and consumes at most one following value token. A non-value token is
    ''' left in the queue and reported as a missing value.
    ''' </summary>
    Public Overrides Function MatchTokens(ByVal parser As CommandLineParser, ByVal tokens As System.Collections.Generic.Queue(Of Token)) As Boolean
        Dim alreadyMatched As Boolean = matched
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
                Try
                    ' Integer.Parse uses the current culture and rejects fractions and values
                    ' outside Int32. "12" gives 12, while "1.5" or "3000000000" throws and is
                    ' reported; valid then keeps its earlier state.
                    Value = Integer.Parse(t.a)
                    valid = True
                Catch ex As Exception
                    parser.Messages.Add(New ParserMessage("Invalid value: " & t.a, ParserMessage.MessageSeverityEnum.ErrorType, Me))
                End Try
            Else
                parser.Messages.Add(New ParserMessage("No value specified", ParserMessage.MessageSeverityEnum.ErrorType, Me))
            End If
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Unlike MatchTokens, a failure here sets valid to False and returns False.
    ''' </summary>
    Public Overrides Function ReadFromXML(ByVal parser As CommandLineParser, ByVal element As System.Xml.XmlElement) As Boolean
        Try
            Dim v As Integer = Integer.Parse(element.InnerText)
            Value = v
            valid = True
            matched = True
            Return True
        Catch ex As Exception
            valid = False
            parser.Messages.Add(New ParserMessage("Invalid value: " & element.InnerText, ParserMessage.MessageSeverityEnum.ErrorType, Me))
            Return False
        End Try

    End Function

End Class

<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
Public Class CommandLineIntegerArgument
    Inherits CommandLineArgumentAttribute

    ''' <summary>
    ''' Passes the IntegerArgument type name to the base attribute, together with the flag, the
    ''' required state and the usage texts.
    ''' </summary>
    Public Sub New(ByVal flag As String, ByVal required As Boolean, Optional ByVal usageValueDescription As String = "", Optional ByVal usageHelpString As String = "")
        MyBase.New("RenroTia.CommandLineParser.IntegerArgument", flag, required, usageValueDescription, usageHelpString)
    End Sub

    Public Overrides Function CreateArgument(ByVal host As Object, ByVal member As System.Reflection.MemberInfo) As CommandLineArgument
        Dim ia As New IntegerArgument(member, Me, host)
        ia.IsRequired = Me.IsRequired
        Return ia
    End Function

End Class
