' Stand-in for the third-party diagram library Northwoods GoDiagram (not served by any registry): the control
' that shows a document. It scrolls, shows an object's tool tip, opens and closes a subgraph at a click on its
' handle, and reports double clicks.

Public Class GoObjectEventArgs
    Inherits EventArgs
    Public ReadOnly Property GoObject As GoObject

    Public Sub New(obj As GoObject)
        GoObject = obj
    End Sub
End Class

Public Delegate Sub GoObjectEventHandler(sender As Object, e As GoObjectEventArgs)

''' <summary>
''' This stub offers no selecting, dragging or editing: a single click only opens or closes a
''' subgraph at its handle. GoDiagram's GoView lets the user select and move objects.
''' </summary>
Public Class GoView
    Inherits ScrollableControl
    Private Const Border As Integer = 10
    Private ReadOnly tips As New ToolTip
    Private tip As String
    Public Property Document As New GoDocument
    Public Event ObjectDoubleClicked As GoObjectEventHandler

    Public Sub New()
        DoubleBuffered = True
        ResizeRedraw = True
        AutoScroll = True
        BackColor = Color.White
    End Sub

    Private Function ToDocument(p As Point) As PointF
        Return New PointF(p.X - AutoScrollPosition.X - Border + Document.TopLeft.X, p.Y - AutoScrollPosition.Y - Border + Document.TopLeft.Y)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim extent As RectangleF = GoDocument.ComputeBounds(Document, Me)
        Dim scrolled As New Size(CInt(extent.Right - Document.TopLeft.X) + 2 * Border, CInt(extent.Bottom - Document.TopLeft.Y) + 2 * Border)
        If AutoScrollMinSize <> scrolled Then AutoScrollMinSize = scrolled
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        e.Graphics.TranslateTransform(AutoScrollPosition.X + Border - Document.TopLeft.X, AutoScrollPosition.Y + Border - Document.TopLeft.Y)
        For Each obj As GoObject In Document
            obj.Paint(e.Graphics)
        Next
    End Sub

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        Dim p As PointF = ToDocument(e.Location)
        Dim graph As GoSubGraph = TryCast(Document.Pick(p), GoSubGraph)
        If graph Is Nothing OrElse Not graph.HandleBounds.Contains(p) Then Return
        If graph.IsExpanded Then graph.Collapse() Else graph.Expand()
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
        MyBase.OnMouseDoubleClick(e)
        Dim obj As GoObject = Document.Pick(ToDocument(e.Location))
        If obj IsNot Nothing Then RaiseEvent ObjectDoubleClicked(Me, New GoObjectEventArgs(obj))
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        Dim obj As GoObject = Document.Pick(ToDocument(e.Location))
        Dim text As String = If(obj Is Nothing, Nothing, obj.GetToolTip(Me))
        If text <> tip Then
            tip = text
            tips.SetToolTip(Me, text)
        End If
    End Sub
End Class
