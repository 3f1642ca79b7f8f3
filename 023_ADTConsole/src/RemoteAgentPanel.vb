' Lists remote agents with an Enabled column and a Status column. Both constructors add these two
' columns after designer setup, and CreateListItem wraps each object from the provider in a
' RemoteAgentListViewObject whose RefreshColumns fills the row text.
Option Compare Text

Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus

Public Class RemoteAgentPanel
    Inherits consoleGenericObjectList
    Public Sub New()
        Call MyBase.New()

        InitializeComponent()
        AddColumns()
    End Sub

    Public Sub New(ByVal connection As ServerConnection, ByVal _provider As ObjectProvider)
        Call MyBase.New(connection, _provider)

        InitializeComponent()
        AddColumns()
    End Sub

    Private Sub AddColumns()
        genericListView.Columns.Add("Enabled", 50)
        genericListView.Columns.Add("Status", 500)
    End Sub

    Protected Overrides Function CreateListItem(ByVal obj As Client.IADTObject) As ListViewObject
        ' CType throws if the provider yields an object that is not a RemoteAgent.
        Return New RemoteAgentListViewObject(CType(obj, Client.RemoteAgent))
    End Function

    Public Class RemoteAgentListViewObject
        Inherits ListViewObject

        Public Sub New(ByVal o As Client.RemoteAgent)
            MyBase.New(o)
        End Sub

        Public ReadOnly Property Agent() As Client.RemoteAgent
            Get
                Return CType(obj, Client.RemoteAgent)
            End Get
        End Property

        Public Overrides Sub RefreshColumns()
            ' Clearing SubItems also removes the item's own text cell, so Text must be set
            ' afterwards for Yes/No and the status to land in the Enabled and Status columns.
            Me.SubItems.Clear()
            Me.Text = Agent.GetDescription

            If Agent.Enabled Then
                Me.SubItems.Add("Yes")
                Me.SubItems.Add(UI_Utilities.RemoteAgentStatusDescription(Agent))
            Else
                Me.SubItems.Add("No")
                ' A disabled agent gets an empty status, which keeps the column count the same for
                ' every row.
                Me.SubItems.Add("")
            End If
        End Sub

    End Class
End Class
