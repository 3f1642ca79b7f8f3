' Collects every value given for one flag into a List(Of String). The values can follow a single
' flag, come from repeating the flag on the command line, or come from repeated XML elements.
' Value and Values return the same list object, so callers see additions as soon as they happen.
' When the argument is built from an attribute, the list is the one the base constructor supplies
' as DefaultValue, and parsed values are appended to it.
Option Compare Text
Imports System.Text
Imports System.Reflection
Imports System.ComponentModel
Public Class RepeatableStringArgument
    Inherits CommandLineArgument

    Private _values As List(Of String) = New List(Of String)
    ''' <summary>
    ''' The getter returns the live list, not a copy. The setter accepts only a List(Of String) and
    ''' throws otherwise.
    ''' </summary>
    Public Overrides Property Value () As Object
        Get
            Return _values

        End Get
        Set(ByVal Value As Object)
            If Not TypeOf (Value) Is List(Of String) Then
                Throw New Exception("Value must be of type Collections.Generic.List(of string)")
            End If
            _values = CType(Value, List(Of String))
        End Set

    End Property


    Public ReadOnly Property Values() As List(Of String)
        Get
            Return _values

        End Get
    End Property

    Sub New(ByVal ParameterName As String, ByVal ParameterFlag As String, Optional ByVal _isRequired As Boolean = False)
        MyBase.New(ParameterName, ParameterFlag)
        IsRequired = _isRequired
        ' DefaultValue refers to the same list that receives parsed values, so it changes as
        ' values are added.
        DefaultValue = _values
    End Sub

    Public Sub New( _
            ByVal member As System.Reflection.MemberInfo, _
            ByVal attribute As CommandLineArgumentAttribute, _
            ByVal target As Object)
        MyBase.New(member, attribute, target)
        ' Rejects a member whose default is not a List(Of String), and names the member in the
        ' message.
        If Not TypeOf (DefaultValue) Is List(Of String) Then
            Throw New Exception("RepeatableStringArgument must be of type Collections.Generic.List(of string) for option """ & member.Name & """.")
        Else
            _values = CType(DefaultValue, List(Of String))
            valid = False
        End If
    End Sub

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

            ' Consumes all consecutive value tokens: "-f a b -g" adds "a" and "b" and leaves "-g"
            ' in the queue. A later "-f c" appends "c" to the same list.
            Do While tokens.Count > 0
                t = tokens.Peek()
                If t.TokenType = Token.TokenTypeEnum.ParameterValue Then
                    tokens.Dequeue()
                    Values.Add(t.a)
                    valid = True
                Else
                    Exit Do
                End If
            Loop



            ' valid is set only when a value is added. When nothing has been added, the flag is
            ' reported and the method returns False, with the flag token already dequeued.
            If valid Then
                Return True
            Else
                parser.Messages.Add(New ParserMessage("No value specified", ParserMessage.MessageSeverityEnum.ErrorType, Me))
                Return False
            End If

        Else
            Return False
        End If
    End Function

    Public Overrides Function ReadFromXML(ByVal parser As CommandLineParser, ByVal element As System.Xml.XmlElement) As Boolean
        If element.InnerText.Length = 0 Then
            parser.Messages.Add(New ParserMessage("No value specified", ParserMessage.MessageSeverityEnum.ErrorType, Me))
            valid = False
            Return False
        Else
            ' Each element contributes one value, so repeated elements build up the list.
            Values.Add(element.InnerText)
            valid = True
            matched = True
            Return True
        End If
    End Function

    Public Overrides Sub AddXMLTemplate(ByVal parent As System.Xml.XmlElement, ByVal showActualValue As Boolean)
        Dim c As Xml.XmlComment = parent.OwnerDocument.CreateComment(HelpString & Environment.NewLine & "This element may be repeated to specify multiple values.")
        parent.AppendChild(c)
        parent.AppendChild(parent.OwnerDocument.CreateWhitespace(Environment.NewLine))
        ' With actual values, writes one element per stored value; otherwise writes a single
        ' placeholder element holding ValueDescription.
        If showActualValue Then
            For Each v As String In Values
                Dim el As Xml.XmlElement = parent.OwnerDocument.CreateElement(Flag)
                el.InnerText = v
                parent.AppendChild(el)
                parent.AppendChild(parent.OwnerDocument.CreateWhitespace(Environment.NewLine))
            Next
        Else
            Dim el As Xml.XmlElement = parent.OwnerDocument.CreateElement(Flag)
            el.InnerText = ValueDescription
            parent.AppendChild(el)
        End If
    End Sub

    ''' <summary>
    ''' useHTML is not used. The text always shows the value description, "[...]", the help, the
    ''' note on repeating the flag, and the Required note when it applies.
    ''' </summary>
    Public Overrides Function GetUsage(ByVal useHTML As Boolean) As String
        Dim sb As New StringBuilder()
        sb.Append("-" & Flag & ":" & """" & ValueDescription & """ [...]")
        sb.Append(vbTab & HelpString)
        sb.Append(" Specify multiple values as show above or by repeating the" & _
                  " -" & Flag & " parameter on the command line.")
        If IsRequired Then
            sb.Append(" Required.")
        End If
        Return sb.ToString
    End Function


End Class

<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
Public Class CommandLineRepeatableStringArgument
    Inherits CommandLineArgumentAttribute
    Public Sub New(ByVal flag As String, ByVal required As Boolean, Optional ByVal usageValueDescription As String = "", Optional ByVal usageHelpString As String = "")
        MyBase.New("RenroTia.CommandLineParser.RepeatableStringArgument", flag, required, usageValueDescription, usageHelpString)
    End Sub

    Public Overrides Function CreateArgument(ByVal host As Object, ByVal member As System.Reflection.MemberInfo) As CommandLineArgument
        Dim ia As New RepeatableStringArgument(member, Me, host)
        ia.IsRequired = Me.IsRequired
        Return ia
    End Function

End Class
