' Maps an enum type onto short command-line flags and parses, prints and serializes values of that
' enum. ParseValues pairs the enum's members, in Enum.GetValues order, with entries of a
' "flag|help|flag|help" string, and the crosswalk it fills drives every later step. MatchTokens
' and ReadFromXML both feed text through ParseValue, which tries Enum.Parse first and otherwise
' scans the text for known flags. GetUsage and AddXMLTemplate turn the crosswalk back into help
' text, and GetFlagForValue turns a value back into flags. CommandLineEnumArgument is the
' attribute that carries the enum type and flag string and builds the argument.
Option Compare Text
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Public Class EnumArgument
    Inherits CommandLineArgument

   Private enumType As Type
    ''' <summary>
    ''' Holds one EnumInfo per parsed flag/help pair, in the same order as the enum's values, so
    ''' lookups in both directions are linear scans over it.
    ''' </summary>
    Private ValueCrosswalk As Collection = New Collection

    ''' <summary>
    ''' Public, so callers using the first constructor can set it; the attribute constructor sets it
    ''' from FlagsAttribute.
    ''' </summary>
    Public AllowMultipleValues As Boolean = False


    Public Sub New(ByVal ParameterName As String, ByVal ParameterFlag As String, ByVal _enumType As Type, _
                   Optional ByVal values As String = "", _
                    Optional ByVal _defaultValue As Object = "", Optional ByVal _isRequired As Boolean = False)
        MyBase.New(ParameterName, ParameterFlag)
        DefaultValue = _defaultValue
        IsRequired = _isRequired
        enumType = _enumType
        ' The crosswalk can only be built once enumType is set, because ParseValues reads the
        ' enum's values.
        ParseValues(values)
    End Sub

    Private Function GetInfoForValue(ByVal val As Object) As EnumInfo
        For Each info As EnumInfo In ValueCrosswalk
            If info.EnumValue.Equals(val) Then
                Return info
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' With AllowMultipleValues, a member matches when all its bits are present in val, so flags
    ''' a=1 and b=2 with val=3 yield "ab". A member whose value is 0 matches any val.
    ''' </summary>
    Private Function GetFlagForValue(ByVal val As Object) As String
        Dim sb As New StringBuilder()
        Dim hasMultiCharVals As Boolean = False
        Dim info As EnumInfo
        For Each info In ValueCrosswalk
            If (Not AllowMultipleValues And info.EnumValue.Equals(val)) Or (AllowMultipleValues And (CInt(info.EnumValue) And CInt(val)) = CInt(info.EnumValue)) Then
                    If sb.Length > 0 Then
                        sb.Append("|")
                    End If
                    sb.Append(info.Flag)
                    If info.Flag.Length > 1 Then
                        hasMultiCharVals = True
                    End If
            End If
        Next
        ' The "|" separators are kept only when some flag is longer than one character, since
        ' single-letter flags can be concatenated unambiguously, as in "ab".
        If hasMultiCharVals Then
            Return sb.ToString()
        Else
            Return sb.ToString().Replace("|", "")
        End If
    End Function


    Private Function GetValueForFlag(ByVal f As String) As Object
        For Each info As EnumInfo In ValueCrosswalk
            ' Under Option Compare Text this comparison ignores case, matching the
            ' case-insensitive regex in ParseValue.
            If info.Flag = f Then
                Return info.EnumValue
            End If
        Next
        Return Nothing
    End Function

    Private Sub ParseValues(ByVal str As String)
        ' Each match is one flag followed by its possibly empty help text. The engine skips the
        ' "|" that separates pairs, so "a|Alpha|b|Beta" gives two matches.
        Dim re As New Regex("([^\|]+)\|([^\|]*)")
        Dim matches As MatchCollection = re.Matches(str)
        Dim allvalues As Array = [Enum].GetValues(enumType)
        For i As Integer = 0 To matches.Count - 1
            Dim m As Match = matches(i)
            Dim info As New EnumInfo
            ' The i-th pair is tied to the i-th enum value, so the flag string must list flags in
            ' the same order that Enum.GetValues returns.
            info.EnumValue = allvalues.GetValue(i)
            info.Flag = m.Groups(1).Value
            If m.Groups(2).Success Then
                info.Helpstring = m.Groups(2).Value
            End If
            ValueCrosswalk.Add(info)
        Next
    End Sub

    ''' <summary>
    ''' A flags enum type (FlagsAttribute sits on the enum type) turns on multiple values.
    ''' </summary>
    Public Sub New( _
            ByVal member As System.Reflection.MemberInfo, _
            ByVal attribute As CommandLineArgumentAttribute, _
            ByVal target As Object)
        MyBase.New(member, attribute, target)
        enumType = CType(attribute, CommandLineEnumArgument).EnumType
        ParseValues(CType(attribute, CommandLineEnumArgument).ValueFlags)
        ' Only FlagsAttribute placed directly on the enum type enables combining several values.
        For Each a As Attribute In enumType.GetCustomAttributes(False)
            If TypeOf (a) Is FlagsAttribute Then
                AllowMultipleValues = True
                Exit For
            End If
        Next


    End Sub

    Public Overrides Function MatchTokens(ByVal parser As CommandLineParser, ByVal tokens As System.Collections.Generic.Queue(Of Token)) As Boolean
        Dim alreadyMatched As Boolean = matched
        ' Peek rather than Dequeue leaves the token for other arguments when the flag does not
        ' belong to this one.
        Dim t As Token = tokens.Peek()
        If FlagMatches(parser, t) Then
            tokens.Dequeue()
            matched = True
            ' Consumes every following ParameterValue token, so "-x a b" parses both a and b. The
            ' loop stops at the first token of another type.
            While tokens.Count > 0
                t = tokens.Peek()
                If t.TokenType = Token.TokenTypeEnum.ParameterValue Then
                    tokens.Dequeue()
                    If ParseValue(t.a) Then
                        valid = True
                    Else
                        valid = False
                        parser.Messages.Add(New ParserMessage("Invalid value: " & t.a, ParserMessage.MessageSeverityEnum.ErrorType, Me))
                        ' Still returns True, because the flag token was consumed and belongs to
                        ' this argument even though its value failed.
                        Return True
                    End If
                Else
                    Return True
                End If
            End While
            Return True
        Else
            Return False
        End If
    End Function

    Private Function ParseValue(ByVal str As String) As Boolean
        Dim newValue As Object = Nothing
        Dim isValid As Boolean = False
        Try
            ' Enum.Parse accepts member names and numeric strings. A failure is swallowed, and the
            ' flag scan below runs instead.
            newValue = [Enum].Parse(enumType, str)
        Catch ex As Exception

        End Try

        If Not newValue Is Nothing Then
            If MatchedValue Is Nothing Then
                Value = newValue
            Else
                ' A second value is ORed into the one already matched, which combines values for
                ' flags enums.
                Value = CInt(MatchedValue) Or CInt(newValue)
            End If
            Me.matched = True
            valid = True
            Return True
        End If

        'If we've gotten here, then perhaps the user is using combined flags
        'Count the number of flags
        Dim numFlags As Integer = 0
        Dim info As EnumInfo
        Dim sb As New StringBuilder()
        For Each info In ValueCrosswalk
            If sb.Length > 0 Then
                sb.Append("|")
            End If
            sb.Append(info.Flag)
            numFlags += 1
        Next
        ' The flags are joined as a regex alternation, so for flags "r" and "w" the text "rw"
        ' yields two matches that each map back to a value.
        Dim matches As MatchCollection = Regex.Matches(str, sb.ToString(), RegexOptions.IgnoreCase)
        Dim m As Match
        For Each m In matches
            isValid = True
            newValue = GetValueForFlag(m.Value)
            If Not newValue Is Nothing Then
                If MatchedValue Is Nothing Then
                    Value = newValue
                Else
                    Value = CInt(MatchedValue) Or CInt(newValue)
                End If
            End If
        Next

        ' True only when some flag was found in the text, so an unknown value is reported.
        Return isValid
        
    End Function

    Private Function GetFlagList() As String
        Dim sb As New StringBuilder()
        Dim info As EnumInfo
        For Each info In ValueCrosswalk
            If sb.Length > 0 Then
                sb.Append("|")
            End If
            sb.Append(info.Flag)
        Next
        Return sb.ToString()
    End Function

   
    Public Overrides Function GetUsage(ByVal useHTML As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        Dim valuesSB As New System.Text.StringBuilder
        sb.Append("-" & myFlag & ":value" & vbTab)
        If useHTML Then sb.Append("<p>")
        sb.Append(HelpString)
        If useHTML Then sb.Append("</p>")
        ' Required is printed only alongside the list of values. The default value is printed only
        ' when there is no crosswalk at all.
        If ValueCrosswalk.Count > 0 Then
            sb.Append(Environment.NewLine)
            If useHTML Then
                sb.Append("<p>Valid values:</p>" & Environment.NewLine)
                sb.Append("<dl>")
            Else
                sb.Append("Valid values:" & Environment.NewLine)
            End If
            For Each e As EnumInfo In ValueCrosswalk
                If useHTML Then
                    sb.Append("<dt>" & e.Flag & "</dt><dd>" & e.Helpstring & "</dd>" & Environment.NewLine)
                Else
                    sb.Append("   " & e.Flag & ": " & e.Helpstring & Environment.NewLine)
                End If

            Next
            If useHTML Then sb.Append("</dl>")
            If IsRequired Then
                If useHTML Then
                    sb.Append("<p>Required.</p>")
                Else
                    sb.Append(" Required.")
                End If
            End If
        ElseIf Not DefaultValue Is Nothing Then
            If useHTML Then
                sb.Append("<p>")
            End If
            sb.Append("Default value: " & GetFlagForValue(DefaultValue) & ".")
            If useHTML Then
                sb.Append("</p>")
            End If
        End If
        Return sb.ToString()
    End Function


    Private Class EnumInfo
        Public Flag As String = ""
        Public Helpstring As String = ""
        Public EnumValue As Object
    End Class

    Public Overrides Sub AddXMLTemplate(ByVal parent As System.Xml.XmlElement, ByVal showActualValue As Boolean)
        Dim sb As New StringBuilder()
        ' The XML comment repeats the help text and each flag's meaning, so a hand-edited file
        ' lists its legal values.
        sb.Append(HelpString & Environment.NewLine)
        For Each e As EnumInfo In ValueCrosswalk
            sb.Append(e.Flag & ": " & e.Helpstring & Environment.NewLine)
        Next
        Dim c As Xml.XmlComment = parent.OwnerDocument.CreateComment(sb.ToString())
        parent.AppendChild(c)
        parent.AppendChild(parent.OwnerDocument.CreateWhitespace(Environment.NewLine))

        ' The element is named after the argument's flag. Its text is either the current value as
        ' flags or the full "|"-joined flag list as a placeholder.
        Dim el As Xml.XmlElement = parent.OwnerDocument.CreateElement(Flag)
        If showActualValue Then
            el.InnerText = GetFlagForValue(Value)
        Else
            el.InnerText = GetFlagList()
        End If
        parent.AppendChild(el)
    End Sub

    Public Overrides Function ReadFromXML(ByVal parser As CommandLineParser, ByVal element As System.Xml.XmlElement) As Boolean
        Dim v As String = element.InnerText
        ' XML text goes through the same ParseValue as the command line, so flags and enum names
        ' are both accepted.
        If ParseValue(v) Then
            Dim newValue As Object = Value
            valid = True
            matched = True
            Return True
        Else
            valid = False
            parser.Messages.Add(New ParserMessage("Invalid value: " & element.InnerText, ParserMessage.MessageSeverityEnum.ErrorType, Me))
            Return False
        End If

    End Function
End Class

<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
Public Class CommandLineEnumArgument
    Inherits CommandLineArgumentAttribute

    Private _ValueFlags As String = ""
    Private _EnumType As Type

    Public ReadOnly Property ValueFlags() As String
        Get
            Return _ValueFlags
        End Get
    End Property

    Public ReadOnly Property EnumType() As Type
        Get
            Return _EnumType
        End Get
    End Property

    Public Sub New(ByVal flag As String, ByVal required As Boolean, ByVal enumTypeParm As Type, Optional ByVal valueFlagsParm As String = "", Optional ByVal usageHelpString As String = "")
        ' The first argument names the EnumArgument class as a string, and the empty string sits
        ' in the base constructor's fourth position.
        MyBase.New("RenroTia.CommandLineParser.EnumArgument", flag, required, "", usageHelpString)
        _ValueFlags = valueFlagsParm
        _EnumType = enumTypeParm
    End Sub

    Public Overrides Function CreateArgument(ByVal host As Object, ByVal member As System.Reflection.MemberInfo) As CommandLineArgument
        Dim ia As New EnumArgument(member, Me, host)
        ' Copies IsRequired from the attribute onto the new argument, since the reflection
        ' constructor is not shown setting it.
        ia.IsRequired = Me.IsRequired
        Return ia
    End Function

End Class
