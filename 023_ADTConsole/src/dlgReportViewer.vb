Option Compare Text

Imports RenroTia.adTempus
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.UIShared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.Shared
Imports System.Security


''' <summary>
''' Shows a single report. It is built either from a document that is already loaded, or from a
''' report provider that asks for parameters and supplies the data.
''' </summary>
Public Class dlgReportViewer
    Inherits System.Windows.Forms.Form

    Private Context As ClientContext
    Private ReportProvider As IReportProvider
    Private ReportInstance As IReportProviderInstance
    Private rpt As ReportDocument
    Private lastReportFile As String = ""
    Private connectionSet As Boolean = False
    Private userID As String = ""
    Private password As String = ""
    Private newServerName As String = ""
    Private newDatabaseName As String = ""

    ''' <summary>
    ''' With no provider instance there is nothing to re-ask parameters from, so the refresh link is
    ''' hidden.
    ''' </summary>
    Public Sub New(ByVal report As ReportDocument)
        InitializeComponent()
        rpt = report
        btnRefresh.Visible = False

        UI_Utilities.ShowHourglass(True)
    End Sub

    Public Sub New(ByVal report As IReportProvider, ByVal connection As ClientContext)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Context = connection
        ReportProvider = report
        Me.Text = report.ReportTitle

        ' One provider instance serves the whole dialog, so each refresh gathers parameters on it
        ' again.
        ReportInstance = report.CreateInstance(connection)

        Me.Icon = connection.ApplicationIcon
        UI_Utilities.ShowHourglass(True)

    End Sub

    Private Function LoadReportFile() As Boolean
        Try
            ' Load the report document which will be attached to the report controller
            Dim reportFilename As String = IO.Path.Combine(Context.ApplicationPath("reports"), ReportInstance.ReportFilename)

            reportFilename = IO.Path.Combine(Context.ApplicationPath("reports"), ReportInstance.ReportFilename)
            ' Option Compare Text makes this path comparison case-insensitive. Reusing the loaded
            ' document skips the reload on refresh.
            If reportFilename = lastReportFile AndAlso (rpt IsNot Nothing) Then
                Return True
            End If
            ' A freshly loaded document carries the connections saved in the report file, so it
            ' must be re-pointed.
            connectionSet = False
            If rpt IsNot Nothing Then
                reportViewer.ReportSource = Nothing
                rpt.Close()
                rpt.Dispose()
            End If
            rpt = New ReportDocument
            rpt.Load(reportFilename, OpenReportMethod.OpenReportByDefault)
            lastReportFile = reportFilename
            Return True
        Catch ex As Exception
            ErrorHandling.ShowError("Could not open report file: " & ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns False when parameter gathering is declined, or when the load or data step fails. The
    ''' Finally clears the hourglass on every path.
    ''' </summary>
    Public Function PrepareReport() As Boolean
        Try
            ' First we need to gather parameters for the report. The report provider
            ' will use the ReportParameters to set up the report appropriately.
            If ReportInstance.GatherParameters Then
                UI_Utilities.ShowHourglass(True)
                If Not LoadReportFile() Then
                    Return False
                End If

                Return FetchData()
            Else
                Return False
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return False
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Function

    ' Given the attached report document, fetch the appropriate data. The fetch data parameter will
    ' be given the report document on which to set necessary data. The method of setting data is
    ' dependent on the report type (either datasets or direct)

    Private Function FetchData() As Boolean
        Try
            If ReportInstance.ReportType.Equals(IReportProviderInstance.ReportTypeEnum.Direct) Then
                Return FetchDataDirect()
            ElseIf ReportInstance.ReportType.Equals(IReportProviderInstance.ReportTypeEnum.UseDataSet) Then
                Return FetchDataDataset()
            End If
            ' Report types other than Direct and UseDataSet show nothing.
            Return False
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Data is set before the connections are rewritten.
    ''' </summary>
    Private Function FetchDataDirect() As Boolean
        If Not ReportInstance.SetData(rpt) Then
            Return False
        End If

        ' Change the connection of reports with direct SQL access to the current database
        Return SetConnections()

    End Function

    ''' <summary>
    ''' Dataset reports get their rows from the provider, so their connections are left alone.
    ''' </summary>
    Private Function FetchDataDataset() As Boolean
        Return ReportInstance.SetData(rpt)
    End Function

    Private Function SetConnections() As Boolean
        If connectionSet Then Return True

        Dim options As Client.ServerOptions = Context.Scheduler.GetServerOptions(0)
        newServerName = GetOption(options, "__DBSERVER")
        newDatabaseName = GetOption(options, "__DBDATABASE")
        ' Reporting credentials are read only while none are held; once set, later refreshes keep
        ' them.
        If userID.Length = 0 Then
            userID = GetOption(options, "__DBReportingUserID")
            password = GetOption(options, "__DBReportingPassword")
        End If

        ' On a client, local aliases would point at the client itself. Example with host SCHED:
        ' ".\SQLEXPRESS" becomes "SCHED\SQLEXPRESS" and "localhost" becomes "SCHED".
        If Not System.Windows.Forms.SystemInformation.ComputerName = Context.Scheduler.HostComputer Then
            newServerName = newServerName.Replace("127.0.0.1", Context.Scheduler.HostComputer)
            newServerName = newServerName.Replace("localhost", Context.Scheduler.HostComputer)
            newServerName = newServerName.Replace(".\", Context.Scheduler.HostComputer & "\")
        End If


        Return SetLoginInfo(rpt)
    End Function

    ' If we are running on a client computer, we must change the server name
    ' used by the report so that it uses the correct server name. We also must
    ' use the reporting user ID defined in the server options (if it is defined).
    ' This routine checks to ensure that the report server connection is using
    ' the appropriate information.
    Private Function SetLoginInfo(ByVal rpt As ReportDocument) As Boolean
        Dim ci As ConnectionInfo
        Try
            Dim db As CrystalDecisions.CrystalReports.Engine.Database = rpt.Database
            For ctr As Integer = 0 To db.Tables.Count - 1
                Dim oldTable As Table = db.Tables(ctr)
                Dim compare As String = oldTable.LogOnInfo.ConnectionInfo.ServerName & "." & oldTable.LogOnInfo.ConnectionInfo.DatabaseName
                Dim logon As TableLogOnInfo = oldTable.LogOnInfo

                ci = New ConnectionInfo
                If oldTable.LogOnInfo.ConnectionInfo.IntegratedSecurity Then
                    ci.IntegratedSecurity = True
                Else
                    ci.UserID = oldTable.LogOnInfo.ConnectionInfo.UserID
                    ci.Password = oldTable.LogOnInfo.ConnectionInfo.Password
                End If
                ci.DatabaseName = newDatabaseName
                ci.ServerName = newServerName

                ' A configured reporting user wins; otherwise integrated security is forced,
                ' whatever the table used before.
                If userID.Length > 0 Then
                    ci.IntegratedSecurity = False
                    ci.UserID = userID
                    ci.Password = password
                Else
                    ci.IntegratedSecurity = True
                End If

                logon.ConnectionInfo = ci
                oldTable.ApplyLogOnInfo(logon)
            Next

            ' Only the main report walks its subreports, so the recursion goes one level deep. Any
            ' failing subreport fails the whole call.
            If Not rpt.IsSubreport Then
                Dim report As ReportDocument
                For i As Integer = 0 To rpt.Subreports.Count - 1
                    report = rpt.Subreports(i)
                    If Not SetLoginInfo(report) Then Return False

                Next

            End If
            Return True
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Provider-built dialogs need PrepareReport to succeed before showing, or there is no document
    ''' to display.
    ''' </summary>
    Private Sub dlgReportViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ShowReport()
    End Sub

    Private Sub ShowReport()
        Try

            UI_Utilities.ShowHourglass(True)
            reportViewer.ReportSource = rpt
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A missing key or a failed cast yields "", which callers treat as not configured.
    ''' </summary>
    Private Function GetOption(ByVal options As Client.ServerOptions, ByVal key As String) As String
        Try
            Dim s As Client.ServerOption = CType(options.Item(key), Client.ServerOption)
            Return CStr(s.Value)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub btnRefresh_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles btnRefresh.LinkClicked
        ' The view is replaced only on success, so a declined refresh keeps the current report.
        If PrepareReport() Then
            ShowReport()
        End If
    End Sub

End Class
