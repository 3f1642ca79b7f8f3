Imports System
Imports System.Collections.Generic
Imports System.Reflection
Imports System.ComponentModel

''' -----------------------------------------------------------------------------
''' Project	 : CommandLineParser
''' Class	 : Token
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Objects of this class are created during the processing of arguments thru the
   ''' Argument class.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class Token
	''' <summary>
	''' This enumeration specifies which kind of token we are. A Token can either
       ''' be meant to specify a command line argument (a flag of some sort) or for a
       ''' value to a flag (a ParameterValue).
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public Enum TokenTypeEnum
		''' <summary>
		''' This specifies that this token represents a command line argument flag.
		''' </summary>
		''' <remarks>
		''' </remarks>
		ParameterFlag
		''' <summary>
		''' This specifies that this token represents a value to a previously given
           ''' flag.
		''' </summary>
		''' <remarks>
		''' </remarks>
		ParameterValue
	End Enum

	''' <summary>
	''' Identifies the type of this Token (Flag vs. Value).
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public TokenType As TokenTypeEnum

	''' <summary>
	''' Holds the actual token (name of flag or value)
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public str As String

	''' <summary>The token under the names that the parser and the arguments read it by.</summary>
	Public ReadOnly Property sVal() As String
		Get
			Return str
		End Get
	End Property

	Public ReadOnly Property a() As String
		Get
			Return str
		End Get
	End Property

	''' <summary>
	''' Creates a Token object with the specified information
	''' </summary>
       ''' <param name="_tokenType">The type of the new Token.</param>
       ''' <param name="_token">The string representing the newly created Token.</param>
	''' <remarks>
	''' </remarks>
	Public Sub New(ByVal _tokenType As TokenTypeEnum, ByVal _token As String)
		' TokenType decides how this token is used later: FlagMatches only accepts
		' ParameterFlag tokens, and BooleanArgument takes the next token as its value only
		' when it is a ParameterValue.
		TokenType = _tokenType
		str = _token
	End Sub
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CommandLineParser
''' Class	 : CommandLineArgumentDictionary
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is meant solely to be used as a generic typed dictionary that will 
''' hold the parsed command arguments. Within this dictionary, the key is a string
   ''' holding a flag name and the item is a typed CommandLineArgument derived object
   ''' which contains the information made specific for the flag.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class CommandLineArgumentDictionary
	Inherits Dictionary(Of String, CommandLineArgument)
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CommandLineParser
''' Class	 : CommandLineArgument
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class represents a possible argument from the command line of the 
''' program.
''' </summary>
''' <remarks>
''' 
''' </remarks>
''' -----------------------------------------------------------------------------
Public MustInherit Class CommandLineArgument
	''' <summary>
	''' Holds the default value of this argument as specified when created or set as a property.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public DefaultValue As Object

       ''' <summary>
       ''' Holds the current Requiredness of the option.
       ''' </summary>
       ''' <remarks>
       ''' </remarks>
       Public IsRequired As Boolean = False


	''' <summary>
	''' This property is meant to hold the name of the member variable that
       ''' this argument is associated with.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected myName As String

	''' <summary>
	''' This property holds the flag name to ID this argument on the command line.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected myFlag As String

       ''' <summary>
       ''' If true, then this element will be included in the usage summary.
       ''' </summary>
       ''' <remarks>
       ''' If false, then this usage element will not be included regardless.
       ''' </remarks>
       Public IncludeInUsageSummary As Boolean = True

	''' <summary>
	''' Holds the usage help string for this argument.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected myHelpString As String = ""

	''' <summary>
	''' Holds the description of the value associated with this flag.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected myValueDescription As String = ""

	''' <summary>
	''' Holds a list of additional flags that may be associated with this command line argument.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Private myAdditionalFlags As New List(Of String)

	''' <summary>
	''' Indicates whether or not this argument was matched in the command line arguments.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected matched As Boolean = False

	''' <summary>
	''' Indicates whether or not this argument was matched and whether the value is valid for that type.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected valid As Boolean = False

	''' <summary>
	''' Holds the value for when this argument is found on the command line, but is not required to have a value.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Private myMatchedValue As Object

	''' <summary>
	''' Holds the link back to the member info for access thru reflection later.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected myMemberInfo As MemberInfo

	''' <summary>
       ''' Points to the property owner so we can use the member info to access it later.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected myPropertyOwner As Object

	''' <summary>
	''' Returns the name of the group this is associated with. 
	''' Mostly to be used by the parser object.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Friend myGroupName As String = ""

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
	Public MustOverride Function MatchTokens(ByVal parser As CommandLineParser, ByVal tokens As Queue(Of Token)) As Boolean

	''' <summary>
       ''' This function will take the information from the given XmlElement and put it into this argument.
	''' </summary>
       ''' <param name="parser">The reference of the CommandLineParser object </param>
       ''' <param name="element">The XmlElement containing the value to be placed</param>
       ''' <returns>TRUE on success, false on failure.</returns>
       ''' <remarks>
       ''' This function does not read the docuemnt into an XmlDocument, and searches for the given
       ''' flag element in order to place itself. It takes an XmlElement as the source for the value.
       ''' </remarks>
       Public MustOverride Function ReadFromXML(ByVal parser As CommandLineParser, ByVal element As System.Xml.XmlElement) As Boolean

	''' <summary>
	''' Returns the name of the group this is associated with. 
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public ReadOnly Property GroupName() As String
		Get
			Return myGroupName
		End Get
	End Property



	''' <summary>
	''' Base constructor for this argument --- mostly called by the derived classes.
	''' </summary>
	''' <param name="ParameterName">The name of the member variable associated with this command line argument --- used for reflection.</param>
	''' <param name="ParameterFlag">This is the flag -X that appears on the command line.</param>
	''' <remarks>
	''' </remarks>
	Public Sub New(ByVal ParameterName As String, ByVal ParameterFlag As String)
		' This constructor leaves myMemberInfo and myPropertyOwner as Nothing, so setting
		' Value only stores it in this object and never writes it into a host field or
		' property. The derived class has to set DefaultValue and IsRequired.
		myName = ParameterName
		myFlag = ParameterFlag
	End Sub

	''' <summary>
       ''' A base constructor for this argument from a MemberInfo, CommandLineArgumentAttribute, and target host object.
	''' </summary>
       ''' <param name="member">The MemberInfo object in the target class that corresponds to the flag.</param>
       ''' <param name="attribute">The CommandLineArgumentAttribute object that corresponds to the flag.</param>
       ''' <param name="target">The object to which the member info and attribute object belong.</param>
	''' <remarks>
	''' Derived classes can call this base constructor.
	''' </remarks>
	Public Sub New(ByVal member As MemberInfo, ByVal attribute As CommandLineArgumentAttribute, ByVal target As Object)
		' The flag, help text and value description are copied from the attribute once; later
		' changes go through the HelpString and ValueDescription properties. IsRequired is not
		' read from the attribute here, so CreateArgument sets it after construction.
		myName = member.Name
		myFlag = attribute.ArgumentFlag
		myMemberInfo = member
		myPropertyOwner = target

		myHelpString = attribute.HelpString
		myValueDescription = attribute.ValueDescription

		' The member's current value on the target becomes the default, so whatever the host
		' assigns before the arguments are built is reported as the default in usage text.
		' Members that are neither fields nor properties leave DefaultValue as Nothing. An
		' indexed property raises an exception here, because no index arguments are passed.
		If TypeOf member Is FieldInfo Then
			Me.DefaultValue = CType(member, FieldInfo).GetValue(target)
           ElseIf TypeOf member Is PropertyInfo Then
			Me.DefaultValue = CType(member, PropertyInfo).GetValue(target, Nothing)
		End If

	End Sub

	''' <summary>
	''' Indicates whether or not this option should be shown in a usage summary
	''' </summary>
	''' <value></value>
	''' <remarks>A ReadOnly property that indicates if this argument should be shown in a usage summary</remarks>
	Public Overridable ReadOnly Property ShowInUsage() As Boolean
		Get
			' Both conditions must hold, so an argument with no help text stays out of the
			' usage summary even when IncludeInUsageSummary is True. HelpString must not be
			' Nothing, because its Length is read here.
			Return IncludeInUsageSummary And myHelpString.Length > 0
		End Get
	End Property

	''' <summary>
	''' Provides access to the collection of additional flags.
	''' </summary>
	''' <value></value>
	''' <remarks>
       ''' This property allows access to the collection of additional flags that may be associated with
	''' this command line argument.
	''' </remarks>
	Public ReadOnly Property AdditionalFlags() As List(Of String)
		Get
			Return myAdditionalFlags
		End Get
	End Property

	''' <summary>
	''' Determines whether the given Token matches this argument
	''' </summary>
	''' <param name="parser">The parser reference</param>
       ''' <param name="t">The Token object to be checked</param>
	''' <returns>True if the token matches.</returns>
	''' <remarks>This function will check the token against the flag passed
	''' and any additional flags that may be associated with this option.
       ''' Case-sensitivity is determined by the parser.
	''' </remarks>
	Protected Function FlagMatches(ByVal parser As CommandLineParser, ByVal t As Token) As Boolean
		' A ParameterValue token never matches, even when its text equals a flag, so a value
		' cannot be taken for an option.
		If t.TokenType = Token.TokenTypeEnum.ParameterFlag Then
			'If the flag matches, then so be it. If not, check additional flags
			If String.Compare(myFlag, t.str, Not parser.CaseSensitiveFlags) = 0 Then
				Return True
			End If


			' Additional flags are aliases, tried only after the primary flag fails. Any one
			' match is enough, and an empty list adds nothing.
			For Each sFlag As String In Me.AdditionalFlags
				If String.Compare(sFlag, t.str, Not parser.CaseSensitiveFlags) = 0 Then
					Return True
				End If
			Next

			Return False
		Else
			Return False
		End If
	End Function

	''' <summary>
	''' This overload checks only the primary flag and not AdditionalFlags. It takes a bare
	''' string, so token type plays no part.
	''' </summary>
	Public Function FlagMatches(ByVal str As String, ByVal isCaseSensitive As Boolean) As Boolean
		'If the flag matches, then so be it. If not, check additional flags
		If String.Compare(myFlag, str, Not isCaseSensitive) = 0 Then
			Return True
		End If

		Return False
	End Function

	''' <summary>
	''' A property that holds the help string associated with this option.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public Property HelpString() As String
		Get
			Return myHelpString
		End Get
		Set(ByVal value As String)
			myHelpString = value
		End Set
	End Property

	''' <summary>
	''' A property that specifies the value description text
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Property ValueDescription() As String
		Get
			Return myValueDescription
		End Get
		Set(ByVal value As String)
			myValueDescription = value
		End Set
	End Property

	''' <summary>
	''' This member function returns the usage string specific to this option
	''' </summary>
	''' <param name="useHTML">True if we want the string to be HTML-ified.</param>
	''' <returns>A textual description of this option.</returns>
	''' <remarks>
	''' </remarks>
	Public Overridable Function GetUsage(ByVal useHTML As Boolean) As String
		' Normally a command "-X:YYY XX".
		Dim str As String = "-" + myFlag + ":" + Me.ValueDescription + vbTab + Me.HelpString

		' A required option shows no default, since the user always has to supply it. Example:
		' flag "out", value description "file", help "Output path" and default "a.txt" give
		' "-out:file<TAB>Output path Default value: a.txt."
		If Me.IsRequired Then
			str += " Required."
		Else
			If DefaultValue IsNot Nothing Then
				' CStr must be able to convert the default (a string, number, Boolean, date
				' and the like). Any other object type raises an exception when the usage text
				' is built.
				str += " Default value: " + CStr(DefaultValue) + "."
			End If
		End If

		Return str
	End Function

	''' <summary>
	''' A property that returns the error description for this option.
	''' </summary>
	''' <value></value>
	''' <remarks>This property specifies how we speak about this option when we need to specify this
       ''' argument in isolation (i.e. for error messages)
	''' </remarks>
	Public Overridable ReadOnly Property ErrorDescription() As String
		Get
			Return Me.Flag
		End Get
	End Property

	''' <summary>
	''' A property that returns the flag used for this option.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property Flag() As String
		Get
			Return myFlag
		End Get
	End Property

	''' <summary>
	''' A property that returns the name of the member associated with this option.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property Name() As String
		Get
			Return myName
		End Get
	End Property

	''' <summary>
       ''' Holds the matched value from the command line.
	''' </summary>
	''' <remarks>
       ''' Note that for booleans this will return a boolean.
	''' </remarks>
	Public ReadOnly Property MatchedValue() As Object
		Get
			Return myMatchedValue
		End Get
	End Property

	''' <summary>
	''' Returns the value of this argument
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public Overridable Property Value() As Object
		Get
			' Until a match, the default is returned. Once matched, the stored matched value
			' is returned even when IsValid is False; if no value was ever assigned, that is
			' Nothing and not the default.
			If matched Then
				Return myMatchedValue
			Else
				Return DefaultValue
			End If
		End Get
		Set(ByVal value As Object)
			' Setting Value does not set matched, so the getter keeps returning DefaultValue
			' until a derived class marks the argument as matched.
			myMatchedValue = value

			' Check to see if this value is set thru reflection.
			If Not myMemberInfo Is Nothing Then
				' The value must be assignable to the member's type, or reflection raises an
				' exception. By then myMatchedValue has already been updated.
				If TypeOf myMemberInfo Is FieldInfo Then
					CType(myMemberInfo, FieldInfo).SetValue(myPropertyOwner, value)
				ElseIf TypeOf myMemberInfo Is PropertyInfo Then
					CType(myMemberInfo, PropertyInfo).SetValue(myPropertyOwner, value, Nothing)
				End If
			End If
		End Set
	End Property

	''' <summary>
	''' A read only property telling us if the command line argument matched and
       ''' moreover, if it was successfully converted into an appropriate native type
       ''' that is relevent for this type.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property IsValid() As Boolean
		Get
			' An option given with a value that cannot be parsed counts as present but not
			' valid: WasPresent reports it and IsValid does not.
			Return matched AndAlso valid
		End Get
	End Property

	''' <summary>
       ''' Returns whether or not this option was present during the command line parsing
       ''' whether it had a valid value or not which can indicate a potential error.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property WasPresent() As Boolean
		Get
			Return matched
		End Get
	End Property

	''' <summary>
       ''' This method will basically dump the ValueDescription into the
       ''' template.
	''' </summary>
	''' <param name="parent">The parent XmlElement that appends this option
	''' </param>
       ''' <param name="showActualValue">
       ''' True to show the value of the option, otherwise, false
       ''' </param>
       ''' <remarks>The value description can be set by the ValueDescription
       ''' property or thru the attribute. It should contain a description
       ''' of the kind of value intended for this option.
       ''' </remarks>
	Public Overridable Sub AddXMLTemplate(ByVal parent As System.Xml.XmlElement, ByVal showActualValue As Boolean)
		'Add the help in a comment
		Dim comment As Xml.XmlComment = parent.OwnerDocument.CreateComment(HelpString)
		' XML comments cannot hold "--" or end with "-", so help text of that form fails when
		' the document is saved.
		parent.AppendChild(comment)
		' The newline keeps each help comment on its own line above its element in the saved
		' template.
		parent.AppendChild(parent.OwnerDocument.CreateWhitespace(System.Environment.NewLine))

		' The flag is used as the element name, so it must be a valid XML name, or
		' CreateElement raises an exception.
		Dim ele As Xml.XmlElement = parent.OwnerDocument.CreateElement(Me.Flag)

           If showActualValue Then
               ' Writing the current value produces a settings file that can be reused. Otherwise
               ' the value description is written as a placeholder.
               ele.InnerText = CStr(Me.Value)
           Else
               ele.InnerText = Me.ValueDescription
           End If

		parent.AppendChild(ele)
       End Sub

End Class

''' <summary>
''' This class holds a base collection of CommandLineArgument objects. 
''' </summary>
Public Class OptionGroup
	''' <summary>
	''' The name of the group --- will appear as a header in the usage instructions.
	''' </summary>
	''' <remarks></remarks>
	Public GroupName As String = ""

	''' <summary>
	''' A description of the group. Will appear in the usage instruction.
	''' </summary>
	''' <remarks></remarks>
	Public GroupDescription As String = ""

	''' <summary>
	''' A collection of CommandLineArgument objects that belongs to this group
	''' </summary>
	''' <remarks></remarks>
	Friend Members As New List(Of CommandLineArgument)

	''' <summary>
	''' Adds a member to this OptionGroup
	''' </summary>
       ''' <param name="arg">CommandLineArgument object to add to this OptionGroup
       ''' </param>
	''' <remarks></remarks>
	Public Sub AddMember(ByVal arg As CommandLineArgument)
		' The group name is copied into the argument at this moment, so renaming the group
		' later does not update members already added. Nothing stops the same argument from
		' being added twice.
		Members.Add(arg)

		arg.myGroupName = Me.GroupName
	End Sub

	''' <summary>
	''' Returns the member at the index i.
	''' </summary>
	''' <param name="index">The index of the member</param>
	''' <value>CommandLineArgument object at the index i.</value>
	''' <remarks></remarks>
       Default Public ReadOnly Property Member(ByVal index As Integer) As CommandLineArgument
           Get
               ' An index outside 0 to Members.Count - 1 raises ArgumentOutOfRangeException.
               Return Members.Item(index)
           End Get
       End Property

	''' <summary>
	''' Function that returns true if any of the arguments in this group should be shown in the usage page.
	''' </summary>
       ''' <returns>True if any of the CommandLineArguments have their IncludeInUsageSummary property</returns>
	''' <remarks></remarks>
	Public Function IncludeInUsageSummary() As Boolean
           ' This checks only the IncludeInUsageSummary field, not ShowInUsage, so a group whose
           ' members all lack help text still reports True. An empty group reports False.
           For Each cla As CommandLineArgument In Members
               If cla.IncludeInUsageSummary Then Return True
           Next

           Return False
	End Function
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CommandLineParser
''' Class	 : CommandLineArgumentAttribute
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This attribute is to be used to generically register new classes based on
   ''' CommandLineArgument to be loaded on demand via reflection. This is used so
   ''' that the attribute can specify which property or field that the argument
   ''' should be placed into .
''' </summary>
''' <remarks>
''' This attributes is basically meant to be used at the member/property level
   ''' and it should be placed in the form <c>&lt;CommandLineArgumentAttribute("CommandLineArgImple",
   ''' "-D:", "Lists a possible directory")&gt;</c> above the member/property declaration.
''' </remarks>
''' -----------------------------------------------------------------------------
<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
Public Class CommandLineArgumentAttribute
	Inherits Attribute

	''' <summary>
	''' Holds the flag used on the command line.
	''' </summary>
	''' <remarks></remarks>
	Protected myArgumentFlag As String = ""

	''' <summary>
	''' The usage help string for this option.
	''' </summary>
	''' <remarks></remarks>
	Protected myHelpString As String = ""

	''' <summary>
	''' Indicates if this argument must be provided during the CommandLineParsing activity.
	''' </summary>
	''' <remarks></remarks>
	Protected IsArgumentRequired As Boolean = False

	''' <summary>
	''' The usage value summary string for the value of this option.
	''' </summary>
	''' <remarks>
	''' </remarks>
	Protected myValueDescription As String = ""

	''' <summary>
	''' The class used to interpret this argument.
	''' </summary>
	''' <remarks></remarks>
	Protected myArgumentClass As String = ""

	''' <summary>
	''' Creates the attribute for an option.
	''' </summary>
       ''' <param name="ArgumentClassToUse">Specifies a string containing the name
       ''' of the CommandLineArgument implementation that will actually be used
       ''' for this attribute to interpret this field/property.
	''' </param>
       ''' <param name="flag">Specifies the required flag on the command line.</param>
       ''' <param name="required">Specifies whether or not this option must be
       ''' present on the command line.</param>
       ''' <param name="usageValueDescription">Provides the text description of the
       ''' value asscociated with this option.</param>
       ''' <param name="usageHelpString">Specifies the help text associated with 
       ''' this option.</param>
	''' <remarks>
       ''' The aforementioned parameters are positional so it may be wise to supply them without
       ''' names to create a nice minimal declaration of the attribute.
       ''' </remarks>
	Public Sub New(ByVal ArgumentClassToUse As String, ByVal flag As String, _
					ByVal required As Boolean, _
					Optional ByVal usageValueDescription As String = "", _
					Optional ByVal usageHelpString As String = "")
		' Attribute declarations rely on this positional order: class name, flag, required,
		' then the two optional texts, which default to empty strings rather than Nothing.
		myValueDescription = usageValueDescription
		myArgumentClass = ArgumentClassToUse
		myArgumentFlag = flag
		IsArgumentRequired = required
		myHelpString = usageHelpString
	End Sub

	''' <summary>
       ''' Returns the Argument class.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property ArgumentClass() As String
		Get
			Return myArgumentClass
		End Get
	End Property

	''' <summary>
	''' Returns the Argument flag
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property ArgumentFlag() As String
		Get
			Return myArgumentFlag
		End Get
	End Property

	''' <summary>
	''' Returns the Argument value description.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property ValueDescription() As String
		Get
			Return myValueDescription
		End Get
	End Property

	''' <summary>
	''' Returns the Argument help description
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property HelpString() As String
		Get
			Return myHelpString
		End Get
	End Property

	''' <summary>
	''' Indicates whether this argument is required.
	''' </summary>
	''' <value></value>
	''' <remarks>
	''' </remarks>
	Public ReadOnly Property IsRequired() As Boolean
		Get
			Return IsArgumentRequired
		End Get
	End Property

	''' <summary>
       ''' Constructs a CommandLineArgument
	''' </summary>
	''' <param name="host">The object that owns this argument control.</param>
       ''' <param name="member">The member info object that describes the relevent
       ''' property or field that contains this argument data.</param>
	''' <remarks>
	''' </remarks>
	Public Overridable Function CreateArgument(ByVal host As Object, ByVal member As System.Reflection.MemberInfo) As CommandLineArgument
		' Here, we have to find the dynamic type named by the ArgumentClass string
		Dim [paramArray]() As Type = {GetType(MemberInfo), GetType(CommandLineArgumentAttribute), GetType(Object)}
		' Every argument class must have a public constructor taking exactly (MemberInfo,
		' CommandLineArgumentAttribute, Object) in that order, and paramvals is filled in the
		' same order.
		Dim paramvals(2) As Object
		' The lookup ignores case and returns Nothing instead of throwing. A name without
		' assembly qualification is searched only in the calling assembly and mscorlib, so a
		' class defined elsewhere needs an assembly-qualified name.
		Dim argType As Type = Type.GetType(Me.ArgumentClass, False, True)

		If argType Is Nothing Then
			Throw New Exception("Cannot find command line argument class """ & _
								Me.ArgumentClass & """ for member """ & member.Name & """")
		End If

		Dim Ctor As ConstructorInfo
		Try
			' GetConstructor returns Nothing when no public constructor fits. The check below
			' turns that into the same error as an exception thrown here.
			Ctor = argType.GetConstructor([paramArray])
		Catch ex As Exception
			Throw New Exception("Cannot find an appropriate constructor for argument class """ & _
								Me.ArgumentClass & """ for member """ & member.Name & """")
		End Try

		If Ctor Is Nothing Then
			Throw New Exception("Cannot find an appropriate constructor for argument class """ & _
								Me.ArgumentClass & """ for member """ & member.Name & """")
		End If

		paramvals(0) = member
           paramvals(1) = Me
		paramvals(2) = host

           ' The result is cast to CommandLineArgument, so a class not derived from it raises
           ' InvalidCastException. An exception thrown inside the constructor arrives wrapped in
           ' TargetInvocationException.
           Dim r As CommandLineArgument = Ctor.Invoke(paramvals)
           ' Whether the option is required comes only from the attribute, and the base
           ' constructor does not copy it, so it is applied here.
           r.IsRequired = Me.IsRequired
           Return r
	End Function
End Class

   ''' -----------------------------------------------------------------------------
   ''' Project	 : CommandLineParser
   ''' Class	 : CommandLineBooleanArgument
   ''' 
   ''' -----------------------------------------------------------------------------
   ''' <summary>
   ''' This attribute is to be used to specify a Boolean flag. It is used to
   ''' tell the main Boolean argument implementation to use to resolve the actual member
   ''' of the class this corresponds to. It is most cleanly used to mark fields
   ''' that are flagged as commandline options.
   ''' </summary>
   ''' <remarks>
   ''' For clarity, it is wise to use this aliased attribute in order to self-document
   ''' how it is to be used.
   ''' </remarks>
   ''' -----------------------------------------------------------------------------
   <AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
   Public Class CommandLineBooleanArgument
       Inherits CommandLineArgumentAttribute

       ''' <summary>
       ''' Specifies a flag to be matched against the fields with this attribute in the class
       ''' </summary>
       ''' <param name="flag">Specifies the base required flag</param>
       ''' <param name="required">Specifies whether this flag is required on the command line</param>
       ''' <param name="usageHelpString">Specifies the help string to be shown as usage text</param>
       ''' <remarks>
       ''' The Boolean flag can accept the following usages:
       ''' <para>-flag+ will force this Boolean to the true state.</para>
       ''' <para>-flag- will force this Boolean to the false state.</para>
       ''' <para>-flag will force this Boolean to the true state.</para>
       ''' <para>Normally, the value of "flag" is specified in the specific field.</para>
       ''' </remarks>
       Public Sub New(ByVal flag As String, ByVal required As Boolean, Optional ByVal usageHelpString As String = "")
           ' This string names BooleanArgument for anything that reads ArgumentClass, but the
           ' override below builds BooleanArgument directly and never looks the name up. The
           ' value description is empty because a Boolean takes no value text.
           MyBase.New("RenroTia.CommandLineParser.BooleanArgument", flag, required, "", usageHelpString)
       End Sub

       ''' <summary>
       ''' Creates the Boolean argument object that specializes in handling Boolean flags.
       ''' </summary>
       ''' <param name="host">The object that contains the field corresponding to this attribute.</param>
       ''' <param name="member">The member info of the field to which this attribute is attached.</param>
       ''' <returns>Returns a BooleanArgument object that interprets the Boolean flag from the command line.
       ''' </returns>
       ''' <remarks>The BooleanArgument object is created, initialized and marked as required when this attribute says so.</remarks>
       Public Overrides Function CreateArgument(ByVal host As Object, ByVal member As System.Reflection.MemberInfo) As CommandLineArgument
           ' Building the object directly skips the reflection lookup and its
           ' constructor-signature requirement.
           Dim arg As New BooleanArgument(member, Me, host)
           arg.IsRequired = IsRequired
           Return arg
       End Function
   End Class

''' -----------------------------------------------------------------------------
   ''' Project	 : CommandLineParser
''' Class	 : CommandLineUsageSummary
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This attribute is to be used to specify whether a specific command line field should be included in the usage summary.
''' </summary>
''' <remarks>
   ''' Note that the IncludeInUsageSummary property is basically just a syntactic sugar alias for the command line argument
''' item. If you want to specify this information on the dictionary object, you'd using the IncludeInUsageSummary instead
   ''' of this attribute.
''' </remarks>
''' -----------------------------------------------------------------------------
<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
Public Class CommandLineUsageSummary
	Inherits Attribute

	''' <summary>
	''' Specifies the setting for this option
	''' </summary>
	''' <remarks>
	''' </remarks>
       Public ShowInUsageSummary As Boolean = True

	''' <summary>
	''' Specifies the setting for this option
	''' </summary>
	''' <param name="_ShowInUsageSummary">True to show the option in the usage summary, false to hide it.</param>
	''' <remarks>
	''' </remarks>
	Public Sub New(ByVal _ShowInUsageSummary As Boolean)
		ShowInUsageSummary = _ShowInUsageSummary
	End Sub

End Class

''' <summary>
   ''' This attribute is to be used to classify an option with a group.
''' </summary>
''' <remarks>
   ''' The CommandLineParser allows the flexibility of grouping options by categories
   ''' in order to present them in a nicer manner when trying to show the Usage when finished parsing the arguments.
''' </remarks>
<AttributeUsage(AttributeTargets.Field Or AttributeTargets.Property)> _
Public Class CommandLineArgumentGroupAttribute
	Inherits Attribute

	Public GroupName As String

	Public Sub New(ByVal _groupName As String)
		GroupName = _groupName
	End Sub
End Class
