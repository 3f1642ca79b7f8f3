' Entry point for a command-line update tool. It binds the switches to a shared options object,
' then picks one action: show updates saved in an XML file, run a manual or automatic check, open
' an agent window, or end other processes. The module-level parser, updateManager, options and
' selectedProducts are filled in main before any action runs, and the action helpers depend on
' them. Kill is handled before UpdateManager is created, so it still works if that construction
' would fail. The integer result is a value of ExitCodesEnum.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.IO
Imports System.Configuration
Imports RenroTia.CommandLineParser
Imports RenroTia.UpdateClient

Public Module Module1
    Dim parser As CommandLineParser
    Friend updateManager As UpdateManager
    Dim WaitMessage As WaitMessage
    ''' <summary>
    ''' With implicit numbering, NoUpdates is 1, UpdatesFound is 2 and IntervalNotElapsed is 3. Only
    ''' Success, NoUpdates, ErrorOccurred and CommandLineError are returned in this module.
    ''' </summary>
    Public Enum ExitCodesEnum As Integer

        ' success code
        Success = 0

        ' no new updates
        NoUpdates

        ' one or more updates

        UpdatesFound

        ' Too soon to update

        IntervalNotElapsed

        ' Generic error
        ErrorOccurred = 16

        ' Command line error
        CommandLineError = 201
    End Enum
    Friend options As New ProgramOptions
    ''' <summary>
    ''' Filled in main with either every key of updateManager.Products or the single /product code.
    ''' It is passed to GetUpdates and filtered by GetSelectedProducts.
    ''' </summary>
    Private selectedProducts As New List(Of String)

    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    Dim updateThread As Threading.Thread

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Function main(ByVal args() As String) As Integer
        Application.EnableVisualStyles()
        parser = New CommandLineParser(args)
        ' Support /FORCE and /force
        parser.CaseSensitiveFlags = False
        ' Allow multi-character flags
        parser.AllowMultiCharacterFlags = True
        ' Disallow flagless options
        parser.AllowUnflaggedArguments = False
        ' Require '/'
        parser.RequireStarterCharacter = True
        ' ignore unrecognized options
        parser.IgnoreUnrecognizedOptions = True
        ' Binds the attributed fields of options to the parser before ProcessArgs calls Parse, so
        ' parsed values are written into options.
        parser.ExtractArgumentsFromClass(options)
        If Not ProcessArgs(args) Then
            log.Error("Command-line processing failed")
            Return ExitCodesEnum.CommandLineError
        End If

        ' take care of the Kill request immediately
        If options.Action = ProgramOptions.ProgramActionEnum.Kill Then
            ' Returns before UpdateManager is built, so this path needs no product configuration.
            KillProcesses()
            Return ExitCodesEnum.Success
        End If

        Try
            updateManager = New UpdateManager
        Catch ex As Exception
            log.Error("Failed to create UpdateManager")
            Return ExitCodesEnum.ErrorOccurred
        End Try

        ' check for a test password
        Dim testPassword As String = ConfigurationManager.AppSettings.Get("TestPassword")
        ' A missing or empty setting leaves the manager's test password unchanged.
        If (Not testPassword Is Nothing) AndAlso (testPassword.Length > 0) Then
            updateManager.TestPassword = testPassword
            log.Info("Setting test password")
        End If

        ' ProductCode defaults to "", so an empty value means all configured products. An unknown
        ' code is still added here and is dropped later by GetSelectedProducts.
        If (options.ProductCode.Length = 0) Then
            log.Info("Getting updates for all configured products")
            For Each key As String In updateManager.Products.Keys
                selectedProducts.Add(key)
            Next
        Else
            log.Info("Getting updates for product " & options.ProductCode)
            selectedProducts.Add(options.ProductCode)
        End If

        ' SetMachineID does no work. Case Else falls out of the function, which then returns the
        ' Integer default 0, the value of Success.
        Select Case options.Action
            Case ProgramOptions.ProgramActionEnum.ShowUpdates
                Return ShowUpdates()
            Case ProgramOptions.ProgramActionEnum.ManualCheck
                RunManualCheck()
                Return ExitCodesEnum.Success
            Case ProgramOptions.ProgramActionEnum.AutoCheck
                RunAutoCheck()
                Return ExitCodesEnum.Success
            Case ProgramOptions.ProgramActionEnum.SetMachineID
                Return ExitCodesEnum.Success
            Case ProgramOptions.ProgramActionEnum.RunAgent
                RunAgent()
                Return ExitCodesEnum.Success
            Case Else
        End Select

    End Function

    Private Function ProcessArgs(ByVal args() As String) As Boolean
        Try
            ' Use the parser's built-in help handling.
            parser.HelpTokenPattern = "\?|[-/]\?|[-/]help"
            Dim parseResult As Boolean = parser.Parse()

            ' Set when the help pattern matched, for example /?. This is reported as failure, so
            ' main exits with CommandLineError.
            If parser.SpecialProcessingPerformed Then
                Return (False)
            End If


            If parseResult Then
                Return (True)
            Else
                ' Report the parser's messages.
                Dim message As ParserMessage
                For Each message In parser.Messages
                    log.Error(message.ToString)
                Next
                Return False
            End If
        Catch ex As Exception
            log.Error("Command line processing failed", ex)
            Return False

        End Try
    End Function

    ReadOnly Property IsManualCheck() As Boolean
        Get
            Return (options.Action = ProgramOptions.ProgramActionEnum.ManualCheck)
        End Get
    End Property

    ''' <summary>
    ''' Needs /source. The file is read and closed, optionally deleted, parsed for /product, and
    ''' shown in a modal viewer loop.
    ''' </summary>
    Private Function ShowUpdates() As ExitCodesEnum
        log.Debug("Showing updates")

        ' show the last updates to be downloaded
        If options.Source.Length = 0 Then
            log.Error("No source file specified")
            Return ExitCodesEnum.CommandLineError
        End If
        Try
            ' Parse the XML.
            log.Debug("Loading updates from file " & options.Source)
            Dim reader As TextReader
            Dim sourceText As String
            Try
                reader = File.OpenText(options.Source)
            Catch ex As Exception
                log.Error("Failed to open source", ex)
                Return ExitCodesEnum.ErrorOccurred
            End Try
            sourceText = reader.ReadToEnd()
            ' The reader is closed before the optional delete, so no handle from this method is
            ' left open on the file. A failed delete is ignored and display continues.
            reader.Close()
            ' now maybe delete the source file
            If options.DeleteSource Then
                Try
                    log.Debug("Deleting source file")
                    File.Delete(options.Source)
                Catch ex As Exception
                    ' no harm
                End Try
            End If
            Dim updates As UpdateSet
            Try
                updates = updateManager.LoadUpdatesFromXML(options.ProductCode, sourceText)
            Catch ex As Exception
                log.Error("Failed to load source data", ex)
                Return ExitCodesEnum.ErrorOccurred
            End Try


            ' An empty set returns NoUpdates without opening any window.
            If updates.Updates.Count = 0 Then
                Return ExitCodesEnum.NoUpdates
            End If

            ' display
            Dim viewer As UpdateViewer
            viewer = New UpdateViewer(updates)
            viewer.ProductsToDisplay = GetSelectedProducts()
            viewer.Title = WindowTitle
            Application.Run(viewer)
            Return ExitCodesEnum.Success
        Catch ex As Exception
            log.Error("ShowUpdates failed", ex)
            Return ExitCodesEnum.ErrorOccurred
        Finally
        End Try
    End Function

    Private Function GetSelectedProducts() As List(Of Product)
        Dim products As New List(Of Product)
        Dim id As String
        For Each id In selectedProducts
            ' Ids missing from Products are skipped without error, and the result keeps the order
            ' of selectedProducts.
            If updateManager.Products.ContainsKey(id) Then products.Add(updateManager.Products(id))
        Next
        Return products
    End Function

    Private ReadOnly Property WindowTitle() As String
        Get
            ' /title wins. Otherwise /productname:X gives "X Update Center", and with neither the
            ' plain default is used.
            If options.Title.Length > 0 Then Return options.Title
            If options.ProductName.Length > 0 Then Return options.ProductName & " Update Center"
            Return "Update Center"
        End Get
    End Property

    ''' <summary>
    ''' The wait window is shown and Refresh forces it to paint, because GetUpdates then blocks this
    ''' thread before any message loop is running.
    ''' </summary>
    Private Sub RunManualCheck()
        ' Show the wait message.

        WaitMessage = New WaitMessage
        WaitMessage.Title = ""
        WaitMessage.Show()
        WaitMessage.Refresh()

        ' Do not use the cached results, but store them.
        Dim updateSets As List(Of UpdateSet) = GetUpdates(False)

        ' Hide the wait message.
        WaitMessage.Hide()

        ShowUpdates(updateSets)
    End Sub

    ' Called when the program is running as an automated background task
    Private Sub RunAutoCheck()

        ' The viewer opens only when at least one set has unread messages. The loop stops at the
        ' first set that has any.
        Dim showingUpdates As Boolean = False

        ' Get all updates, using cached results
        Dim updateSets As List(Of UpdateSet) = GetUpdates(True)

        Dim [set] As UpdateSet

        ' For example, three sets with unread counts 0, 2 and 5 stop at the second set and show
        ' all three.
        For Each [set] In updateSets
            If [set].UnreadMessageCount > 0 Then
                showingUpdates = True
                Exit For
            End If
        Next

        ' no unread messages: we're done here
        If Not showingUpdates Then Return

        ShowUpdates(updateSets)
    End Sub

    ' Returns the updates matching the current command-line options
    Friend Function GetUpdates(ByVal useCached As Boolean) As List(Of UpdateSet)
        Dim checkOpts As New CheckOptions()
        ' A manual check always forces a check; other actions force one only with /force.
        ' CacheResults is always True, so even a manual check stores results for later cached
        ' calls.
        checkOpts.ForceCheck = (IsManualCheck OrElse options.ForceCheck)
        checkOpts.UseCached = useCached
        checkOpts.CacheResults = True
        Return updateManager.GetUpdates(selectedProducts, checkOpts)
    End Function

    ''' <summary>
    ''' Builds its own product list instead of using selectedProducts. The list is empty when no
    ''' /product was given.
    ''' </summary>
    Friend Function GetCachedUpdates() As List(Of UpdateSet)
        Dim products As New List(Of String)
        If options.ProductCode.Length = 0 Then
            log.Info("Getting cached updates for all configured products")
        Else
            log.Info("Getting cached updates for product " & options.ProductCode)
            products.Add(options.ProductCode)
        End If
        Return updateManager.GetCachedUpdates(products)
    End Function

    Private Sub ShowUpdates(ByVal updates As List(Of UpdateSet))
        ' Unlike the file-based ShowUpdates, this viewer is also given updateManager along with
        ' the sets.
        Dim viewer As New UpdateViewer(updateManager, updates)
        viewer.ProductsToDisplay = GetSelectedProducts()
        viewer.Title = WindowTitle
        Application.Run(viewer)
    End Sub

    Private Sub RunAgent()
        ' When the agent is disabled this returns at once, and main still reports Success.
        If Not Settings.AgentEnabled Then Return
        Dim window As New AgentWindow
        Application.Run(window)
    End Sub

    Private Sub KillProcesses()
        Try
            Dim thisProcess As Process = Process.GetCurrentProcess
            ' The current process id is skipped so the kill does not end this run. Failures for
            ' one process are swallowed so the loop continues with the rest.
            For Each proc As Process In Process.GetProcessesByName("adupdateagent")
                If proc.Id <> thisProcess.Id Then
                    Try
                        proc.Kill()
                    Catch ex As Exception
                    End Try
                End If
            Next
            ' No id check is needed in this loop because it matches a different process name.
            For Each proc As Process In Process.GetProcessesByName("velberelscheduler")
                Try
                    proc.Kill()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub

End Module
