' Stand-in for the third-party diagram library Northwoods GoDiagram (not served by any registry): the layered
' layout of a network of nodes. Links are followed from start to end (a cycle is broken by turning one of its
' links round), each node goes one layer after the furthest of its predecessors, the nodes of a layer are
' ordered by where their neighbours stand, and the layers are placed from left to right from the origin.

Namespace Layout

    Public Enum GoLayoutDirection
        Right
    End Enum

    Public MustInherit Class GoLayout
        Public Property Document As GoDocument
        ''' <summary>The nodes and links to arrange; Nothing takes the document's top level.</summary>
        Public Property Network As GoLayoutNetwork
        Public MustOverride Sub PerformLayout()
    End Class

    ''' <summary>The nodes of a collection and the links between them, each link end taken to the member that
    ''' holds it.</summary>
    Public Class GoLayoutNetwork
        Friend ReadOnly Nodes As New List(Of GoObject)
        ''' <summary>Each link's start, end and the width of its label.</summary>
        Friend ReadOnly Links As New List(Of Tuple(Of Integer, Integer, Single))

        Public Sub New(objects As IGoCollection)
            Nodes.AddRange(objects.Where(Function(o) TypeOf o Is IGoNode))
            For Each link As GoLabeledLink In objects.OfType(Of GoLabeledLink)()
                Dim a As Integer = Member(link.FromPort.Node), b As Integer = Member(link.ToPort.Node)
                Dim label As GoObject = link.MidLabel
                Dim width As Single = If(label Is Nothing OrElse Not label.Visible, 0, label.Bounds.Width)
                If a >= 0 AndAlso b >= 0 AndAlso a <> b Then Links.Add(Tuple.Create(a, b, width))
            Next
        End Sub

        Private Function Member(obj As GoObject) As Integer
            While obj IsNot Nothing AndAlso Not Nodes.Contains(obj)
                obj = obj.Parent
            End While
            Return If(obj Is Nothing, -1, Nodes.IndexOf(obj))
        End Function
    End Class

    Public Class GoLayoutLayeredDigraph
        Inherits GoLayout
        Private Const LayerSpacing As Single = 40
        Private Const NodeSpacing As Single = 24
        Public Property DirectionOption As GoLayoutDirection

        Public Overrides Sub PerformLayout()
            Dim net As GoLayoutNetwork = If(Network, New GoLayoutNetwork(Document))
            Dim count As Integer = net.Nodes.Count
            If count = 0 Then Return
            Dim successors(count - 1) As List(Of Integer), predecessors(count - 1) As List(Of Integer)
            For i As Integer = 0 To count - 1
                successors(i) = New List(Of Integer)
                predecessors(i) = New List(Of Integer)
            Next
            Dim state(count - 1) As Integer
            Dim visit As Action(Of Integer) = Nothing
            visit = Sub(a)
                        state(a) = 1
                        For Each link As Tuple(Of Integer, Integer, Single) In net.Links.Where(Function(l) l.Item1 = a)
                            Dim b As Integer = link.Item2
                            If state(b) = 1 Then
                                successors(b).Add(a)
                                predecessors(a).Add(b)
                            Else
                                successors(a).Add(b)
                                predecessors(b).Add(a)
                                If state(b) = 0 Then visit(b)
                            End If
                        Next
                        state(a) = 2
                    End Sub
            For i As Integer = 0 To count - 1
                If state(i) = 0 Then visit(i)
            Next

            Dim layer(count - 1) As Integer
            Dim placed(count - 1) As Boolean
            Dim place As Func(Of Integer, Integer) = Nothing
            place = Function(a)
                        If Not placed(a) Then
                            layer(a) = predecessors(a).Select(Function(p) place(p) + 1).DefaultIfEmpty(0).Max()
                            placed(a) = True
                        End If
                        Return layer(a)
                    End Function
            Dim layers As New List(Of List(Of Integer))
            For i As Integer = 0 To count - 1
                While layers.Count <= place(i)
                    layers.Add(New List(Of Integer))
                End While
                layers(layer(i)).Add(i)
            Next

            ' Barycentre sweeps, down by predecessors and up by successors.
            Dim position(count - 1) As Single
            Dim number As Action(Of List(Of Integer)) = Sub(l) l.ForEach(Sub(n) position(n) = l.IndexOf(n))
            layers.ForEach(number)
            For sweep As Integer = 1 To 4
                For k As Integer = 1 To layers.Count - 1
                    layers(k) = Reorder(layers(k), predecessors, position)
                    number(layers(k))
                Next
                For k As Integer = layers.Count - 2 To 0 Step -1
                    layers(k) = Reorder(layers(k), successors, position)
                    number(layers(k))
                Next
            Next

            ' The space after a layer makes room for the labels of the links that leave it.
            Dim gap(layers.Count - 1) As Single
            For Each link As Tuple(Of Integer, Integer, Single) In net.Links
                Dim k As Integer = Math.Min(layer(link.Item1), layer(link.Item2))
                gap(k) = Math.Max(gap(k), link.Item3)
            Next
            Dim heights As List(Of Single) = layers.Select(Function(l) l.Sum(Function(n) net.Nodes(n).Bounds.Height) + NodeSpacing * (l.Count - 1)).ToList()
            Dim x As Single = 0
            For k As Integer = 0 To layers.Count - 1
                Dim width As Single = layers(k).Max(Function(n) net.Nodes(n).Bounds.Width)
                Dim y As Single = (heights.Max() - heights(k)) / 2
                For Each n As Integer In layers(k)
                    Dim box As RectangleF = net.Nodes(n).Bounds
                    net.Nodes(n).MoveTo(x + (width - box.Width) / 2, y)
                    y += box.Height + NodeSpacing
                Next
                x += width + LayerSpacing + gap(k)
            Next
        End Sub

        Private Shared Function Reorder(nodes As List(Of Integer), neighbours As List(Of Integer)(), position As Single()) As List(Of Integer)
            Return nodes.OrderBy(Function(n) If(neighbours(n).Count = 0, position(n), CSng(neighbours(n).Average(Function(m) position(m))))).ToList()
        End Function
    End Class

End Namespace
