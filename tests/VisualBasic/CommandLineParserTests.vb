' Checks CommandLineParser the way the tools set it up. Attributed public fields of an options
' class are registered through ExtractArgumentsFromClass, and Parse fills them from the arguments.
' Parse returns False for help requests and errors, and the details come back through
' GetAllMessages or GetUsageSummary. The tests cover each argument kind, unflagged values, the
' grouped usage text, XML response files given as @file (the command line overrides their values)
' and the error messages.
Imports RenroTia.CommandLineParser

Public Class CommandLineParserTests
    Public Enum ModeEnum
        Fast
        Slow
    End Enum

    ''' <summary>
    ''' The field initializers are the defaults; the usage summary reports them, for example
    ''' "Default value: "local"" for server.
    ''' </summary>
    Public Class Options
        <CommandLineBooleanArgument("wait", False, "Wait for the job.")> Public wait As Boolean = False
        <CommandLineBooleanArgument("debug", False)> Public debug As Boolean = False
        <CommandLineStringArgument("server", False, "serverName", "Server to use.")> Public server As String = "local"
        <CommandLineIntegerArgument("count", False, "number", "How many runs.")> Public count As Integer = 1
        ''' <summary>
        ''' The value string pairs short forms with enum names, so -mode:s gives ModeEnum.Slow.
        ''' </summary>
        <CommandLineEnumArgument("mode", False, GetType(ModeEnum), "f|Fast|s|Slow", "Run mode.")> Public mode As ModeEnum = ModeEnum.Fast
        ''' <summary>
        ''' A repeatable argument collects values across uses: "-agents a1 a2" and "/agents:a3" give
        ''' a1, a2, a3.
        ''' </summary>
        <CommandLineRepeatableStringArgument("agents", False, "agentName", "Agents to run on.")> Public agents As New List(Of String)
        ''' <summary>
        ''' The group attribute lists -log under the "Output" heading of the usage summary, after
        ''' the ungrouped options.
        ''' </summary>
        <CommandLineArgumentGroup("Output"), CommandLineStringArgument("log", False, "file", "Log file.")> Public log As String = ""
    End Class

    ' Set up the way adtExec and adtdbconfig set up their parsers.
    Private Shared Function NewParser(o As Object, ParamArray args() As String) As CommandLineParser
        ' Both flags are set before ExtractArgumentsFromClass, which registers the fields of o for
        ' Parse to fill.
        Dim p As New CommandLineParser(args)
        p.AllowMultiCharacterFlags = True
        p.AllowUnflaggedArguments = True
        p.ExtractArgumentsFromClass(o)
        Return p
    End Function

    <Fact>
    Public Sub EveryArgumentKindFillsItsMember()
        Dim o As New Options
        ' Covers ':' and '=' as value separators and both '-' and '/' as prefixes.
        Dim p = NewParser(o, "-wait", "-debug", "-server:alpha", "-count=5", "-mode:s", "-agents", "a1", "a2", "/agents:a3")
        Assert.True(p.Parse(), p.GetAllMessages())
        Assert.True(o.wait And o.debug)
        Assert.Equal("alpha", o.server)
        Assert.Equal(5, o.count)
        Assert.Equal(ModeEnum.Slow, o.mode)
        Assert.Equal({"a1", "a2", "a3"}, o.agents)
        Dim off As New Options With {.wait = True}
        ' A trailing '-' turns a boolean off, even when its field started as True.
        Assert.True(NewParser(off, "-wait-").Parse())
        Assert.False(off.wait)
    End Sub

    <Fact>
    Public Sub ValuesWithoutFlagAreUnflaggedArguments()
        Dim o As New Options
        ' -server takes "x" as its value, so only job1 and job2 are left as unflagged arguments,
        ' in order.
        Dim p = NewParser(o, "job1", "-server", "x", "job2")
        Assert.True(p.Parse())
        Assert.Equal({"job1", "job2"}, p.UnflaggedArguments)
        Assert.Equal("x", o.server)
    End Sub

    <Fact>
    Public Sub HelpRequestGivesUsageSummaryWithGroups()
        ' /? makes Parse return False with HelpRequested set, even though -server:x is valid.
        Dim p = NewParser(New Options, "-server:x", "/?")
        p.AddGroup("Output", "Where the results go.")
        Assert.False(p.Parse())
        Assert.True(p.HelpRequested)
        Dim usage = p.GetUsageSummary()
        Dim nl = Environment.NewLine
        Assert.Matches("-server:""serverName"" +Server to use\. Default value: ""local""\.", usage)
        Assert.Contains("-wait[{+|-}]", usage)
        ' A group heading is a 70-dash rule, the group name, its description and another rule, one
        ' per line.
        Assert.Contains(New String("-"c, 70) & nl & "Output" & nl & "Where the results go." & nl & New String("-"c, 70), usage)
        Assert.True(usage.IndexOf("-server") < usage.IndexOf("Output") AndAlso usage.IndexOf("Output") < usage.IndexOf("-log"))
        Assert.Contains("-!responsefilehelp", usage)
    End Sub

    <Fact>
    Public Sub ResponseFileSuppliesValuesAndCommandLineWins()
        Dim f = Path.GetTempFileName()
        ' The XML comment is skipped, "yes" sets a boolean, and repeated elements fill the
        ' repeatable list.
        File.WriteAllText(f, "<parameters><!-- c --><server>beta</server><wait>yes</wait><agents>x</agents><agents>y</agents><count>7</count><mode>Slow</mode></parameters>")
        Dim o As New Options
        ' -count:9 comes before the @file yet overrides the file's 7; every other value comes from
        ' the file.
        Dim p = NewParser(o, "-count:9", "@" & f)
        Assert.True(p.Parse(), p.GetAllMessages())
        ' The file is deleted only after Parse, because it is read during Parse.
        File.Delete(f)
        Assert.Equal("beta", o.server)
        Assert.True(o.wait)
        Assert.Equal({"x", "y"}, o.agents)
        Assert.Equal(ModeEnum.Slow, o.mode)
        Assert.Equal(9, o.count)
    End Sub

    <Flags> Public Enum ColorsEnum
        Red = 1
        Blue = 2
    End Enum

    Public Class FlagsOptions
        <CommandLineEnumArgument("colors", False, GetType(ColorsEnum), "r|Red|b|Blue", "Colors.")> Public colors As ColorsEnum = ColorsEnum.Red
    End Class

    ' A flags enum's combined value is written to the parameter file as its flags, and reads back.
    <Fact>
    Public Sub AFlagsEnumValueIsWrittenToTheParameterFileAsItsFlags()
        Dim f = "colors.xml"
        ' -colors:rb combines r (Red) and b (Blue); -!xmlparameterfile writes the parsed values to
        ' colors.xml in the current directory.
        Dim p = NewParser(New FlagsOptions, "-colors:rb", "-!xmlparameterfile", f)
        Assert.True(p.Parse(), p.GetAllMessages())
        Assert.Contains("<colors>rb</colors>", File.ReadAllText(f))
        Dim o As New FlagsOptions
        p = NewParser(o, "@" & f)
        Assert.True(p.Parse(), p.GetAllMessages())
        File.Delete(f)
        ' Reading the file back gives Red Or Blue, which is 3.
        Assert.Equal(ColorsEnum.Red Or ColorsEnum.Blue, o.colors)
    End Sub

    <Fact>
    Public Sub ResponseFileHelpIsShownInPlaceOfUsage()
        ' Response file help takes the place of the usage summary: the XML outline appears, no
        ' "{0}" placeholder is left, and the options list is omitted.
        Dim p = NewParser(New Options, "-!responsefilehelp")
        Assert.False(p.Parse())
        Assert.True(p.HelpRequested)
        Dim help = p.GetUsageSummary()
        Assert.Contains("<parameters>", help)
        Assert.DoesNotContain("{0}", help)
        Assert.DoesNotContain("-server", help)
    End Sub

    <Theory>
    <InlineData("-bogus", "Error: Unrecognized parameter: ""bogus""")>
    <InlineData("-count:abc", "Error: Option ""count"": Invalid value: abc")>
    <InlineData("-mode:zzz", "Error: Option ""mode"": Invalid value: zzz")>
    <InlineData("-server", "Error: Option ""server"": No value specified")>
    <InlineData("@/no/such/file.xml", "Error: Invalid response file: /no/such/file.xml")>
    Public Sub BadArgumentsFailWithAMessage(arg As String, message As String)
        ' Each case passes a single bad argument, and the message expected for it must appear
        ' among the parser's messages.
        Dim p = NewParser(New Options, arg)
        Assert.False(p.Parse())
        Assert.Contains(message, p.GetAllMessages())
    End Sub

    <Fact>
    Public Sub ResponseFileWithWrongRootOrUnknownElementFails()
        Dim f = Path.GetTempFileName()
        ' An element that matches no option is rejected.
        File.WriteAllText(f, "<parameters><nosuch>1</nosuch></parameters>")
        Dim p = NewParser(New Options, "@" & f)
        Assert.False(p.Parse())
        Assert.Contains("Unrecognized parameter in response file", p.GetAllMessages())
        ' The same file is rewritten with a root other than <parameters>, which is rejected before
        ' its elements are read.
        File.WriteAllText(f, "<options><server>x</server></options>")
        p = NewParser(New Options, "@" & f)
        Assert.False(p.Parse())
        File.Delete(f)
        Assert.Contains("Root element must be ""<parameters>""", p.GetAllMessages())
    End Sub
End Class
