' Carries the state passed to a plugin's MenuPopup and DoCommand calls. The client context is
' fixed at construction. The current node name, its object and the selected objects are set or
' filled by callers after creation.
Option Compare Text

Public Class PluginContext
    ''' <summary>
    ''' Created empty with the instance and never replaced. SelectedObjects returns this same list,
    ''' so callers add or clear selections through it.
    ''' </summary>
    Private m_SelectedObjects As New List(Of RenroTia.adTempus.Client.IADTObject)

    Private m_Context As RenroTia.adTempus.UIShared.ClientContext = Nothing
    Private m_CurrentNode As String = ""
    Private m_NodeObject As RenroTia.adTempus.Client.IADTObject = Nothing

    Public Sub New(ByVal context As RenroTia.adTempus.UIShared.ClientContext)
        m_Context = context
    End Sub

    Public Property NodeObject() As RenroTia.adTempus.Client.IADTObject
        Get
            Return m_NodeObject
        End Get
        Set(ByVal value As RenroTia.adTempus.Client.IADTObject)
            m_NodeObject = value
        End Set
    End Property

    Public Property CurrentNode() As String
        Get
            Return m_CurrentNode
        End Get
        Set(ByVal value As String)
            m_CurrentNode = value
        End Set
    End Property

    Public ReadOnly Property Context() As RenroTia.adTempus.UIShared.ClientContext
        Get
            Return m_Context
        End Get
    End Property

    Public ReadOnly Property SelectedObjects() As List(Of RenroTia.adTempus.Client.IADTObject)
        Get
            Return m_SelectedObjects
        End Get
    End Property
End Class
