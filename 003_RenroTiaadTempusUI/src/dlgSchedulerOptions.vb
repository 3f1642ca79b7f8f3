''' <summary>
''' The general settings of the connected scheduler server as the client library reports them: the
''' server, its version and role, its clock, its licence and the database it keeps its data in.
''' </summary>
Public Class dlgSchedulerOptions
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext

    Public Sub New(ByVal s As UIShared.ClientContext)
        MyBase.New()
        InitializeComponent()
        Connection = s
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgSchedulerOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        ' An exception stops the filling where it happens; rows already added stay in the list and
        ' the error is shown.
        Try
            Dim sched As Scheduler = Connection.Scheduler
            Text = "Server Options - " & sched.HostComputer
            AddSetting("Server", sched.HostComputer)
            AddSetting("Server version", sched.GetServerVersion)
            AddSetting("Client version", sched.GetClientVersion)
            ' The flags are tested in this order and the first one set wins, so a mode with both
            ' the master and the agent bits shows "Master server"; no bit set means standalone.
            If utils.TestFlag(sched.EngineMode, EngineModeEnum.em_Master) Then
                AddSetting("Role", "Master server")
            ElseIf utils.TestFlag(sched.EngineMode, EngineModeEnum.em_Agent_Restricted) Then
                AddSetting("Role", "Restricted agent")
            ElseIf utils.TestFlag(sched.EngineMode, EngineModeEnum.em_Slave) Then
                AddSetting("Role", "Agent")
            Else
                AddSetting("Role", "Standalone server")
            End If
            AddSetting("Server time", CStr(sched.ServerTime))
            AddSetting("Logged in as", sched.ClientDomain & "\" & sched.ClientUser)
            AddSetting("Licensed", If(sched.IsLicensed, "Yes", "No"))
            ' LicenseInfo is shown either way; only its caption changes with the licence state.
            AddSetting(If(sched.IsLicensed, "Licence", "Evaluation ends"), sched.LicenseInfo)
            ' Both database settings are read as server options by key; a missing option shows an
            ' empty value instead of failing.
            For Each key As String In New String() {"__DBSERVER", "__DBDATABASE"}
                Dim opt As ServerOption = utils.GetServerOption(sched, key)
                AddSetting(If(key = "__DBSERVER", "Database server", "Database"), If(opt Is Nothing, "", CStr(opt.Value)))
            Next
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub AddSetting(ByVal caption As String, ByVal value As String)
        ' The first string fills the Setting column and the second becomes the subitem in the
        ' Value column.
        settingList.Items.Add(New ListViewItem(New String() {caption, value}))
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents settingList As ListView
    Friend WithEvents btnClose As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        settingList = New ListView
        btnClose = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgSchedulerOptions"
        settingList.View = View.Details
        settingList.FullRowSelect = True
        settingList.Columns.Add("Setting", 140)
        settingList.Columns.Add("Value", 300)
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Server Options", New Size(480, 320), Nothing, btnClose, btnHelp)
        btnClose.Text = "Close"
        DialogLayout.AddField(t, "", settingList, 270)
    End Sub

End Class
