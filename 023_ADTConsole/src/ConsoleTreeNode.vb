' Defines an abstract tree node for the console's navigation tree. Each node carries a help
' keyword, a link to its parent node, and four image indexes for the expanded, collapsed and
' selected states, where -1 means not set. UpdateImage picks among these indexes from IsExpanded,
' and AfterExpand and AfterCollapse both call it, so icons follow the node's state whenever those
' hooks are invoked. GetServerNode and GetServerConnection walk up the parent links to find the
' owning server. Subclasses must implement SelectNode, while Refresh, BackgroundRefresh and
' DeselectNode do nothing unless overridden.
Option Compare Text

Public MustInherit Class ConsoleTreeNode
    Inherits TreeNode

    ''' <summary>
    ''' Set only in the constructor; Nothing marks a root and ends the upward walk in GetServerNode.
    ''' </summary>
    Private ParentNode As ConsoleTreeNode
    Public HelpKeyword As String = ""

    Public MustOverride Sub SelectNode()

    Public Sub New(ByVal parent As ConsoleTreeNode, ByVal name As String, Optional ByVal _HelpKeyword As String = "")
        Call MyBase.New()
        ParentNode = parent
        ' Text and Name get the same string, so the displayed label also serves as the node's key
        ' in its collection.
        Me.Text = name
        Me.Name = name
        Me.HelpKeyword = _HelpKeyword
    End Sub

    ''' <summary>
    ''' The setter fills ImageIndex and SelectedImageIndex only while they are still negative, so
    ''' whichever of the expanded or collapsed indexes is set first becomes the initial icon:
    ''' setting ExpandedImageIndex to 3 and then CollapsedImageIndex to 5 leaves ImageIndex at 3
    ''' until UpdateImage runs.
    ''' </summary>
    Private mExpandedImageIndex As Integer = -1
    Public Property ExpandedImageIndex() As Integer
        Get
            Return mExpandedImageIndex
        End Get
        Set(ByVal Value As Integer)
            mExpandedImageIndex = Value
            If Me.ImageIndex < 0 Then Me.ImageIndex = Value
            If Me.SelectedImageIndex < 0 Then Me.SelectedImageIndex = Value
        End Set
    End Property

    Private mExpandedSelectedImageIndex As Integer = -1
    Public Property ExpandedSelectedImageIndex() As Integer
        Get
            Return mExpandedSelectedImageIndex
        End Get
        Set(ByVal Value As Integer)
            mExpandedSelectedImageIndex = Value
            ' Unlike the other setters, this one overwrites SelectedImageIndex at once, whatever
            ' the current expanded state.
            Me.SelectedImageIndex = Value
        End Set
    End Property

    Private mCollapsedImageIndex As Integer = -1
    Public Property CollapsedImageIndex() As Integer
        Get
            Return mCollapsedImageIndex
        End Get
        Set(ByVal Value As Integer)
            mCollapsedImageIndex = Value
            If Me.ImageIndex < 0 Then Me.ImageIndex = Value
            If Me.SelectedImageIndex < 0 Then Me.SelectedImageIndex = Value
        End Set
    End Property

    Private mCollapsedSelectedImageIndex As Integer = -1
    Public Property CollapsedSelectedImageIndex() As Integer
        Get
            Return mCollapsedSelectedImageIndex
        End Get
        Set(ByVal Value As Integer)
            ' Only stored here; it takes effect on the next UpdateImage call.
            mCollapsedSelectedImageIndex = Value
        End Set
    End Property

    Public Overridable Function CanExpand() As Boolean
        Return True
    End Function

    Public Overridable Sub AfterExpand()
        UpdateImage()
    End Sub

    Public Overridable Sub AfterCollapse()
        UpdateImage()
    End Sub

    ''' <summary>
    ''' When a state's selected index is -1, the selected image falls back to that state's normal
    ''' index, and a state with both indexes at -1 leaves the current images untouched; for example,
    ''' a collapsed node with CollapsedImageIndex 2 and CollapsedSelectedImageIndex -1 gets 2 for
    ''' both.
    ''' </summary>
    Public Sub UpdateImage()
        If Me.IsExpanded Then
            If Me.ExpandedImageIndex >= 0 Then Me.ImageIndex = Me.ExpandedImageIndex
            If Me.ExpandedSelectedImageIndex >= 0 Then
                Me.SelectedImageIndex = Me.ExpandedSelectedImageIndex
            ElseIf Me.ExpandedImageIndex >= 0 Then
                Me.SelectedImageIndex = Me.ExpandedImageIndex
            End If

        Else
            If Me.CollapsedImageIndex >= 0 Then Me.ImageIndex = Me.CollapsedImageIndex
            If Me.CollapsedSelectedImageIndex >= 0 Then
                Me.SelectedImageIndex = Me.CollapsedSelectedImageIndex
            ElseIf Me.CollapsedImageIndex >= 0 Then
                Me.SelectedImageIndex = Me.CollapsedImageIndex
            End If

        End If
    End Sub

    ''' <summary>
    ''' Because this Shadows rather than overrides, the copy into SelectedImageIndex only happens
    ''' when the node is accessed through a ConsoleTreeNode reference; through a TreeNode reference
    ''' the base setter runs alone.
    ''' </summary>
    Public Shadows Property ImageIndex() As Integer
        Get
            Return MyBase.ImageIndex
        End Get
        Set(ByVal Value As Integer)
            MyBase.ImageIndex = Value
            If Me.SelectedImageIndex < 0 Then Me.SelectedImageIndex = Value
        End Set
    End Property

    Public Overridable Sub Refresh(ByVal forceRefresh As Boolean)
        Return
    End Sub

    Public Overridable Sub BackgroundRefresh(ByVal forceRefresh As Boolean)
        Return
    End Sub

    Public Overridable Sub DeselectNode()
        Return
    End Sub


    Public Overridable Function GetServerNode() As ServerNode
        ' A root node yields Nothing; otherwise the first ancestor whose type overrides this
        ' method decides the result.
        If Me.ParentNode Is Nothing Then Return Nothing

        Return Me.ParentNode.GetServerNode
    End Function

    Public Overridable Function GetServerConnection() As RenroTia.adTempus.UI.ServerConnection
        Dim s As ServerNode = Me.GetServerNode

        ' With no server node above this node, there is no connection either.
        If s Is Nothing Then
            Return Nothing
        Else
            Return s.Server
        End If
    End Function

End Class
