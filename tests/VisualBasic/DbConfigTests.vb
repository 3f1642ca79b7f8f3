Imports System.Diagnostics
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports adtdbconfig

' 024, database configuration. Its Main runs in this process while no step reaches OleDb (whose finalizer
' ends a Mono process); the database steps run adtdbconfig.exe, whose config keeps it alive. This machine has
' no SQL Server, no SQL Express installer and no service controller.
Public Class DbConfigTests
    Implements IDisposable

    Private Const DatabaseKey As String = "SOFTWARE\RenroTia\adTempus\Database"

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree(DatabaseKey, False)
    End Sub

    ' Main with these arguments and fresh options; each SimpleUI message is noted and closed once it can be.
    Private Shared Function RunMain(texts As List(Of String), answer As Action(Of Form), ParamArray args As String()) As Integer
        Dim code As Integer = -1
        main.options = New main.ProgramOptions()
        Dialogs.Run(Sub() code = main.Main(args),
                    Sub(f)
                        Dim ui = TryCast(f, SimpleUI)
                        If ui IsNot Nothing AndAlso ui.btnClose.Enabled Then
                            texts.Add(ui.outputWindow.Text)
                            ui.Close()
                        ElseIf answer IsNot Nothing Then
                            answer(f)
                        End If
                    End Sub)
        Return code
    End Function

    <Fact>
    Public Sub HelpAnUnknownOptionAndDebugCommandLineShowTheirMessage()
        Dim texts As New List(Of String)
        Assert.Equal(8, RunMain(texts, Nothing, "/?"))
        Assert.Equal(8, RunMain(texts, Nothing, "/bogus"))
        Assert.Equal(0, RunMain(texts, Nothing, "/debugcommandline", "/ui:n"))
        Assert.Contains("-configuredb", texts(0))
        Assert.Contains("bogus", texts(1))
        Assert.Equal("Command-line parameters:" & Environment.NewLine & "/debugcommandline" & Environment.NewLine & "/ui:n" & Environment.NewLine, texts(2))
    End Sub

    ' The simple window: s waits to be closed, showing the steps (the setup program is not here); a closes by
    ' itself, e when the steps succeed, and a restart alone reports its own outcome (it fails here, with no service).
    <Fact>
    Public Sub TheSimpleUIRunsTheChosenSteps()
        Dim texts As New List(Of String)
        Assert.Equal(8, RunMain(texts, Nothing, "/ui:s", "/installexpress"))
        Assert.Contains("The SQL Server setup program could not be started", texts(0))
        Assert.Contains("Setup Failed", texts(0))
        Assert.Equal(8, RunMain(texts, Nothing, "/ui:a", "/installexpress"))
        Assert.Equal(0, RunMain(texts, Nothing, "/ui:e", "/restartservice"))
        Assert.Single(texts)
        Assert.Equal(0, RunMain(texts, Nothing, "/ui:s", "/restartservice"))
        Assert.Contains("Could not restart the adTempus service", texts(1))
    End Sub

    ' The wizard (/ui:w, the default) walked to its last page with only "Configure adTempus to use the database":
    ' the connection goes to the registry and Main exits with 0.
    <Fact>
    Public Sub TheWizardWalksItsPagesAndConfiguresTheConnection()
        Dim pages As New List(Of String)
        Dim last As Object = Nothing
        Dim code As Integer = RunMain(New List(Of String), Sub(f)
            Dim wizard = TryCast(f, dbinstall)
            If wizard Is Nothing OrElse pages.LastOrDefault() = "Setup Succeeded" Then Return
            Dim page = wizard.Wizard.SelectedPage
            If page Is wizard.PageProgress Then
                If page.PageCaption = "Setup Succeeded" Then
                    pages.Add(page.PageCaption)
                    Dialogs.Click(wizard, "Finish")
                End If
                Return
            End If
            If page Is last Then Return
            last = page
            pages.Add(page.PageCaption)
            wizard.cbCreateDatabase.Checked = False
            wizard.cbRestartService.Checked = False
            Dialogs.Click(wizard, "&Next >")
        End Sub)

        Assert.Equal(0, code)
        Assert.Equal({"", "SQL Server Required", "SQL Server Options", "SQL Server Authentication", "Select Actions", "Ready to Install", "Setup Succeeded"}, pages)
        Assert.Equal("Provider=SQLOLEDB;server=.;database=adtempus_" & SystemInformation.ComputerName.Replace("-", "_") & "; Integrated Security=SSPI",
                     Registry.LocalMachine.OpenSubKey(DatabaseKey).GetValue("connectionString"))
    End Sub

    ' Without a window, the database step fails at its connection: OleDb is not in Mono (run as adtdbconfig.exe,
    ' whose config outlives the connection's finalizer).
    <Theory>
    <InlineData(8, "/ui:n /configuredb")>
    <InlineData(0, "/ui:n /configuredb /suppressexitcode")>
    Public Sub TheDatabaseStepFailsAtItsConnection(expected As Integer, args As String)
        Using p As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adtdbconfig.exe") & """ " & args) With {.UseShellExecute = False})
            Assert.True(p.WaitForExit(60000))
            Assert.Equal(expected, p.ExitCode)
        End Using
        Assert.Null(Registry.LocalMachine.OpenSubKey(DatabaseKey))
    End Sub
End Class
