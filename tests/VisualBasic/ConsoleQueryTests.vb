Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports ADTConsole
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Imports RenroTia.WelroRio

' The console's queries, import and export, templates, find and replace, reports and help, over runs made through
' the client library (a program step each), on the store that ConsoleTests sets up.
Partial Public Class ConsoleTests

    ' A job in the group whose one step runs the program; with run set, run once to its end as the console's Run does.
    Private Function SaveJob(name As String, program As String, group As JobGroup, run As Boolean) As Job
        Dim saved As Job = scheduler.CreateObject(ClassIDEnum.ADT_CLID_JOB)
        saved.Name = name
        If group IsNot Nothing Then saved.Group = group
        Dim jobStep As JobStep = scheduler.CreateObject(ClassIDEnum.CLASS_JobStep)
        Dim task As ProgramExecutionTask = scheduler.CreateObject(ClassIDEnum.CLASS_ProgramExecutionTask)
        task.ExecutionTarget = program
        jobStep.Task = task
        saved.Steps.Add(jobStep)
        saved.Save()
        If Not run Then Return saved
        saved.ExecuteJob(New JobExecutionOptions)
        Assert.True(SpinWait.SpinUntil(Function() CType(scheduler.GetObject(saved.OID), Job).GetExecutionHistory(0, 0).Cast(Of ExecutionHistoryItem)().Any(Function(h) h.ExecutionFinish IsNot Nothing), 20000))
        Return saved
    End Function

    Private Shared Function Texts(list As ListView, column As Integer) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(column).Text).ToArray()
    End Function

    Private Function Connection() As ServerConnection
        Dim made As ServerConnection = New ConnectionManager(Nothing, Nothing).NewConnection()
        Assert.True(made.Connect(New RenroTia.adTempus.Client.Application()))
        Return made
    End Function

    ' Failed Jobs lists the failed run and Acknowledge All clears it; the history query for the failed job, the message
    ' log query without informational messages and the alerts (with the error icon on their node) show that run.
    <Fact>
    Public Sub TheQueryPanelsShowTheRunsAndAcknowledgeTheFailure()
        Dim good As Job = SaveJob("Good", "/bin/true", Nothing, True)
        Dim bad As Job = SaveJob("Bad", "/bin/false", Nothing, True)
        Dim failed, acknowledged, history, log, alerts As String()
        Dim server As ADTConsole.ServerNode = Nothing
        RunConsole(
            AddressOf ConnectServer,
            Function()
                server = CType(ServerNode(), ADTConsole.ServerNode)
                If server?.FailedJobNode Is Nothing Then Return False
                TheConsole.SelectNode(server.FailedJobNode)
                Return True
            End Function,
            Function()
                Dim panel As FailedJobPanel = Find(Of FailedJobPanel)(TheConsole).Single()
                failed = Texts(panel.ConsoleJobHistory1.historyList, 0)
                panel.Ack.PerformClick()
                acknowledged = Texts(panel.ConsoleJobHistory1.historyList, 0)
                TheConsole.SelectNode(server.HistoryNode)
                Return True
            End Function,
            Function()
                Dim panel As HistoryQueryPanel = Find(Of HistoryQueryPanel)(TheConsole).Single()
                panel.jobSelector.SelectJob(bad, True)
                panel.hqQuery.PerformClick()
                history = Texts(panel.ConsoleJobHistory1.historyList, 3)
                TheConsole.SelectNode(server.MessageLogNode)
                Return True
            End Function,
            Function()
                Dim panel As MessageLogPanel = Find(Of MessageLogPanel)(TheConsole).Single()
                panel.cbInformational.Checked = False
                panel.hqQuery.PerformClick()
                log = Texts(panel.ConsoleJobEventlog1.lvJobEvents, 7)
                TheConsole.SelectNode(server.AlertsNode)
                Return True
            End Function,
            Function()
                alerts = Texts(Find(Of Alerts)(TheConsole).Single().ConsoleJobEventlog1.lvJobEvents, 4)
                If alerts.Length = 0 Then Return False
                Assert.Equal(MainConsoleTree.ImageIndexes.AlertsError, CType(server.AlertsNode.ImageIndex, MainConsoleTree.ImageIndexes))
                TheConsole.Close()
                Return True
            End Function)

        Assert.Equal({"Bad"}, failed)
        Assert.Empty(acknowledged)
        Assert.True(CType(bad.GetExecutionHistory(0, 0)(0), ExecutionHistoryItem).StatusAcknowledged)
        Assert.Equal({"Failed"}, history)
        Assert.Equal({"Job ""Bad"" ended with status ADT_STATUS_ERROR.", "Step 1 failed."}, log)
        Assert.Equal(log, alerts)

        ' Sorted by agent name, a second click on the column reverses the order.
        Dim context = Connection().Context
        Dim rows = {good, bad}.Select(Function(j, i) New ListViewJobHistoryItem(CType(j.GetExecutionHistory(0, 0)(0), ExecutionHistoryItem), True, context) With {.agentName = "agent" & i}).ToArray()
        Dim sorter As New HistoryListSorter With {.SortType = HistoryListSorter.HLSortTypeEnum.agentName, .SortDescending = False}
        Assert.Equal(-1, sorter.Compare(rows(0), rows(1)))
        sorter.SortDescending = True
        Assert.Equal(1, sorter.Compare(rows(0), rows(1)))
    End Sub

    ' Reports, when reporting is installed: the built-in providers are listed, and the Job Accounting report, run from
    ' the panel with all jobs and all statuses ticked in its parameters, shows both runs in the report viewer.
    <Fact>
    Public Sub TheJobAccountingReportShowsTheRuns()
        SaveJob("Good", "/bin/true", Nothing, True)
        SaveJob("Bad", "/bin/false", Nothing, True)
        Dim reports As String() = Nothing
        Dim rows As String() = Nothing
        Dim answer As System.Windows.Forms.Timer = Nothing
        ' Answers the parameters dialog and reads the viewer, on the console's thread.
        Dim answerDialogs As EventHandler =
            Sub()
                For Each parameters As JobHistoryReportParameters In System.Windows.Forms.Application.OpenForms.OfType(Of JobHistoryReportParameters)().ToList()
                    parameters.btnSelectAll.PerformClick()
                    Find(Of JobStatusSelector)(parameters).Single().hqSelectAllStatuses.PerformClick()
                    parameters.OK_Button.PerformClick()
                Next
                For Each viewer As dlgReportViewer In System.Windows.Forms.Application.OpenForms.OfType(Of dlgReportViewer)().ToList()
                    rows = Find(Of DataGridView)(viewer).Single().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value) & " " & CStr(r.Cells(5).Value)).ToArray()
                    viewer.Close()
                    answer.Stop()
                Next
            End Sub
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(ConsoleKey)
            key.SetValue("ReportingInstalled", 1)
        End Using
        ' The test host is no program beside the reports folder: the user's settings name it.
        Directory.CreateDirectory(Path.Combine(configHome, "RenroTia", "adTempus"))
        File.WriteAllText(Path.Combine(configHome, "RenroTia\adTempus\console.config"),
            "<ADTConsoleSettings><Folders><Reports>" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "reports") & "</Reports></Folders></ADTConsoleSettings>")
        Try
            RunConsole(
                AddressOf ConnectServer,
                Function()
                    Dim server As ADTConsole.ServerNode = CType(ServerNode(), ADTConsole.ServerNode)
                    If server?.ReportsNode Is Nothing Then Return False
                    TheConsole.SelectNode(server.ReportsNode)
                    Return True
                End Function,
                Function()
                    Dim panel As ReportPanel = Find(Of ReportPanel)(TheConsole).Single()
                    reports = Texts(panel.reportView, 0)
                    panel.reportView.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Job Accounting Report").Selected = True
                    answer = StartTimer(answerDialogs)
                    TheConsole.BeginInvoke(New Action(AddressOf panel.mnuRunReport.PerformClick))
                    Return True
                End Function,
                Function()
                    If rows Is Nothing Then Return False
                    TheConsole.Close()
                    Return True
                End Function)
        Finally
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(ConsoleKey, True)
                key.DeleteValue("ReportingInstalled")
            End Using
        End Try

        Assert.Equal({"Job Accounting Report", "Job Execution Schedule", "Job History Report", "Job Inventory Report"}, reports)
        Assert.Equal({"Bad Failed", "Good Succeeded"}, rows.OrderBy(Function(r) r))
    End Sub

    ' Tools > Export writes the group and its job to a file; the console's import wizard, on an empty store, saves both there.
    <Fact>
    Public Sub ExportsAndImportsIntoAnEmptyStore()
        Dim group As JobGroup = scheduler.CreateObject(ClassIDEnum.JobGroup)
        group.Name = "Nightly"
        group.Save()
        SaveJob("Good", "/bin/true", group, False)
        Dim exported As String = Path.Combine(Directory.CreateDirectory(configHome).FullName, "jobs.adtexport")
        Dim closer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub() System.Windows.Forms.Application.OpenForms.OfType(Of MessageViewer)().ToList().ForEach(Sub(v) v.Close())
        closer.Start()
        Using export As New dlgExport(Connection().Context)
            export.Show()
            export.selectAll.Checked = True
            export.fileName.Text = exported
            export.btnOK.PerformClick()
        End Using
        closer.Dispose()

        ' Tools > Import on the server node, with the store emptied; a timer on the console's thread walks the wizard.
        Dim imported As Job = Nothing
        Dim finished As Boolean = False
        Dim walk As EventHandler =
            Sub()
                For Each import As dlgImportWizard In System.Windows.Forms.Application.OpenForms.OfType(Of dlgImportWizard)().ToList()
                    Dim page As ActiproSoftware.Wizard.WizardPage = import.Wizard.SelectedPage
                    If page Is import.PageSelectSource AndAlso import.exportFileName.Text = "" Then import.exportFileName.Text = exported
                    Dim button As String = If(page Is import.PageImportResults, "&Finish", "&Next >")
                    If page Is import.PageScanFile OrElse page Is import.pageImportData Then Continue For
                    Find(Of Button)(import).First(Function(b) b.Text = button).PerformClick()
                    finished = page Is import.PageImportResults
                Next
            End Sub
        Try
            RunConsole(
                AddressOf ConnectServer,
                Function()
                    Dim server As TreeNode = ServerNode()
                    If server Is Nothing OrElse server.Nodes.Count < 2 Then Return False
                    TheConsole.SelectNode(server)
                    Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store & ".empty.xml")
                    StartTimer(walk)
                    TheConsole.BeginInvoke(New Action(AddressOf TheConsole.mnuDataImport.PerformClick))
                    Return True
                End Function,
                Function()
                    If Not finished Then Return False
                    imported = Connection().Scheduler.GetObjectsForClass(ClassIDEnum.Job).Cast(Of Job)().Single(Function(j) j.Name = "Good")
                    TheConsole.Close()
                    Return True
                End Function)
        Finally
            Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store)
            File.Delete(store & ".empty.xml")
        End Try
        Assert.Equal("\Nightly\Good", imported.FullyQualifiedName)
        Assert.Equal("/bin/true", CType(imported.Steps(0).Task, ProgramExecutionTask).ExecutionTarget)
    End Sub

    ' Create Job Template (Tools) saves the job as a template in the user's folder, which the group menus offer in the
    ' same session; through the template manager it gives a new unsaved job named after the template, with the job's
    ' step, in the root group.
    <Fact>
    Public Sub AJobTemplateMakesANewJob()
        Dim group As JobGroup = scheduler.CreateObject(ClassIDEnum.JobGroup)
        group.Name = "Nightly"
        group.Save()
        Dim source As Job = SaveJob("Good", "/bin/true", group, False)
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "adTempus", "templates")
        Dim offered As Boolean
        Dim answer As System.Windows.Forms.Timer = Nothing
        ' Answers the template dialog, on the console's thread.
        Dim answerDialog As EventHandler =
            Sub()
                For Each dialog As CreateTemplate In System.Windows.Forms.Application.OpenForms.OfType(Of CreateTemplate)().ToList()
                    answer.Stop()
                    dialog.sourceJob.SelectedItem = dialog.sourceJob.Items.Cast(Of ListData)().Single(Function(i) CType(i.value, Job).OID = source.OID)
                    dialog.btnOK.PerformClick()
                Next
            End Sub
        Try
            RunConsole(
                AddressOf ConnectServer,
                Function()
                    If ServerNode() Is Nothing Then Return False
                    TheConsole.SelectNode(ServerNode())
                    answer = StartTimer(answerDialog)
                    TheConsole.BeginInvoke(New Action(AddressOf TheConsole.cmCreateTemplate.PerformClick))
                    Return True
                End Function,
                Function()
                    offered = TheConsole.TemplateManager.HasTemplatesForType("job")
                    TheConsole.Close()
                    Return True
                End Function)
            Assert.True(offered)
            Dim manager As New TemplateManager
            manager.ScanFolder(folder)
            Dim template As JobTemplate = manager.Templates.Values.Single(Function(t) t.Name = "Good")
            Dim made As Job = CType(manager.CreateInstance(template, Connection().Context), Job)
            Assert.True(made.IsNew)
            Assert.NotEqual(source.OID, made.OID)
            Assert.Equal("{Template " & template.ID & "}Good", made.Name)
            Assert.True(made.Group.IsRootGroup)
            Assert.Equal("/bin/true", CType(made.Steps(0).Task, ProgramExecutionTask).ExecutionTarget)
            ' A second job from the same template is named alike, and a variable with no text to replace is passed over.
            Assert.Equal(made.Name, CType(manager.CreateInstance(template, Connection().Context), Job).Name)
            template.Variables.Add(New JobTemplateVariable())
            Assert.NotNull(manager.CreateInstance(template, Connection().Context))
        Finally
            File.Delete(Path.Combine(folder, "Good.xml"))
        End Try
    End Sub

    ' Find and Replace on a group finds the text in its job's program step and saves the replaced value.
    <Fact>
    Public Sub FindAndReplaceOnAGroupSavesTheReplacedValue()
        Dim group As JobGroup = scheduler.CreateObject(ClassIDEnum.JobGroup)
        group.Name = "Nightly"
        group.Save()
        Dim saved As Job = SaveJob("Good", "/bin/true", group, False)
        Using dialog As New dlgSearchAndReplace(Connection().Context, New ObjectCollection From {group}, "Group Nightly", True)
            dialog.Show()
            dialog.findText.Text = "/bin/"
            dialog.replaceText.Text = "/usr/bin/"
            dialog.btnFind.PerformClick()
            Assert.Equal({"Good"}, Texts(dialog.results, 0))
            dialog.btnReplace.PerformClick()
        End Using
        Assert.Equal("/usr/bin/true", CType(CType(scheduler.GetObject(saved.OID), Job).Steps(0).Task, ProgramExecutionTask).ExecutionTarget)
    End Sub

    ' Help: a view's keyword is found in the help map and handed to the help viewer; an unknown keyword shows no help.
    <Fact>
    Public Sub HelpFindsTheTopicOfAView()
        Assert.True(RenroTia.adTempus.UI.help.ShowHelp(">Nodes/Jobs"))
        Assert.False(RenroTia.adTempus.UI.help.ShowHelp(">Nodes/Nothing"))
    End Sub
End Class
