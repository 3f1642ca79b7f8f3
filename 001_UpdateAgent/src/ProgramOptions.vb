Imports RenroTia.CommandLineParser

''' <summary>
''' Fields are bound to switches by their attributes; the defaults apply when a switch is absent, so
''' no /action means ManualCheck, and strings start as "" for the Length tests in Module1.
''' </summary>
Class ProgramOptions

    ' product code
    <CommandLineStringArgument("product", False, "", "")> Public ProductCode As String = ""

    ' Where results should get written
    <CommandLineStringArgument("source", False, "", "")> Public Source As String = ""

    ''' <summary>
    ''' The action attribute lists name|description pairs in this enum's order, so reordering
    ''' members changes which name selects which action.
    ''' </summary>
    Enum ProgramActionEnum
        ' Display updates from front page
        ManualCheck

        ' Show updates at command line
        ShowUpdates

        ' set machine ID
        SetMachineID

        ' run agent
        RunAgent

        ' automated background check: show updates only if any
        ' found
        AutoCheck

        ' kill all running instances of agent
        Kill

    End Enum

    ' Action to take
    <CommandLineEnumArgument("action", False, GetType(ProgramActionEnum), "check|Interactive|showupdates|show updates|setid|Set machine ID|agent|run agent|autocheck|Auto check|kill|kill", "")> _
    Public Action As ProgramActionEnum = ProgramActionEnum.ManualCheck

    ' Ignore past run results when making a call
    <CommandLineBooleanArgument("force", False, "")> Public ForceCheck As Boolean = False

    ' Treat all updates as critical this time
    <CommandLineBooleanArgument("forcecritical", False, "")> Public ForceCritical As Boolean = False

    <CommandLineBooleanArgument("silent", False, "")> Public Silent As Boolean = True

    ' show errors?
    <CommandLineBooleanArgument("showerrors", False, "")> Public ShowErrors As Boolean = False

    ' Delete source after loading?
    <CommandLineBooleanArgument("deletesource", False, "")> Public DeleteSource As Boolean = False

    ' Product name
    <CommandLineStringArgument("productname", False, "", "")> Public ProductName As String = ""

    ' Window title
    <CommandLineStringArgument("title", False, "", "")> Public Title As String = ""
End Class
