' Drives the web console over HTTP as a browser would, while jobs are created and run through the
' client library against a per-test store. One web host is started for the class on a free
' loopback port, and each test gets its own cookie-keeping HttpClient. Get and Post keep the last
' page body and its final address in page and address. Name, Link, ClickLink and ClickRow read
' that page, so each helper works on whatever the previous request returned. Post rebuilds the
' page's form the way a browser would, so postbacks carry the same hidden state.
Imports System.Net
Imports System.Net.Http
Imports System.Net.Sockets
Imports System.Text.RegularExpressions
Imports RenroTia.adTempus.Client

' The web console (009) used as a browser uses it: requests through the web host (stubs/WebHost) to its pages,
' on jobs saved through the scheduler's client library, over a store of the test's own.
Public Class WebConsoleTests
    ''' <summary>
    ''' Asks the OS for a free port once, for every test in the class to share.
    ''' </summary>
    Private Shared ReadOnly Port As Integer = FreePort()
    ''' <summary>
    ''' Lazy starts the host on first use, when the first constructor reads Host.Value; later tests
    ''' reuse the same running host.
    ''' </summary>
    Private Shared ReadOnly Host As New Lazy(Of WebHost.WebHost)(Function() WebHost.WebHost.Start(SiteFolder(), Port))
    Private ReadOnly scheduler As Scheduler
    ''' <summary>
    ''' The cookie container keeps the login session between requests, so a test stays logged in
    ''' after LogIn.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer}) With {.BaseAddress = New Uri("http://127.0.0.1:" & Port & "/")}
    ''' <summary>
    ''' Body of the last response; Name, Link, Post and ClickLink all search this text.
    ''' </summary>
    Private page As String = ""
    ''' <summary>
    ''' Final address of the last response after any redirect; Post resolves the form's action
    ''' against it.
    ''' </summary>
    Private address As Uri

    Public Sub New()
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", Path.Combine(Path.GetTempPath(), "web-" & Guid.NewGuid().ToString("N") & ".xml"))
        scheduler = New Application().Connect("", "")
        ' A credential profile for the current user with the password "secret", which
        ' LogIn("secret") must match and LogIn("wrong") must not.
        Dim profile As CredentialProfile = scheduler.CreateObject(ClassIDEnum.CredentialProfile)
        profile.UserID = Environment.UserName
        profile.SetPassword("secret")
        profile.Save()
        Assert.NotNull(Host.Value)
    End Sub

    Private Shared Function FreePort() As Integer
        ' Binding port 0 makes the OS choose a free port; the listener is stopped at once so the
        ' web host can bind that port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    Private Shared Function SiteFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(folder, "ADT.slnx"))
            ' Climbs one directory per pass. Trimming the trailing separator first makes
            ' GetDirectoryName return the parent rather than the same folder.
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return Path.Combine(folder, "009_RenroTiaadTempusWebConsole", "src")
    End Function

    ' A job in group "Nightly" (whose variable TARGET is "tape") whose one step runs the shell command, its
    ' console output captured.
    Private Function SaveJob(name As String, command As String) As Job
        ' The group is created only on the first call in a test; later calls attach their jobs to
        ' the same group.
        Dim group As JobGroup = scheduler.GetObjectsForClass(ClassIDEnum.JobGroup).Cast(Of JobGroup)().FirstOrDefault(Function(g) g.Name = "Nightly")
        If group Is Nothing Then
            group = scheduler.CreateObject(ClassIDEnum.JobGroup)
            group.Name = "Nightly"
            Dim variable As JobVariable = scheduler.CreateObject(ClassIDEnum.JobVariable)
            variable.Name = "TARGET"
            variable.Value = "tape"
            ' Putting TARGET into the environment is what lets the shell command read it as
            ' $TARGET.
            variable.AddToEnvironment = True
            group.JobVariables.Add(variable)
            group.Save()
        End If
        Dim job As Job = scheduler.CreateObject(ClassIDEnum.Job)
        job.Name = name
        job.Group = group
        Dim jobStep As JobStep = scheduler.CreateObject(ClassIDEnum.JobStep)
        jobStep.Description = "Copy"
        Dim task As ProgramExecutionTask = scheduler.CreateObject(ClassIDEnum.ProgramExecutionTask)
        task.ExecutionTarget = "/bin/sh"
        task.CommandLineParameters = "-c """ & command & """"
        task.WindowMode = 5
        jobStep.Task = task
        job.Steps.Add(jobStep)
        job.Save()
        Return job
    End Function

    ' Runs the job through the client library and waits until it has run (or only until it runs).
    Private Sub Run(job As Job, Optional waitForEnd As Boolean = True)
        ' The execution count before starting tells a finished run apart from an earlier one.
        Dim runs As Integer = job.GetStatus(True).TotalExecutions
        job.ExecuteJob(New JobExecutionOptions)
        ' Waits for the count to grow when waitForEnd is True, or only for an active instance
        ' otherwise. The latter is used for "sleep 20" jobs that the test ends itself.
        WaitFor(Function() If(waitForEnd, job.GetStatus(True).TotalExecutions > runs, job.GetStatus(True).ActiveInstances > 0))
    End Sub

    Private Shared Sub WaitFor(condition As Func(Of Boolean))
        ' Polls every 100 ms and fails the test through the assertion once 30 s have passed.
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do Until condition()
            Assert.True(Date.Now < deadline, "Timed out.")
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    Private Function [Get](url As String) As String
        ' Blocks on the task; RequestUri of the response's request is the address after redirects,
        ' which LogInRefusesAWrongPassword checks.
        Dim response As HttpResponseMessage = client.GetAsync(url).Result
        address = response.RequestMessage.RequestUri
        page = response.Content.ReadAsStringAsync().Result
        Return page
    End Function

    ' The full name of the page's field or control whose name ends as given.
    Private Function Name(suffix As String) As String
        ' Matches a name of word characters and $ that ends in $ plus the suffix and is followed
        ' by a quote or &. For example, "a$b$jobGrid" followed by &#39; gives "a$b$jobGrid". It
        ' returns an empty string when nothing matches.
        Return Regex.Match(page, "([\w$]*\$" & Regex.Escape(suffix) & ")(?=[""&'])").Groups(1).Value
    End Function

    ' Posts the page's form back: its fields as they are, the values given (by name ending), and the event.
    Private Function Post(values As Dictionary(Of String, String), Optional target As String = "", Optional argument As String = "") As String
        Dim form As New Dictionary(Of String, String)
        ' Takes hidden, text, password and checkbox inputs; a checkbox counts only when checked,
        ' as in a browser, and each value is HTML-decoded.
        For Each input As Match In Regex.Matches(page, "<input (?=[^>]*type=""(hidden|text|password|checkbox)"")[^>]*name=""([^""]*)""[^>]*>")
            If input.Groups(1).Value <> "checkbox" OrElse input.Value.Contains("checked") Then
                form(input.Groups(2).Value) = WebUtility.HtmlDecode(Regex.Match(input.Value, "value=""([^""]*)""").Groups(1).Value)
            End If
        Next
        ' For each select, the first option marked selected before its closing tag supplies the
        ' value.
        For Each selected As Match In Regex.Matches(page, "<select name=""([^""]*)""(?:(?!</select>).)*?selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline)
            form(selected.Groups(1).Value) = selected.Groups(2).Value
        Next
        form("__EVENTTARGET") = target
        form("__EVENTARGUMENT") = argument
        ' Given values replace the page's own, keyed by the full field name that Name finds on the
        ' current page.
        For Each value As KeyValuePair(Of String, String) In values
            form(Name(value.Key)) = value.Value
        Next
        ' The action is HTML-decoded because the page encodes characters such as &amp; inside the
        ' attribute.
        Dim action As String = WebUtility.HtmlDecode(Regex.Match(page, "<form method=""post"" action=""([^""]*)""").Groups(1).Value)
        Dim response As HttpResponseMessage = client.PostAsync(New Uri(address, action), New FormUrlEncodedContent(form)).Result
        address = response.RequestMessage.RequestUri
        page = response.Content.ReadAsStringAsync().Result
        Return page
    End Function

    Private Sub Click(button As String)
        ' A submit button is sent by including its name; the value is not checked by the page
        ' here.
        Post(New Dictionary(Of String, String) From {{button, "x"}})
    End Sub

    ' Follows a postback link (tree node, tool bar button) by its text.
    Private Sub ClickLink(text As String)
        ' Reads the target and argument from a __doPostBack call, written with &#39; quotes in the
        ' page, on a link whose text is exactly the one given.
        Dim link As Match = Regex.Match(page, "__doPostBack\(&#39;([^&]*)&#39;,&#39;([^&]*)&#39;\)""[^>]*>" & Regex.Escape(text) & "<")
        Assert.True(link.Success, "No link " & text)
        Post(New Dictionary(Of String, String), link.Groups(1).Value, link.Groups(2).Value)
    End Sub

    Private Sub ClickRow(grid As String, index As Integer)
        ' A grid row click is a postback to the grid with the argument RowClick$ and the row
        ' index, with 0 for the first row.
        Post(New Dictionary(Of String, String), Name(grid), "RowClick$" & index)
    End Sub

    ' The address of the page's first link to the page named.
    Private Function Link(target As String) As String
        ' The first link whose path starts with / and contains the page name; an empty string if
        ' there is none.
        Return WebUtility.HtmlDecode(Regex.Match(page, "href=""(/[^""]*" & Regex.Escape(target) & "[^""]*)""").Groups(1).Value)
    End Function

    Private Sub LogIn(password As String)
        ' After a failed login the browser is still on login.aspx, so the second attempt posts
        ' from that page without fetching it again.
        If address Is Nothing OrElse Not address.AbsolutePath.EndsWith("login.aspx") Then [Get]("login.aspx")
        Post(New Dictionary(Of String, String) From {{"userNameBox", Environment.UserName}, {"passwordBox", password}, {"btnLogin", "Log in"}})
    End Sub

    Private Sub OpenNightly()
        LogIn("secret")
        [Get]("console.aspx?node=Jobs/Nightly")
    End Sub

    <Fact>
    Public Sub LogInRefusesAWrongPassword()
        ' Without a session, the console redirects to the login page.
        [Get]("console.aspx")
        Assert.Equal("/login.aspx", address.AbsolutePath)
        LogIn("wrong")
        Assert.Contains("Login failed: The password of", page)
        LogIn("secret")
        Assert.Equal("/console.aspx", address.AbsolutePath)
    End Sub

    <Fact>
    Public Sub DeepLinkSelectsTheGroupInTheTree()
        SaveJob("Backup", "true")
        OpenNightly()
        Assert.Contains("class=""selected"">Nightly<", page)
        Assert.Contains("<td>Backup</td>", page)
    End Sub

    <Fact>
    Public Sub ClickingAGroupListsItsJobs()
        SaveJob("Backup", "true")
        LogIn("secret")
        ' Right after login no group is selected, so Backup is not listed until Nightly is
        ' clicked.
        Assert.DoesNotContain("<td>Backup</td>", page)
        ClickLink("Nightly")
        Assert.Contains("<td>Backup</td>", page)
    End Sub

    <Fact>
    Public Sub SelectedJobShowsItsRunsMessagesAndStatistics()
        Run(SaveJob("Backup", "true"))
        OpenNightly()
        ClickRow("jobGrid", 0)
        Assert.Contains("<td>1</td><td>Complete</td>", page)
        Assert.Contains("Job &quot;Backup&quot; started (instance 1).", page)
        Assert.Contains("<th>Runs</th><td>1</td>", page)
    End Sub

    ' The job's own variable is offered, its value winning over the group's of the same name.
    <Fact>
    Public Sub RunsAJobWithTheVariableValuesEntered()
        ' The command succeeds only when TARGET is "disk", so a successful run proves the value
        ' typed into the form reached the step's environment.
        Dim job As Job = SaveJob("Backup", "test $TARGET = disk")
        Dim variable As JobVariable = scheduler.CreateObject(ClassIDEnum.JobVariable)
        variable.Name = "TARGET"
        variable.Value = "shelf"
        job.JobVariables.Add(variable)
        job.Save()
        OpenNightly()
        ClickRow("jobGrid", 0)
        [Get](Link("runjob.aspx"))
        ' The form offers the job's "shelf", not the group's "tape".
        Assert.Matches("<th>TARGET</th>\s*<td><input [^>]*value=""shelf""", page)
        Post(New Dictionary(Of String, String) From {{"newValue", "disk"}, {"btnRun", "Run"}})
        Assert.Contains("The job \Nightly\Backup was started.", page)
        WaitFor(Function() job.GetStatus(True).TotalExecutions = 1)
        Assert.Equal(JobStatusEnum.ADT_STATUS_SUCCESS, job.GetStatus(True).Status)
    End Sub

    <Fact>
    Public Sub JobMonitorShowsRunningAndPastRuns()
        Run(SaveJob("Backup", "true"))
        Dim sleeper As Job = SaveJob("Sleeper", "sleep 20")
        Run(sleeper, False)
        LogIn("secret")
        [Get]("console.aspx?node=Job%20Monitor")
        ' The page was fetched while Sleeper was running; terminating it now only spares waiting
        ' out its 20 s.
        sleeper.Terminate(0, 0)
        Assert.Contains("<td>\Nightly\Backup</td><td>1</td><td>Complete</td>", page)
        Assert.Contains("<td>\Nightly\Sleeper</td><td>2</td><td>Running</td>", page)
    End Sub

    <Fact>
    Public Sub AlertsAreListedAndAcknowledged()
        Run(SaveJob("Fails", "exit 3"))
        LogIn("secret")
        [Get]("console.aspx?node=Alerts")
        Assert.Contains("Job &quot;Fails&quot; ended with status ADT_STATUS_ERROR.", page)
        ClickRow("messageGrid", 0)
        ClickLink("Acknowledge")
        ' Acknowledging the first row removes only the job-end alert, leaving the step failure
        ' listed.
        Assert.DoesNotContain("Job &quot;Fails&quot; ended with status ADT_STATUS_ERROR.", page)
        Assert.Contains("Step 1 failed.", page)
        Click("btnAcknowledgeAll")
        Assert.Contains("No records to display.", page)
    End Sub

    <Fact>
    Public Sub FailedJobsAreListedAndAcknowledged()
        Dim job As Job = SaveJob("Fails", "exit 3")
        Run(job)
        ' Two failed runs give two rows, so acknowledging one leaves exactly one.
        Run(job)
        LogIn("secret")
        [Get]("console.aspx?node=Failed%20Jobs")
        Assert.Equal(2, Regex.Matches(page, "<td>\\Nightly\\Fails</td>").Count)
        ClickRow("instanceGrid", 0)
        ClickLink("Acknowledge")
        Assert.Equal(1, Regex.Matches(page, "<td>\\Nightly\\Fails</td>").Count)
        Click("btnAcknowledgeAll")
        Assert.Contains("No records to display.", page)
    End Sub

    <Fact>
    Public Sub ViewsAndTerminatesARun()
        Dim job As Job = SaveJob("Sleeper", "sleep 20")
        Run(job, False)
        OpenNightly()
        ClickRow("jobGrid", 0)
        ClickRow("instanceGrid", 0)
        ' The terminate link is read before Get replaces page with the instance view.
        Dim terminate As String = Link("terminatejob.aspx")
        [Get](Link("viewinstance.aspx"))
        Assert.Contains("<th>Status</th><td>Running</td>", page)
        [Get](terminate)
        Click("btnTerminate")
        Assert.Contains("Termination of the run was requested.", page)
        WaitFor(Function() job.GetStatus(True).Status = JobStatusEnum.ADT_STATUS_ABORTED_BY_USER)
    End Sub

    <Fact>
    Public Sub ViewsAMessageAndAStep()
        Run(SaveJob("Backup", "echo done"))
        OpenNightly()
        ClickRow("jobGrid", 0)
        ClickRow("instanceGrid", 0)
        ClickRow("messageGrid", 0)
        ' Saved before leaving the page, to come back to the instance view after the message.
        Dim viewInstance As String = Link("viewinstance.aspx")
        [Get](Link("viewmessage.aspx"))
        Assert.Contains("<th>Message</th><td>Job &quot;Backup&quot; ended with status ADT_STATUS_SUCCESS.</td>", page)
        [Get](viewInstance)
        ClickRow("stepGrid", 0)
        [Get](Link("viewstep.aspx"))
        Assert.Contains("<h2>Step 1 Copy</h2>", page)
        Assert.Contains("<th>Result</th><td>0</td>", page)
    End Sub

    <Fact>
    Public Sub DownloadsACapturedFile()
        Run(SaveJob("Backup", "echo done"))
        OpenNightly()
        ClickRow("jobGrid", 0)
        ClickRow("instanceGrid", 0)
        [Get](Link("viewinstance.aspx"))
        ' The captured console output is served as a download named after its step; echo wrote
        ' "done" and a line feed.
        Dim response As HttpResponseMessage = client.GetAsync(Link("capturedfileserver.ashx")).Result
        Assert.Equal("Step 1 console output.txt", response.Content.Headers.ContentDisposition.FileName.Trim(""""c))
        Assert.Equal("done" & vbLf, response.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub RefreshAndTheTimerShowTheLatestState()
        Dim job As Job = SaveJob("Backup", "true")
        OpenNightly()
        Run(job)
        Click("btnRefresh")
        Assert.Contains("<td>Backup</td><td>Complete</td>", page)
        SaveJob("Restore", "true")
        ' Posting with Timer1's full name as the event target acts as a timer tick, so the job
        ' saved after the page loaded appears.
        Post(New Dictionary(Of String, String), Name("Timer1"))
        Assert.Contains("<td>Restore</td>", page)
    End Sub
End Class
