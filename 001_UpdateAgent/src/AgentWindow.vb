' Runs a hidden form whose background thread fetches update sets, decides whether to show a tray
' icon, then sleeps a random interval before checking again. The worker thread never touches the
' NotifyIcon itself; it sends show, hide and close requests to the UI thread through the stored
' delegates and Me.Invoke. Clicking the icon, its balloon or the menu item opens an UpdateViewer
' over the last fetched list, after which the agent either exits or checks again. Two appSettings
' flags read in the constructor steer when the agent exits and when the icon appears without
' unread messages.
Option Compare Text

Imports RenroTia.UpdateClient
Imports System.Configuration

Public Class AgentWindow

    Public Delegate Sub ShowTrayIconDelegate(ByVal showBalloon As Boolean)
    Public Delegate Sub CloseAgentDelegate()
    Public Delegate Sub HideTrayIconDelegate()

    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    Private theThread As Threading.Thread
    ''' <summary>
    ''' GetUpdates replaces this list as a whole; if it becomes Nothing, EvaluateUpdates closes the
    ''' agent.
    ''' </summary>
    Private currentUpdates As New Collections.Generic.List(Of UpdateSet)
    ''' <summary>
    ''' These delegates are built once so the worker thread can pass them to Me.Invoke.
    ''' </summary>
    Private InvokeShowTrayIcon As ShowTrayIconDelegate = New ShowTrayIconDelegate(AddressOf ShowTrayIconProc)
    Private InvokeCloseAgent As CloseAgentDelegate = New CloseAgentDelegate(AddressOf CloseAgent)
    Private InvokeHideTrayIcon As HideTrayIconDelegate = New HideTrayIconDelegate(AddressOf HideTrayIconProc)
    Private startupCheck As Boolean = True
    Private keepAgentRunning As Boolean = False
    Private showForReadMessages As Boolean = False
    ''' <summary>
    ''' Minute is in milliseconds; the sleep bounds below are in minutes.
    ''' </summary>
    Private Const Minute As Integer = 60000
    Private Const SleepMinimum As Integer = 60
    Private Const SleepMaximum As Integer = 240

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NotifyIcon1 = New NotifyIcon
        NotifyIcon1.Icon = Me.Icon
        NotifyIcon1.Visible = False
        NotifyIcon1.Text = "Updates are available for your computer." + Environment.NewLine + "Click to review."
        NotifyIcon1.BalloonTipText = NotifyIcon1.Text
        Me.theThread = New System.Threading.Thread(AddressOf Me.ThreadProc)
        ' Option Compare Text makes "TRUE" or "True" match as well; a missing key leaves the flag
        ' False.
        If (ConfigurationManager.AppSettings.Get("KeepAgentRunning") = "true") Then
            Me.keepAgentRunning = True
        End If
        If (ConfigurationManager.AppSettings.Get("ShowForReadMessages") = "true") Then
            Me.showForReadMessages = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread: ShowUpdateClient calls it directly, and the worker reaches it through
    ''' InvokeCloseAgent.
    ''' </summary>
    Private Sub CloseAgent()
        Try
            theThread.Abort()
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ShowTrayIcon(ByVal showBalloon As Boolean)
        ' Me.Invoke blocks the worker until the UI thread has run ShowTrayIconProc.
        Me.Invoke(Me.InvokeShowTrayIcon, showBalloon)
    End Sub

    Private Sub HideTrayIcon()
        Me.Invoke(Me.InvokeHideTrayIcon)
    End Sub

    Private Sub ShowTrayIconProc(ByVal showBalloon As Boolean)
        NotifyIcon1.Visible = True
        If showBalloon Then
            NotifyIcon1.ShowBalloonTip(30000)

        End If
    End Sub

    Private Sub HideTrayIconProc()
        NotifyIcon1.Visible = False
    End Sub

    Private Sub AgentWindow_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        NotifyIcon1.Dispose()
    End Sub

    Private Sub AgentWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The thread starts in Load, after the window handle exists, because Me.Invoke needs that
        ' handle.
        Me.Hide()
        Me.theThread.Start()
    End Sub

    Private Sub ThreadProc()
        Dim randomGenerator As New Random()
        While True
            log.Debug("Checking for updates")
            GetUpdates()
            EvaluateUpdates()
            ' Random.Next excludes its upper bound, so the result is 60 to 239 minutes; for
            ' example, 90 gives 90 * 60000 = 5,400,000 ms.
            Dim SleepInterval As Integer = randomGenerator.Next(SleepMinimum, SleepMaximum)
            log.Debug("Sleeping for " & SleepInterval & " minutes")
            Threading.Thread.Sleep(SleepInterval * Minute)
        End While
    End Sub

    Private Sub notifyIcon1_BalloonTipClicked(ByVal sender As Object, ByVal e As EventArgs) Handles NotifyIcon1.BalloonTipClicked
        ShowUpdateClient()
    End Sub

    Private Sub notifyIcon1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NotifyIcon1.Click
        ShowUpdateClient()
    End Sub

    Private Sub ShowUpdateClient()
        ' Event handlers call this on the UI thread, so the Invoke calls it makes run in place.
        HideTrayIcon()


        Dim uv As New UpdateViewer(updateManager, currentUpdates)
        uv.ShowDialog()
        ' The agent exits if Settings disables it or KeepAgentRunning is off; otherwise it fetches
        ' and evaluates again on the UI thread.
        If Not Settings.AgentEnabled() Then
            CloseAgent()
        ElseIf Not keepAgentRunning Then
            CloseAgent()
        Else
            GetUpdates()
            EvaluateUpdates()
        End If
    End Sub

    Private Sub ShowUpdatesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowUpdatesToolStripMenuItem.Click
        ShowUpdateClient()
    End Sub

    Private Sub GetUpdates()
        Try
            Dim updates = Module1.GetUpdates(True)
            ' If the fetch throws, the previous list stays in place.
            currentUpdates = updates
        Catch ex As Exception

        End Try
    End Sub

    Private Sub EvaluateUpdates()
        Dim updateCount As Boolean = False
        Dim messageCount As Boolean = False
        If currentUpdates Is Nothing Then
            Me.Invoke(InvokeCloseAgent)
            Exit Sub
        End If
        Try
            ' For example, with one set having 3 updates and 0 unread messages and another having
            ' 0 updates and 2 unread, messageCount becomes True and the icon shows with a balloon.
            For Each appUpdates As UpdateSet In currentUpdates
                If (appUpdates.Updates.Count > 0) Then
                    updateCount = True
                End If
                If (appUpdates.UnreadMessageCount > 0) Then
                    messageCount = True
                End If
            Next
            If messageCount Then
                ShowTrayIcon(True)
                Exit Sub
            End If

            ' Updates without unread messages give a silent icon only when ShowForReadMessages is
            ' set; otherwise control falls through to closing unless KeepAgentRunning is set.
            If updateCount AndAlso Me.showForReadMessages Then
                ShowTrayIcon(False)
                Exit Sub
            End If

            If keepAgentRunning = False Then
                Me.Invoke(InvokeCloseAgent)
            End If

        Catch ex As Exception

        Finally
            ' The Finally runs on every path through the Try, including the early Exit Sub
            ' statements.
            startupCheck = False
        End Try
    End Sub

End Class
