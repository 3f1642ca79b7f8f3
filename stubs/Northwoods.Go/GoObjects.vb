' Stand-in for the third-party diagram library Northwoods GoDiagram (not served by any registry): the objects
' of a diagram. Each object knows its own place; a subgraph moves its members with it and, collapsed, shows
' only its title, the links to its members then ending at its box.
Imports System.Drawing.Drawing2D

''' <summary>Objects that hold others: a document or a subgraph.</summary>
Public Interface IGoCollection
    Inherits IEnumerable(Of GoObject)
End Interface

Public Interface IGoNode
End Interface

''' <summary>Where a link ends: the node it belongs to.</summary>
Public Interface IGoPort
    ReadOnly Property Node As GoNode
End Interface

Public Interface IGoLink
    Property FromPort As IGoPort
    Property ToPort As IGoPort
End Interface

Public Enum GoStrokeStyle
    Line
    RoundedLine
End Enum

Public Class GoObject
    ''' <summary>
    ''' These four flags are stored but nothing in this stub reads them, unlike GoDiagram's
    ''' GoObject, which uses them to allow or refuse the user's editing, deleting, copying and
    ''' moving of the object.
    ''' </summary>
    Public Property Editable As Boolean = True
    Public Property Deletable As Boolean = True
    Public Property Copyable As Boolean = True
    Public Property Movable As Boolean = True
    Public Property Visible As Boolean = True
    Protected Location As PointF

    ''' <summary>The subgraph that holds this object, or Nothing at the document's top.</summary>
    Friend Property Parent As GoSubGraph

    Public Overridable ReadOnly Property Bounds As RectangleF
        Get
            Return New RectangleF(Location, Size)
        End Get
    End Property

    Protected Overridable ReadOnly Property Size As SizeF
        Get
            Return SizeF.Empty
        End Get
    End Property

    Friend Overridable Sub Offset(dx As Single, dy As Single)
        Location = New PointF(Location.X + dx, Location.Y + dy)
    End Sub

    Friend Sub MoveTo(x As Single, y As Single)
        Offset(x - Bounds.X, y - Bounds.Y)
    End Sub

    Friend Overridable Sub Paint(g As Graphics)
    End Sub

    ''' <summary>The object at a point: this one, one of its members, or Nothing.</summary>
    Friend Overridable Function Pick(p As PointF) As GoObject
        Return If(Visible AndAlso Bounds.Contains(p), Me, Nothing)
    End Function

    Public Overridable Function GetToolTip(view As GoView) As String
        Return Nothing
    End Function
End Class

Public Class GoText
    Inherits GoObject
    Friend Shared ReadOnly TextFont As New Font(FontFamily.GenericSansSerif, 8)
    Private Shared ReadOnly Measurer As Graphics = Graphics.FromImage(New Bitmap(1, 1))

    Public Property Text As String = ""

    Protected Overrides ReadOnly Property Size As SizeF
        Get
            Return Measurer.MeasureString(Text, TextFont)
        End Get
    End Property

    Friend Overrides Sub Paint(g As Graphics)
        If Visible Then g.DrawString(Text, TextFont, Brushes.Black, Location)
    End Sub
End Class

Public Class GoNode
    Inherits GoObject
    Implements IGoNode

    ''' <summary>The part of the node that its links end at.</summary>
    Friend Overridable ReadOnly Property PortBounds As RectangleF
        Get
            Return Bounds
        End Get
    End Property

    ''' <summary>The node's label, centred under a part of the given size at the top of the node.</summary>
    Protected Function SizeWithLabel(part As Single, label As GoText) As SizeF
        If label Is Nothing Then Return New SizeF(part, part)
        Return New SizeF(Math.Max(part, label.Bounds.Width), part + label.Bounds.Height)
    End Function

    Protected Function PartBounds(part As Single) As RectangleF
        Return New RectangleF(Location.X + (Size.Width - part) / 2, Location.Y, part, part)
    End Function

    Protected Sub PaintLabel(g As Graphics, part As Single, label As GoText)
        If label Is Nothing Then Return
        label.MoveTo(Location.X + (Size.Width - label.Bounds.Width) / 2, Location.Y + part)
        label.Paint(g)
    End Sub
End Class

Public Class GoPort
    Implements IGoPort
    Private ReadOnly owner As GoNode

    Friend Sub New(owner As GoNode)
        Me.owner = owner
    End Sub

    Public ReadOnly Property Node As GoNode Implements IGoPort.Node
        Get
            Return owner
        End Get
    End Property
End Class

''' <summary>A filled circle with its label under it.</summary>
Public Class GoBasicNode
    Inherits GoNode
    Private Const Circle As Single = 20
    Public Property Brush As Brush = Brushes.White
    Public Property Label As GoText
    Public ReadOnly Property Port As GoPort

    Public Sub New()
        Port = New GoPort(Me)
    End Sub

    Protected Overrides ReadOnly Property Size As SizeF
        Get
            Return SizeWithLabel(Circle, Label)
        End Get
    End Property

    Friend Overrides ReadOnly Property PortBounds As RectangleF
        Get
            Return PartBounds(Circle)
        End Get
    End Property

    Friend Overrides Sub Paint(g As Graphics)
        g.FillEllipse(Brush, PortBounds)
        g.DrawEllipse(Pens.Black, PortBounds)
        PaintLabel(g, Circle, Label)
    End Sub
End Class

''' <summary>An icon in a box, with its label under it.</summary>
Public Class GoIconicNode
    Inherits GoNode
    Private Const Box As Single = 28
    Private icon As Image
    Public Property Label As GoText
    Public ReadOnly Property Port As GoPort

    Public Sub New()
        Port = New GoPort(Me)
    End Sub

    Public Sub Initialize(images As ImageList, index As Integer, name As String)
        If images IsNot Nothing AndAlso index >= 0 AndAlso index < images.Images.Count Then icon = images.Images(index)
        Label = New GoText With {.Text = name}
    End Sub

    Protected Overrides ReadOnly Property Size As SizeF
        Get
            Return SizeWithLabel(Box, Label)
        End Get
    End Property

    Friend Overrides ReadOnly Property PortBounds As RectangleF
        Get
            Return PartBounds(Box)
        End Get
    End Property

    Friend Overrides Sub Paint(g As Graphics)
        Dim frame As RectangleF = PortBounds
        g.FillRectangle(Brushes.LightYellow, frame)
        g.DrawRectangle(Pens.Gray, frame.X, frame.Y, frame.Width, frame.Height)
        If icon IsNot Nothing Then g.DrawImage(icon, frame.X + (frame.Width - icon.Width) / 2, frame.Y + (frame.Height - icon.Height) / 2)
        PaintLabel(g, Box, Label)
    End Sub
End Class

''' <summary>A node that holds other nodes and the links between them, under a title with a +/- handle.</summary>
Public Class GoSubGraph
    Inherits GoNode
    Implements IGoCollection
    Private Const Margin As Single = 10
    Private ReadOnly members As New List(Of GoObject)
    Public ReadOnly Property Label As New GoText
    Public ReadOnly Property IsExpanded As Boolean = True

    Public Property Text As String
        Get
            Return Label.Text
        End Get
        Set(value As String)
            Label.Text = value
        End Set
    End Property

    Public Sub Add(obj As GoObject)
        obj.Parent = Me
        members.Add(obj)
    End Sub

    Public Overridable Sub Collapse()
        If Not IsExpanded Then Return
        Location = Bounds.Location
        _IsExpanded = False
    End Sub

    Public Overridable Sub Expand()
        _IsExpanded = True
    End Sub

    Private ReadOnly Property TitleSize As SizeF
        Get
            Return New SizeF(Label.Bounds.Width + 18, Label.Bounds.Height + 4)
        End Get
    End Property

    Friend ReadOnly Property HandleBounds As RectangleF
        Get
            Return New RectangleF(Bounds.X + 4, Bounds.Y + 4, 9, 9)
        End Get
    End Property

    Public Overrides ReadOnly Property Bounds As RectangleF
        Get
            Dim nodes As IEnumerable(Of RectangleF) = members.OfType(Of GoNode)().Select(Function(m) m.Bounds)
            If Not IsExpanded OrElse Not nodes.Any() Then Return New RectangleF(Location, TitleSize)
            Dim inner As RectangleF = nodes.Aggregate(AddressOf RectangleF.Union)
            Return New RectangleF(inner.X - Margin, inner.Y - Margin - TitleSize.Height,
                                  Math.Max(inner.Width + 2 * Margin, TitleSize.Width), inner.Height + 2 * Margin + TitleSize.Height)
        End Get
    End Property

    Friend Overrides Sub Offset(dx As Single, dy As Single)
        MyBase.Offset(dx, dy)
        For Each m As GoObject In members
            m.Offset(dx, dy)
        Next
    End Sub

    Friend Overrides Sub Paint(g As Graphics)
        Dim box As RectangleF = Bounds
        g.FillRectangle(If(IsExpanded, Brushes.WhiteSmoke, Brushes.LightSteelBlue), box)
        g.DrawRectangle(Pens.SteelBlue, box.X, box.Y, box.Width, box.Height)
        If IsExpanded Then
            For Each m As GoObject In members.OrderBy(Function(o) TypeOf o Is GoNode)
                m.Paint(g)
            Next
        End If
        Dim handle As RectangleF = HandleBounds
        g.FillRectangle(Brushes.White, handle)
        g.DrawRectangle(Pens.Black, handle.X, handle.Y, handle.Width, handle.Height)
        g.DrawLine(Pens.Black, handle.X + 2, handle.Y + 4.5F, handle.Right - 2, handle.Y + 4.5F)
        If Not IsExpanded Then g.DrawLine(Pens.Black, handle.X + 4.5F, handle.Y + 2, handle.X + 4.5F, handle.Bottom - 2)
        Label.MoveTo(box.X + 16, box.Y + 2)
        Label.Paint(g)
    End Sub

    Friend Overrides Function Pick(p As PointF) As GoObject
        If Not Bounds.Contains(p) Then Return Nothing
        If IsExpanded Then
            For Each m As GoObject In members.OrderBy(Function(o) TypeOf o Is GoLabeledLink)
                Dim hit As GoObject = m.Pick(p)
                If hit IsNot Nothing Then Return hit
            Next
        End If
        Return Me
    End Function

    Public Function GetEnumerator() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
        Return members.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return members.GetEnumerator()
    End Function
End Class

''' <summary>A link from port to port, with an arrow at its end and an optional label at its middle.</summary>
Public Class GoLabeledLink
    Inherits GoObject
    Implements IGoLink
    Public Property FromPort As IGoPort Implements IGoLink.FromPort
    Public Property ToPort As IGoPort Implements IGoLink.ToPort
    Public Property Style As GoStrokeStyle
    ''' <summary>
    ''' AvoidsNodes and Relinkable are kept but ignored here: the line always runs straight or as a
    ''' curve from port to port. GoDiagram instead routes an AvoidsNodes link around the nodes in
    ''' its way and lets the user reconnect a relinkable link's ends.
    ''' </summary>
    Public Property AvoidsNodes As Boolean
    Public Property Relinkable As Boolean = True
    Public Property Pen As Pen = Pens.Black
    Public Property MidLabel As GoObject

    ''' <summary>Where a port shows: its node, or the outermost collapsed subgraph that hides it.</summary>
    Private Shared Function Shown(port As IGoPort) As RectangleF
        Dim box As RectangleF = port.Node.PortBounds
        Dim graph As GoSubGraph = port.Node.Parent
        While graph IsNot Nothing
            If Not graph.IsExpanded Then box = graph.Bounds
            graph = graph.Parent
        End While
        Return box
    End Function

    ''' <summary>The link's line, from the right of its start to the left of its end; Nothing when both ends
    ''' show in one place.</summary>
    Private Function LinePath(ByRef last As PointF, ByRef direction As PointF) As GraphicsPath
        Dim a As RectangleF = Shown(FromPort), b As RectangleF = Shown(ToPort)
        If a = b Then Return Nothing
        Dim p1 As New PointF(a.Right, a.Y + a.Height / 2), p2 As New PointF(b.Left, b.Y + b.Height / 2)
        Dim path As New GraphicsPath
        If Style = GoStrokeStyle.Line Then
            path.AddLine(p1, p2)
            Dim length As Single = CSng(Math.Max(1, Math.Sqrt((p2.X - p1.X) ^ 2 + (p2.Y - p1.Y) ^ 2)))
            direction = New PointF((p2.X - p1.X) / length, (p2.Y - p1.Y) / length)
        Else
            Dim bend As Single = Math.Max(20, Math.Abs(p2.X - p1.X) / 2)
            path.AddBezier(p1, New PointF(p1.X + bend, p1.Y), New PointF(p2.X - bend, p2.Y), p2)
            direction = New PointF(1, 0)
        End If
        last = p2
        Return path
    End Function

    Private Sub PlaceLabel(path As GraphicsPath)
        If MidLabel Is Nothing Then Return
        Dim points As PointF() = path.PathPoints
        Dim middle As New PointF((points(0).X + points(points.Length - 1).X) / 2, (points(0).Y + points(points.Length - 1).Y) / 2)
        MidLabel.MoveTo(middle.X - MidLabel.Bounds.Width / 2, middle.Y - MidLabel.Bounds.Height / 2)
    End Sub

    Public Overrides ReadOnly Property Bounds As RectangleF
        Get
            Dim path As GraphicsPath = LinePath(Nothing, Nothing)
            If path Is Nothing Then Return RectangleF.Empty
            PlaceLabel(path)
            Dim box As RectangleF = path.GetBounds()
            Return If(MidLabel IsNot Nothing AndAlso MidLabel.Visible, RectangleF.Union(box, MidLabel.Bounds), box)
        End Get
    End Property

    Friend Overrides Sub Paint(g As Graphics)
        Dim tip, direction As PointF
        Dim path As GraphicsPath = LinePath(tip, direction)
        If path Is Nothing OrElse Not Visible Then Return
        g.DrawPath(Pen, path)
        Dim normal As New PointF(-direction.Y, direction.X)
        g.FillPolygon(New SolidBrush(Pen.Color), {tip,
            New PointF(tip.X - 8 * direction.X + 4 * normal.X, tip.Y - 8 * direction.Y + 4 * normal.Y),
            New PointF(tip.X - 8 * direction.X - 4 * normal.X, tip.Y - 8 * direction.Y - 4 * normal.Y)})
        If MidLabel Is Nothing OrElse Not MidLabel.Visible Then Return
        PlaceLabel(path)
        g.FillRectangle(Brushes.White, MidLabel.Bounds)
        MidLabel.Paint(g)
    End Sub

    Friend Overrides Function Pick(p As PointF) As GoObject
        Dim path As GraphicsPath = LinePath(Nothing, Nothing)
        If path Is Nothing OrElse Not Visible Then Return Nothing
        If MidLabel IsNot Nothing AndAlso MidLabel.Visible AndAlso Bounds.Contains(p) AndAlso MidLabel.Bounds.Contains(p) Then Return Me
        Using wide As New Pen(Color.Black, 6)
            Return If(path.IsOutlineVisible(p, wide), Me, Nothing)
        End Using
    End Function
End Class

''' <summary>The diagram: its objects in drawing order, and the corner that the view starts from.</summary>
Public Class GoDocument
    Implements IGoCollection
    Private ReadOnly members As New List(Of GoObject)
    Public Property TopLeft As PointF

    Public Sub Add(obj As GoObject)
        members.Add(obj)
    End Sub

    Public Shared Function ComputeBounds(objects As IGoCollection, view As GoView) As RectangleF
        Dim shown As RectangleF() = (From o In objects Where o.Visible AndAlso Not o.Bounds.IsEmpty Select o.Bounds).ToArray()
        Return If(shown.Length = 0, RectangleF.Empty, shown.Aggregate(AddressOf RectangleF.Union))
    End Function

    Friend Function Pick(p As PointF) As GoObject
        For i As Integer = members.Count - 1 To 0 Step -1
            Dim hit As GoObject = members(i).Pick(p)
            If hit IsNot Nothing Then Return hit
        Next
        Return Nothing
    End Function

    Public Function GetEnumerator() As IEnumerator(Of GoObject) Implements IEnumerable(Of GoObject).GetEnumerator
        Return members.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return members.GetEnumerator()
    End Function
End Class
