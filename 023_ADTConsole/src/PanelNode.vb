''' <summary>
''' Tree node bound to one ConsolePanel. The constructor stores the panel, sets the given context
''' menu and registers the panel with the console through AddPanel. Selecting, deselecting,
''' refreshing and background refreshing each forward to the matching panel method, and
''' AssociatedPanel exposes the panel read-only.
''' </summary>
Public Class PanelNode
    Inherits ConsoleTreeNode

    Protected MyPanel As ConsolePanel

    Public Sub New( _
        ByVal parent As ConsoleTreeNode, _
        ByVal name As String, _
        ByVal panel As ConsolePanel, _
        Optional ByVal _HelpKeyword As String = "", _
        Optional ByVal _ContextMenu As ContextMenu = Nothing)

        MyBase.New(parent, name, _HelpKeyword)
        Me.MyPanel = panel
        Me.ContextMenu = _ContextMenu
        Constants.TheConsole.AddPanel(panel)

    End Sub

    Public Overrides Sub SelectNode()
        MyPanel.Activate()
    End Sub

    Public Overrides Sub DeselectNode()
        MyPanel.Deactivate()
    End Sub

    Public Overrides Sub Refresh(ByVal forceRefresh As Boolean)
        MyPanel.RefreshPanel(forceRefresh)
    End Sub

    Public Overrides Sub BackgroundRefresh(ByVal forceRefresh As Boolean)
        MyPanel.BackgroundRefresh(forceRefresh)
    End Sub

    Public ReadOnly Property AssociatedPanel() As ConsolePanel
        Get
            Return MyPanel
        End Get
    End Property

End Class
