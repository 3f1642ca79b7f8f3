''' <summary>
''' One of a job's Start, Success, Failure and End markers: a circle in the marker's colour with its
''' label, and one port for the links to and from it.
''' </summary>
Public Class goBasicNode
    Inherits Northwoods.Go.GoBasicNode
End Class
