' Lists the scheduler's unacknowledged alert events in an embedded event log control and colors
' the server's Alerts tree node by the worst severity found. Each query gets a permission-filtered
' list from ExecuteQuery, passes it to ShowResults, then stores it in foundObjects so that the
' next pass can skip an unchanged list. Both query paths share the inQuery flag, so a second query
' is dropped while one is running. RefreshPanel reaches ShowResults through Invoke and rethrows
' errors, whereas DoQuery calls it directly and reports errors itself.
Option Strict On
Option Explicit On

Imports RenroTia.adTempus
Imports RenroTia.adTempus.UI

Imports System.Text

Imports RenroTia.adTempus.Client

Public Class Alerts
    Inherits ConsolePanel

    Public Delegate Sub ShowResultsDelegate(ByVal objects As ADTObjects)
    Private invokeShowResults As ShowResultsDelegate

    ''' <summary>
    ''' True while a query runs; both query paths return at once if it is set.
    ''' </summary>
    Dim inQuery As Boolean = False
    Dim foundRecordCount As Int32
    ''' <summary>
    ''' List shown by the last query, compared with each new result.
    ''' </summary>
    Dim foundObjects As ADTObjects

    Dim maxRecords As Integer = 0

    Private ServerNode As ServerNode
    ''' <summary>
    ''' Keeps the checkbox handler from saving and requerying when the constructor sets Checked from
    ''' the stored setting.
    ''' </summary>
    Private isInitializing As Boolean = True

    Public Sub New(ByVal _serverNode As ServerNode, ByVal connection As ServerConnection)
        MyBase.New(connection)
        InitializeComponent()
        Me.ServerNode = _serverNode
        ConsoleJobEventlog1.isAlertsPanel = True
        ConsoleJobEventlog1.Initialize(connection.Context, "Alerts")
        ConsoleJobEventlog1.RemoveOnAcknowledge = True

        cbIncludeInformational.Checked = connection.Context.Settings.GetBooleanOption("AlertsPanel/IncludeInformational", True)

        invokeShowResults = New ShowResultsDelegate(AddressOf ShowResults)
        Ack.Visible = ConsoleJobEventlog1.HasAcknowledgePermission
        isInitializing = False
    End Sub


    ''' <summary>
    ''' Me.Invoke runs ShowResults on the control's UI thread even when the caller is on another
    ''' thread.
    ''' </summary>
    Public Overrides Sub RefreshPanel(ByVal forceRefresh As Boolean)

        If inQuery Then Return

        Try
            inQuery = True
            Dim objects As ADTObjects = ExecuteQuery()
            Me.Invoke(invokeShowResults, New Object() {objects})
            foundObjects = objects
        Catch ex As Exception
            Throw ex
        Finally
            inQuery = False
        End Try

    End Sub

    Protected Overrides Sub OnActivate(ByVal firstActivation As Boolean)
        DoQuery()
    End Sub

#Region "EnsureVisible / Initialization"


    Private Sub DoQuery()

        If inQuery Then Return

        Try
            inQuery = True
            ' Like RefreshPanel, this updates foundObjects after ShowResults, so the next refresh
            ' compares against this list.
            Dim objects As ADTObjects = ExecuteQuery()
            ShowResults(objects)
            foundObjects = objects
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            inQuery = False
        End Try
    End Sub

    ''' <summary>
    ''' Fetches alerts matching AlertSelector and keeps only events the user may read; an event
    ''' without Read, or whose permission check throws, is left out. foundRecordCount is reset to 0
    ''' before the scheduler call.
    ''' </summary>
    Private Function ExecuteQuery() As ADTObjects

        Dim req As New AlertSelector(cbIncludeInformational.Checked)
        foundRecordCount = 0
        Dim exes As IADTObjects
        exes = ServerConnection.Scheduler.GetObjectsWhere(req, maxRecords, False, foundRecordCount)

        Dim validExes As New ADTObjectsClass
        For i As Integer = 0 To exes.Count - 1
            Dim ex As ILogEvent = CType(exes(i), ILogEvent)
            Try
                If ex.CanPerform(SecurityActionsEnum.Read) Then
                    validExes.Add(ex)
                End If
            Catch ex2 As Exception
            End Try
        Next

        Return validExes
    End Function

    ''' <summary>
    ''' Returns early for a Nothing list or one equal to the last shown list. An empty list restores
    ''' the plain icon; otherwise the highest severity picks the icon, and a Failure ends the scan,
    ''' e.g. Warning then Failure gives the error icon without looking further.
    ''' </summary>
    Private Sub ShowResults(ByVal objects As ADTObjects)

        Try
            If objects Is Nothing Then Exit Sub
            If foundObjects IsNot Nothing Then
                If utils.CompareCollections(objects, foundObjects) Then Exit Sub
            End If

            If objects.Count = 0 Then
                ShowErrorIcons(Nothing)
            Else
                Dim hSev As MessageTypeEnum = MessageTypeEnum.Success

                For Each item As LogEvent In objects
                    If item.MessageType = MessageTypeEnum.Failure Then
                        hSev = MessageTypeEnum.Failure
                        Exit For
                    ElseIf utils.CompareSeverity(item.MessageType, hSev) > 0 Then
                        hSev = item.MessageType
                    End If
                Next
                ShowErrorIcons(hSev)
            End If


            Dim info As String
            ' With maxRecords 0 and a count of 5, the second branch is taken; a negative count is
            ' reported as "maxRecords+".
            If foundRecordCount < 0 Then
                info = "Most recent " & objects.Count & " of " & maxRecords & "+ total executions listed."
            ElseIf foundRecordCount > maxRecords Then
                info = "Most recent " & objects.Count & " of " & foundRecordCount & " total executions listed."
            Else
                info = "All " & objects.Count.ToString & " executions listed. Click Query to query for a specific execution."
            End If

            ConsoleJobEventlog1.ShowList(objects, False, foundRecordCount)

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
        
    End Sub

    ''' <summary>
    ''' Builds the query parts: all LogEvent columns for rows flagged as alerts and not yet
    ''' acknowledged, newest recordID first. Without informational alerts, only MessageType codes 2,
    ''' 8 and 16 pass.
    ''' </summary>
    Private Class AlertSelector
        Implements IObjectRequestFilter

        Private m_includeInformational As Boolean
        Public Sub New(ByVal includeInformational As Boolean)
            m_includeInformational = includeInformational
        End Sub

        Public Function GetOrderClause() As String Implements IObjectRequestFilter.GetOrderClause
            Return "order by recordID desc"
        End Function

        Public Function GetSelectClause() As String Implements IObjectRequestFilter.GetSelectClause
            Return "*"
        End Function


        Public Function GetTableName() As String Implements IObjectRequestFilter.GetTableName
            Return "LogEvent"
        End Function


        Public Function GetWhereClause() As String Implements IObjectRequestFilter.GetWhereClause
            Dim sb As New StringBuilder("isAlert=1 and acknowledged=0")

            If Not m_includeInformational Then
                sb.Append(" and MessageType in (2,8,16)")
            End If
            Return sb.ToString
        End Function


    End Class

#End Region

    ''' <summary>
    ''' Nothing gives the plain Alerts icon; Success and Informational share the info icon, Failure
    ''' and ErrorSystem the error icon, and any other value falls back to the plain icon.
    ''' </summary>
    Private Sub ShowErrorIcons(ByVal severity As MessageTypeEnum?)
        If severity Is Nothing Then
            SetIcon(MainConsoleTree.ImageIndexes.Alerts)
        Else
            Select Case severity.Value
                Case MessageTypeEnum.Success, MessageTypeEnum.Informational
                    SetIcon(MainConsoleTree.ImageIndexes.AlertsInfo)
                Case MessageTypeEnum.Warning
                    SetIcon(MainConsoleTree.ImageIndexes.AlertsWarning)
                Case MessageTypeEnum.Failure, MessageTypeEnum.ErrorSystem
                    SetIcon(MainConsoleTree.ImageIndexes.AlertsError)
                Case Else
                    SetIcon(MainConsoleTree.ImageIndexes.Alerts)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Both images are set so the node looks the same whether or not it is selected.
    ''' </summary>
    Private Sub SetIcon(ByVal index As MainConsoleTree.ImageIndexes)
        Me.ServerNode.AlertsNode.ImageIndex = index
        Me.ServerNode.AlertsNode.SelectedImageIndex = index
    End Sub

    ''' <summary>
    ''' Acknowledges every listed alert behind an hourglass, shows any per-item errors, then
    ''' requeries so the list and icon catch up.
    ''' </summary>
    Private Sub Ack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ack.Click
        UI_Utilities.ShowHourglass(True)
        Dim errors As ADErrors = ConsoleJobEventlog1.AcknowledgeAll()
        If errors.Count > 0 Then ErrorHandling.ShowErrors(errors, Me.Parent)
        DoQuery()
        UI_Utilities.ShowHourglass(False)
    End Sub

    ''' <summary>
    ''' Saves the choice under the option key the constructor reads, then requeries with the new
    ''' filter.
    ''' </summary>
    Private Sub cbIncludeInformational_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbIncludeInformational.CheckedChanged
        If isInitializing Then Return
        ' save the checkbox
        settings.ApplicationSettings.SetOption("AlertsPanel/IncludeInformational", cbIncludeInformational.Checked)
        DoQuery()
    End Sub
End Class
