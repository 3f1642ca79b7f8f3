Option Compare Text

Imports System.Reflection

''' -----------------------------------------------------------------------------
''' Project	 : CommandLineParser
''' Class	 : BooleanArgument
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is an implementation how to interpret the Boolean field
''' on the command line. It activates when CommandLineBooleanArgument is
''' used as the attribute of a field.
''' </summary>
''' <remarks>
''' This class handles anything of the form <c>-File+</c>, <c>-File-</c> and
''' <c>-File</c> where then name File is set in attribute. Note the separate flags
''' <c>-File+ -File-</c> cannot be combined into the single command line element
''' <c>-File-+</c>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class BooleanArgument
    Inherits CommandLineArgument

    ''' <summary>
    ''' Creates a new BooleanArgument object
    ''' </summary>
    ''' <param name="ParameterName">The class member name</param>
    ''' <param name="ParameterFlag">The flag to look for --- like -File+.</param>
    ''' <param name="_defaultValue">A default value if unspecified.</param>
    ''' <param name="_isRequired">Whether or not this is mandatory</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal ParameterName As String, ByVal ParameterFlag As String, ByVal _defaultValue As Boolean, Optional ByVal _isRequired As Boolean = False)
        ' Built this way there is no host member, so assigned values stay in this object. The
        ' default is a boxed Boolean, so it is never Nothing.
        MyBase.New(ParameterName, ParameterFlag)
        DefaultValue = _defaultValue
        IsRequired = _isRequired
    End Sub

    ''' <summary>
    ''' Constructor that takes the member info, attribute and target to build a command line option
    ''' from when invoked thru a CommandLineBooleanArgument attribute.
    ''' </summary>
    ''' <param name="member">The member info that corresponds to the attached member</param>
    ''' <param name="attribute">The CommandLineArgumentAttribute instance 
    ''' that added this to the list.</param>
    ''' <param name="target">The target object.</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal member As MemberInfo, ByVal attribute As CommandLineArgumentAttribute, ByVal target As Object)
        ' The default comes from the host member's current value. IsRequired is set afterwards
        ' by CommandLineBooleanArgument.CreateArgument.
        MyBase.New(member, attribute, target)
    End Sub


    ''' <summary>
    ''' This member will handle the matching of the tokens to the option
    ''' </summary>
    ''' <param name="parser">The reference of the CommandLineParser object 
    ''' </param>
    ''' <param name="tokens">A referenc to the current token buffer
    ''' </param>
    ''' <returns>True if the option completely matched. False otherwise.
    ''' </returns>
    ''' <remarks>At most, this routine will pop two entries off of the Queue of
    ''' Token objects. If an error occurs then the Messages collection is
    ''' updated as well with the information pertaining to the error.
    ''' </remarks>
    Public Overrides Function MatchTokens(ByVal parser As CommandLineParser, _
                                          ByVal tokens As System.Collections.Generic.Queue(Of Token)) As Boolean
        Dim r As Boolean = matched
        Dim t As Token

        ' Peek raises InvalidOperationException on an empty queue, so the caller must call
        ' this only while at least one token is left.
        t = tokens.Peek

        'This may not be appropriate
        If FlagMatches(parser, t) Then
            tokens.Dequeue()
            ' A repeated flag matches again, and its later value replaces the earlier one.
            matched = True
            'If there is another token, try to convert the value that's being passed.
            If tokens.Count = 0 Then
                ' A flag that ends the command line is a plain switch and means True.
                Me.Value = True 'Just a flag ... must be true
                valid = True
                Return True
            End If


            ' Check for a flag value
            t = tokens.Peek
            ' Only a ParameterValue token is taken as the value. A following flag stays in the
            ' queue for the next argument, and this option becomes True.
            If t.TokenType = Token.TokenTypeEnum.ParameterValue Then
                tokens.Dequeue()
                ' The value token is used up even when it does not parse. The option stays
                ' matched and this returns True, so the token is not offered to other
                ' arguments. Value keeps what it held before, and the error goes to
                ' parser.Messages.
                If ParseValue(t.str) Then
                    valid = True
                Else
                    valid = False
                    parser.Messages.Add(New ParserMessage("Invalid value: " + t.str, ParserMessage.MessageSeverityEnum.ErrorType, Me))
                End If
            Else
                Me.Value = True
                valid = True
            End If

            Return True
        Else
            ' On no match the queue is left untouched, so another argument can try the same
            ' token.
            Return False
        End If
    End Function


    ''' <summary>
    ''' This function will parse the string value and assign the relevent
    ''' Boolean value.
    ''' </summary>
    ''' <param name="str">The string to be converted</param>
    ''' <returns>True if the string could be interpreted, false otherwise.</returns>
    ''' <remarks>
    ''' This routine returns false on a conversion error. It will also handle the
    ''' conversion of flags of the form <c>-flag+</c> to true and <c>-flag-</c> to false.
    ''' </remarks>
    Private Function ParseValue(ByVal str As String) As Boolean
        ' The text is compared lower-cased and is not trimmed, so "YES" is accepted but " yes"
        ' and "" are rejected. The "+" and "-" entries let a value token holding only the
        ' suffix map to True or False. A Nothing string raises an exception.
        Select Case str.ToLower
            Case "1", "yes", "true", "+"
                Me.Value = True
                Return True
            Case "0", "no", "false", "-"
                Me.Value = False
                Return True
            Case Else
                Return False
        End Select
    End Function


    ''' <summary>
    ''' This member function returns the usage string specific to this option
    ''' </summary>
    ''' <param name="useHTML">True if we want the string to be HTML-ified.</param>
    ''' <returns>A textual description of this option.</returns>
    ''' <remarks>
    ''' For a Boolean, the usage looks like: <c>-File[{+|-}] Some File Name.</c>
    ''' </remarks>
    Public Overrides Function GetUsage(ByVal useHTML As Boolean) As String
        ' Example: flag "v", help "Verbose output" and default False give
        ' "-v[{+|-}]<TAB>Verbose output Default value: False.", and a required one ends in
        ' "Verbose output. Required."
        Dim str As String = "-" + myFlag + "[{+|-}]" + Me.ValueDescription + vbTab + Me.HelpString

        If Me.IsRequired Then
            str += ". Required."
        Else
            If Not DefaultValue Is Nothing Then
                ' IIf converts DefaultValue to Boolean, so a default that cannot be converted
                ' raises an exception here.
                str += (" Default value: " + CStr(IIf(DefaultValue, "True", "False")) + ".") 'If we have a default value, then indicate so.
            End If
        End If

        Return str
    End Function

    ''' <summary>
    ''' Adds the Boolean flag to the template
    ''' </summary>
    ''' <param name="parent">The parent XmlElement that appends this option
    ''' </param>
    ''' <remarks>
    ''' The value for the flag is in the form True|False.
    ''' </remarks>
    Public Overrides Sub AddXMLTemplate(ByVal parent As System.Xml.XmlElement, ByVal showActualValue As Boolean)
        'Add the help in a comment
        Dim comment As Xml.XmlComment = parent.OwnerDocument.CreateComment(HelpString)
        parent.AppendChild(comment)
        parent.AppendChild(parent.OwnerDocument.CreateWhitespace(System.Environment.NewLine))

        Dim ele As Xml.XmlElement = parent.OwnerDocument.CreateElement(Me.Flag)
        If showActualValue Then
            ' A value of Nothing converts to False, which is what gets written when nothing
            ' was ever stored, such as after a match whose value failed to parse.
            ele.InnerText = CStr(IIf(Me.Value, "True", "False"))
        Else
            ' ReadFromXML rejects this placeholder, so a template written without actual
            ' values must be edited before it is read back.
            ele.InnerText = "True|False"
        End If

        parent.AppendChild(ele)
    End Sub

    Public Overrides Function ReadFromXML(ByVal parser As CommandLineParser, ByVal element As System.Xml.XmlElement) As Boolean
        ' Unlike MatchTokens, a failed value leaves matched unchanged, so an element with bad
        ' text does not count as present. Whitespace around the element text is not trimmed.
        If ParseValue(element.InnerText) Then
            valid = True
            matched = True
            Return True
        Else
            valid = False
            parser.Messages.Add(New ParserMessage("Invalid value: " + element.InnerText, ParserMessage.MessageSeverityEnum.ErrorType, Me))
            Return False
        End If
    End Function

End Class
