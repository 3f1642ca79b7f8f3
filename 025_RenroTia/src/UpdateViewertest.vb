''' <summary>
''' An empty public class that declares no members and adds no behavior.
''' </summary>
Public Class UpdateViewertest

End Class
