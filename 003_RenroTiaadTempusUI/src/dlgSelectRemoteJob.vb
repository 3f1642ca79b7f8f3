''' <summary>
''' Picks a job on another connected scheduler server: the server is chosen from the console's
''' other connections, then the job from that server's jobs. After OK, SelectedServerName and
''' SelectedJob hold the choice.
''' </summary>
Public Class dlgSelectRemoteJob
    Inherits dlgSelectJob

    ''' <summary>
    ''' The caller may set this before the dialog is shown. Load then preselects the server whose
    ''' HostName matches it, ignoring case, and every later selection overwrites it with the chosen
    ''' server's HostName.
    ''' </summary>
    Public SelectedServerName As String = ""
    Private WithEvents serverList As ComboBox

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal requiredPermissions As SecurityActionsEnum)
        MyBase.New(s, requiredPermissions)
        Name = "dlgSelectRemoteJob"
        Text = "Select Job on Another Server"
        serverList = New ComboBox
        serverList.DropDownStyle = ComboBoxStyle.DropDownList
        DialogLayout.AddField(table, "Server:", serverList)
        ClientSize = New Size(420, 440)
    End Sub

    Private Sub dlgSelectRemoteJob_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            For Each server As UIShared.ClientContext In Context.AdditionalConnectedServers()
                serverList.Items.Add(New ListData(server, server.HostName))
                ' Setting SelectedIndex here raises SelectedIndexChanged, so that server's jobs
                ' are loaded while the loop is still running.
                If String.Compare(server.HostName, SelectedServerName, True) = 0 Then serverList.SelectedIndex = serverList.Items.Count - 1
            Next
            If serverList.Items.Count = 0 Then ErrorHandling.ShowError("The console is connected to no other server. Connect to the server first.", Me)
            ' When no name matches, or there are no servers, no selection event fires, so the job
            ' list is loaded once here with no server.
            If serverList.SelectedIndex < 0 Then LoadJobs(Nothing)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub serverList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles serverList.SelectedIndexChanged
        ' Every item added in Load is a ListData whose value is a ClientContext, so both casts
        ' hold.
        Dim server As UIShared.ClientContext = CType(CType(serverList.SelectedItem, ListData).value, UIShared.ClientContext)
        SelectedServerName = server.HostName
        LoadJobs(server)
    End Sub

End Class
