' Lists the report definitions held by a ReportManager, shows the selected report's description,
' and opens a report viewer dialog on double-click or from the context menu's run item. Each list
' item wraps its IReportProvider so that a selection maps straight back to the report. Running a
' report holds a scheduler Freeze lock while the dialog is prepared and shown, and releases it
' along with the hourglass afterwards.
Option Compare Text

Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus
Public Class ReportPanel
    Inherits ConsolePanel

    Private ReportManager As ReportManager

    Public Sub New(ByVal connection As ServerConnection, ByVal manager As ReportManager)
        Call MyBase.New(connection)

        InitializeComponent()

        reportView.ContextMenu = cmMenu

        ReportManager = manager

        ' The list is filled once at construction, so later changes to ReportManager.Reports do
        ' not appear.
        ListReports()
    End Sub


    Private Sub ListReports()
        Dim x As IReportProvider
        For Each x In ReportManager.Reports.Values
            reportView.Items.Add(New ReportDefinitionListViewItem(x))
        Next
    End Sub

    Private Function GetSelectedReport() As IReportProvider
        If reportView.SelectedItems.Count = 0 Then
            Return Nothing
        Else
            ' With several items selected, only the first one is used.
            Return CType(reportView.SelectedItems(0), ReportDefinitionListViewItem).ReportProvider
        End If
    End Function

    Private Sub reportView_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles reportView.DoubleClick
        RunSelectedReport()
    End Sub


    Private Sub reportView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles reportView.SelectedIndexChanged
        Dim rep As IReportProvider = GetSelectedReport()
        If rep Is Nothing Then
            ' Clearing the selection blanks the description.
            reportDescription.Text = ""
            Return
        Else
            reportDescription.Text = rep.ReportDescription
        End If
    End Sub

    Private Sub RunSelectedReport()
        Dim rep As IReportProvider = GetSelectedReport()
        If rep Is Nothing Then
            Return
        End If

        RunReport(rep)
    End Sub

    Private Sub mnuRunReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRunReport.Click
        RunSelectedReport()
    End Sub

    Private Sub RunReport(ByVal report As IReportProvider)
        ' Starts as Nothing so that Finally has a defined value to release if Freeze or an earlier
        ' step throws.
        Dim frozen As ILock = Nothing
        Try
            UI_Utilities.ShowHourglass(True)
            ' The lock is held only until this method returns, after the dialog has been prepared
            ' and Show has been called.
            frozen = ServerConnection.Scheduler.Freeze()

            Dim d As dlgReportViewer = New dlgReportViewer(report, ServerConnection.Context)
            ' Exit Sub inside Try still runs Finally, so the lock and the hourglass are released
            ' when preparation fails.
            If Not d.PrepareReport Then Exit Sub

            d.Show(Constants.TheConsole)

        Catch exp As Exception
            ErrorHandling.ShowError(exp)
        Finally
            ReleaseCOMObject(frozen)
            UI_Utilities.ShowHourglass(False)
        End Try

    End Sub

    Private Class ReportDefinitionListViewItem
        Inherits ListViewItem

        Private myReport As IReportProvider

        Public Sub New(ByVal item As IReportProvider)
            MyBase.New()
            myReport = item
            ' The title goes in the first column and the description in the second column.
            MyBase.Text = item.ReportTitle
            Me.SubItems.Add(item.ReportDescription)
        End Sub

        Public Overrides Function ToString() As String
            Return myReport.ReportTitle
        End Function

        Public ReadOnly Property ReportProvider() As IReportProvider
            Get
                Return myReport
            End Get
        End Property

    End Class
End Class
