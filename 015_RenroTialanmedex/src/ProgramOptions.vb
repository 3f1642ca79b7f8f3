' Declares the licence manager's command-line switches as public fields of one options object,
' with each field's attribute giving the switch name, a value placeholder where the switch takes
' one, and its help text. Fields keep their initial values when a switch is absent, so string
' switches stay "" and flags stay False. The two UI-level enums are filled from one-letter choices
' listed in their attributes. NoLicenseButtons starts at 7 rather than 0, so every choice is
' offered unless the switch says otherwise.
Imports RenroTia.CommandLineParser

''' <summary>
''' The licence manager's command line, read by main.ProcessCommands. Arguments without a flag are
''' licence files to import. Strings start as "" for the Length tests in main.
''' </summary>
Class ProgramOptions

    ''' <summary>
    ''' How much the program may show. Ordered: a message is shown when the level is at least the
    ''' one it needs, otherwise it goes to the console.
    ''' </summary>
    Enum UILevelEnum
        ''' <summary>
        ''' Members keep their declared order, 0 to 3, so "at least" compares by that order: at
        ''' MessagesOnly (2), an error message needing ErrorMessagesOnly (1) is shown.
        ''' </summary>
        None
        ErrorMessagesOnly
        MessagesOnly
        Wizard
    End Enum

    ''' <summary>
    ''' The letters are given in the same order as UILevelEnum's members, each followed by its help
    ''' text after a "|".
    ''' </summary>
    <CommandLineEnumArgument("uilevel", False, GetType(UILevelEnum), "n|No messages (they are written to the console)|e|Error messages only|m|All messages|w|Messages, then the License Manager window", "What the program shows.")>
    Public UILevel As UILevelEnum = UILevelEnum.Wizard

    ''' <summary>
    ''' Six letters for the six installer levels, in declaration order; the default None leaves
    ''' UILevel in charge, as its help text says.
    ''' </summary>
    <CommandLineEnumArgument("installeruilevel", False, GetType(WindowsInstallerSupport.UILevelEnum), "n|None (UILevel applies)|b|Basic|r|Reduced|f|Full, in the background|p|Basic with progress|d|Default", "The UI level of the installer that runs the program; it sets UILevel.")>
    Public InstallerUILevel As WindowsInstallerSupport.UILevelEnum = WindowsInstallerSupport.UILevelEnum.None

    <CommandLineBooleanArgument("installing", False, "Run from the product's installer: OEM licences may be imported.")>
    Public Installing As Boolean = False

    <CommandLineBooleanArgument("debugcommandline", False, "Show the command line.")>
    Public DebugCommandLine As Boolean = False

    <CommandLineStringArgument("importfolder", False, "filespec", "Import the licence files that match, for example c:\licenses\*.adlc.")>
    Public ImportFolder As String = ""

    <CommandLineBooleanArgument("oemactivate", False, "After importfolder, activate the imported OEM licences online.")>
    Public OEMActivate As Boolean = False

    <CommandLineBooleanArgument("autoactivate", False, "Request a licence for licensecodes from the account online.")>
    Public AutoActivate As Boolean = False

    <CommandLineStringArgument("accountnumber", False, "account", "The licence account number.")>
    Public AccountNumber As String = ""

    <CommandLineStringArgument("accountpassword", False, "password", "The licence account's password.")>
    Public AccountPassword As String = ""

    ''' <summary>
    ''' One or more codes separated by ";", each optionally followed by a minimum and then a maximum
    ''' version, comma-separated, for example "A,1,2;B".
    ''' </summary>
    <CommandLineStringArgument("licensecodes", False, "code[,minversion[,maxversion]];...", "The licence codes to activate, check or return.")>
    Public LicenseCodes As String = ""

    <CommandLineBooleanArgument("returnoemlicenses", False, "Return the OEM licences that match licensecodes.")>
    Public ReturnOEMLicenses As Boolean = False

    <CommandLineBooleanArgument("promptreturn", False, "Ask, then return the licences that match licensecodes.")>
    Public PromptReturn As Boolean = False

    <CommandLineBooleanArgument("autoreturn", False, "Return the licences that match licensecodes without asking.")>
    Public AutoReturn As Boolean = False

    ''' <summary>
    ''' 0, the default, waits without a limit; any other value is a number of seconds.
    ''' </summary>
    <CommandLineIntegerArgument("promptwaitlimit", False, "seconds", "How long the return question waits for an answer (0 waits until answered).")>
    Public PromptWaitLimit As Integer = 0

    <CommandLineBooleanArgument("licensecheck", False, "Exit with 0 when a licence matches licensecodes, else with 1.")>
    Public LicenseCheck As Boolean = False

    <CommandLineStringArgument("nolicensedialog", False, "page", "When no licence matches licensecodes, show this page with the choices of nolicensebuttons.")>
    Public NoLicenseDialog As String = ""

    ''' <summary>
    ''' A sum of flags: 7 = 1 + 2 + 4 shows all three choices, and 3 shows only Activate and
    ''' Evaluation licence.
    ''' </summary>
    <CommandLineIntegerArgument("nolicensebuttons", False, "flags", "The choices on the no-licence page: 1 Activate, 2 Evaluation licence, 4 Continue evaluating (add them up).")>
    Public NoLicenseButtons As Integer = 7
End Class
