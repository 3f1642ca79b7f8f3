' Dialog that shows and changes the service's engine mode, stored under the Options key in HKLM.
' On load it reads EngineMode and masterAddress to pick a radio button and show the current
' master. OK maps the checked button back to "1", "2" or "0" and passes it to MakeSetting with the
' reset choice.
Imports Microsoft.Win32

Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim mode As String
        ' If neither master nor agent is checked, "0" (standalone) is saved, which matches how
        ' Load treats any unknown stored value.
        If Me.modeMaster.Checked Then
            mode = "1"
        ElseIf Me.modeAgent.Checked Then
            mode = "2"
        Else
            mode = "0"
        End If
        MakeSetting(mode, Me.resetMaster.Checked)
        MsgBox("You must stop and restart the adTempus service for changes to take effect", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Mode Changed")
        Me.Close()
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim masterAddress As String
        Dim engineMode As String
        ' CreateSubKey creates the key when it is absent, so a new machine gets the defaults "0"
        ' and an empty address.
        Dim rkTempusOptions As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\Lanlefen Development\adTempus\Options")
        engineMode = rkTempusOptions.GetValue("EngineMode", "0")
        masterAddress = rkTempusOptions.GetValue("masterAddress", "")
        rkTempusOptions.Close()
        Me.currentMaster.Text = masterAddress
        Select Case engineMode
            Case "1"
                Me.modeMaster.Checked = True
            Case "2"
                Me.modeAgent.Checked = True
            Case Else
                Me.modeStandalone.Checked = True
        End Select
    End Sub

    Private Sub modeAgent_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles modeAgent.CheckedChanged
        ' This fires on both check and uncheck, so the master controls are disabled again when
        ' another mode is picked.
        Dim enableMaster As Boolean = Me.modeAgent.Checked
        Me.resetMaster.Enabled = enableMaster
        Me.currentMaster.Enabled = enableMaster
    End Sub
End Class
