' Drives the update agent as a child Mono process against a temp-folder machine that the
' constructor builds and Dispose deletes, one per test. Start points the child's HOME, Mono
' registry and product list at that folder. Run waits for an exit code, while StaysOpen counts a
' process still alive after ten seconds as one showing a window. SetUserValue and
' CacheEarlierCheck write the user registry values and cached reply that the agent's actions read,
' and Reply builds the message XML.
Imports System.Diagnostics
Imports System.Net

''' <summary>
''' Runs adupdateagent.exe as a user does, each test on a machine of its own: a Mono registry, a home
''' folder and a Windows Installer product list (stubs/msi) in a temp folder, with one product
''' registered and installed with its feature Console. Its code has letters, which Mono's registry keeps in
''' lower case, while the console passes them in upper case.
''' </summary>
Public Class UpdateAgentTests
    Implements IDisposable

    Private Const Code As String = "{6FACFD13-2222-3333-4444-55555555ABCD}"
    Private ReadOnly root As String = Path.Combine(Path.GetTempPath(), "adupdateagent-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Creating the key's folder is enough to register the product in the machine hive;
        ' CreateDirectory also creates root itself.
        Directory.CreateDirectory(KeyFolder("machine/LocalMachine", "registered products/" & Code))
        ' Each line holds code, property and value separated by tabs: the product's name and its
        ' installed feature Console.
        File.WriteAllText(Path.Combine(root, "products.txt"), Code & vbTab & "ProductName" & vbTab & "Job Scheduler" & vbLf & Code & vbTab & "Feature" & vbTab & "Console" & vbLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(root, True)
    End Sub

    Private Function KeyFolder(ByVal hive As String, ByVal subKey As String) As String
        ' Lower-cases the whole path below the hive, so Code's letters land on disk as
        ' {6facfd13-2222-3333-4444-55555555abcd}.
        Return Path.Combine(root, hive, ("software/renrotia/update manager/" & subKey).ToLowerInvariant())
    End Function

    ''' <summary>Writes one value under HKCU\Software\RenroTia\Update Manager\subKey, as Mono keeps it.</summary>
    Private Sub SetUserValue(ByVal subKey As String, ByVal name As String, ByVal type As String, ByVal value As String)
        Dim folder = KeyFolder("home/.mono/registry/CurrentUser", subKey)
        Directory.CreateDirectory(folder)
        ' The file is rewritten whole, so a key holds only the last value set;
        ' AgentRunsOnlyWhenEnabled relies on this to switch 0 to 1.
        File.WriteAllText(Path.Combine(folder, "values.xml"), String.Format("<values><value name=""{0}"" type=""{1}"">{2}</value></values>", name, type, value))
    End Sub

    Private ReadOnly Property CacheFile As String
        Get
            ' Where the agent keeps the last reply for the product, below the HOME that Start
            ' passes to the child.
            Return Path.Combine(root, "home/.config/RenroTia/Update Manager/1/Products", Code.ToLowerInvariant(), "updates.xml")
        End Get
    End Property

    ''' <summary>An earlier check, made just now, left a reply with one unread message.</summary>
    Private Sub CacheEarlierCheck()
        Directory.CreateDirectory(Path.GetDirectoryName(CacheFile))
        File.WriteAllText(CacheFile, Reply("Console"))
        SetUserValue("1/products/" & Code, "LastUpdateCheck", "string", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"))
    End Sub

    ''' <summary>A reply with one message for each feature named.</summary>
    Private Shared Function Reply(ByVal ParamArray features() As String) As String
        ' The tripled braces give a literal pair around the feature, so Reply("Console") yields
        ' messageID="{Console}" with headline "For Console".
        Return "<InformationReply>" & String.Concat(features.Select(Function(f) String.Format("<Message messageID=""{{{0}}}"" messageTimestamp=""2024-05-01T00:00:00"" messageType=""general"" priority=""low"" appliesToProduct=""{1}"" appliesToFeature=""{0}""><headline>For {0}</headline></Message>", f, Code))) & "</InformationReply>"
    End Function

    Private Function Start(ByVal args() As String) As Process
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adupdateagent.exe")
        ' Arguments are joined with single spaces and no quoting, so each must be free of spaces;
        ' stderr is redirected for Run and StaysOpen to read.
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & String.Join(" ", args)) With {.UseShellExecute = False, .RedirectStandardError = True}
        info.EnvironmentVariables("HOME") = Path.Combine(root, "home")
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(root, "machine")
        info.EnvironmentVariables("MSI_PRODUCT_LIST") = Path.Combine(root, "products.txt")
        ' MONO_IOMAP=all lets Mono match paths regardless of case and separator.
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    Private Function Run(ByVal ParamArray args() As String) As Integer
        Using p = Start(args)
            ' Stderr is drained though unused, so the child cannot block on a full pipe.
            p.StandardError.ReadToEndAsync()
            Assert.True(p.WaitForExit(60000), "still running")
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>True when the program still shows its window after ten seconds, having failed nowhere; it is then ended.</summary>
    Private Function StaysOpen(ByVal ParamArray args() As String) As Boolean
        Using p = Start(args)
            Dim errors = p.StandardError.ReadToEndAsync()
            ' An exit within ten seconds counts as closed; otherwise the process is killed, and
            ' the second WaitForExit lets it end before the stderr result is read.
            Dim open = Not p.WaitForExit(10000)
            If open Then p.Kill()
            p.WaitForExit()
            Assert.DoesNotContain("Exception", errors.Result)
            Return open
        End Using
    End Function

    <Fact>
    Public Sub ShowUpdatesShowsTheMessagesThatApply()
        Dim source = Path.Combine(root, "source.xml")
        ' Without arguments the agent exits with 201; a source whose only message targets
        ' WebConsole, a feature not installed, gives 1; a Console message keeps the window open,
        ' and /deletesource removes the file.
        Assert.Equal(201, Run("/action:showupdates"))
        File.WriteAllText(source, Reply("WebConsole"))
        Assert.Equal(1, Run("/action:showupdates", "/source:" & source, "/product:" & Code))
        File.WriteAllText(source, Reply("Console", "WebConsole"))
        Assert.True(StaysOpen("/action:showupdates", "/source:" & source, "/product:" & Code, "/deletesource"))
        Assert.False(File.Exists(source))
    End Sub

    <Fact>
    Public Sub CheckAsksTheUpdateServerWhichRefuses()
        Dim asked As String = Nothing
        Using server As New HttpListener
            server.Prefixes.Add("http://localhost:8088/UpdateService/")
            server.Start()
            ' Only the first request is answered, with a SOAP fault and status 500; its SOAPAction
            ' header is kept for the check below.
            server.BeginGetContext(Sub(result)
                                       Dim context = server.EndGetContext(result)
                                       asked = context.Request.Headers("SOAPAction")
                                       Dim fault = Text.Encoding.UTF8.GetBytes("<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body><soap:Fault><faultcode>soap:Server</faultcode><faultstring>Refused</faultstring></soap:Fault></soap:Body></soap:Envelope>")
                                       context.Response.StatusCode = 500
                                       context.Response.ContentType = "text/xml"
                                       context.Response.OutputStream.Write(fault, 0, fault.Length)
                                       context.Response.Close()
                                   End Sub, Nothing)
            Assert.True(StaysOpen("/action:check"))
        End Using
        Assert.Equal("""http://www.updates.example/UpdateService/GetUpdates""", asked)
        ' A refused check leaves no cached reply behind.
        Assert.False(File.Exists(CacheFile))
    End Sub

    <Fact>
    Public Sub AutoCheckShowsUnreadMessagesOnly()
        ' Without a cached reply autocheck exits 0; with one unread message from a recent check it
        ' stays open.
        Assert.Equal(0, Run("/action:autocheck"))
        CacheEarlierCheck()
        Assert.True(StaysOpen("/action:autocheck"))
    End Sub

    <Fact>
    Public Sub AgentRunsOnlyWhenEnabled()
        CacheEarlierCheck()
        ' With BackgroundAgentEnabled 0 the agent exits 0 despite the cached message; with 1 it
        ' shows it.
        SetUserValue("1", "BackgroundAgentEnabled", "int", "0")
        Assert.Equal(0, Run("/action:agent"))
        SetUserValue("1", "BackgroundAgentEnabled", "int", "1")
        Assert.True(StaysOpen("/action:agent"))
    End Sub

    <Fact>
    Public Sub SetIdKeepsTheMachineId()
        ' An empty subKey gives the Update Manager key itself in the machine hive.
        Dim values = Path.Combine(KeyFolder("machine/LocalMachine", ""), "values.xml")
        Assert.Equal(0, Run("/action:setid"))
        Dim first = File.ReadAllText(values)
        Assert.Contains("MachineID", first)
        Assert.Equal(0, Run("/action:setid"))
        ' The second run leaves values.xml unchanged, so the first MachineID is kept.
        Assert.Equal(first, File.ReadAllText(values))
    End Sub

    <Fact>
    Public Sub KillSucceeds()
        Assert.Equal(0, Run("/action:kill"))
    End Sub

End Class
