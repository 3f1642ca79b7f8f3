' Wraps the host's job variable collection in a COM-visible class and passes add, count, item and
' key access straight through to host.JobVariables. If the parameterless constructor is used, host
' stays Nothing. In that case reads return 0 or an empty string, and Add and the Item setter do
' nothing, so COM callers never get a null-reference error.
Imports RenroTia.adTempus.Server

<System.Runtime.InteropServices.Guid("49C1948B-18EE-4A3D-98A0-B4DB56B46400")> _
<System.Runtime.InteropServices.ComVisible(True)> _
Public Class JobVariableCollection
    Implements IJobVariableCollection

    Dim host As Server.IApplicationIntegration = Nothing

    Sub New()
        ' Parameterless constructor is required for COM visibility
    End Sub

    Public Sub New(ByVal theHost As Server.IApplicationIntegration)
        host = theHost
    End Sub

    Public Sub Add(ByVal key As String, ByVal value As String, ByVal addToEnvironment As Boolean) Implements IJobVariableCollection.Add
        If host Is Nothing Then Return

        host.JobVariables.Add(key, value, addToEnvironment)
    End Sub

    Public ReadOnly Property Count() As Integer Implements IJobVariableCollection.Count
        Get
            If host Is Nothing Then Return 0

            Return host.JobVariables.Count
        End Get
    End Property

    ''' <summary>
    ''' The index is passed to the host unchanged as an Object, so the host collection decides which
    ''' index types it accepts.
    ''' </summary>
    Public Property Item(ByVal index As Object) As String
        Get
            If host Is Nothing Then Return ""

            Return host.JobVariables.Item(index)
        End Get
        Set(ByVal value As String)
            If host Is Nothing Then Return

            host.JobVariables.Item(index) = value
        End Set
    End Property

    Public ReadOnly Property Key(ByVal index As Object) As String Implements IJobVariableCollection.Key
        Get
            If host Is Nothing Then Return ""

            Return host.JobVariables.Key(index)
        End Get
    End Property
End Class
