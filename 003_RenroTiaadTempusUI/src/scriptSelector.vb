''' <summary>
''' Picks the script of a trigger, condition or task: none, a shared script, or a script of the
''' item's own. Edit opens the script's editor; a new own script starts from the code template
''' named by CodeTemplateID (resource "script_template_" + ID + ".vb"), and is shared when
''' CreateShared is set.
''' </summary>
Public Class scriptSelector
    Inherits UserControl

    ''' <summary>
    ''' Makes up part of the resource name for a new own script's body. For example, "Task" reads
    ''' script_template_Task.vb.
    ''' </summary>
    Public CodeTemplateID As String = ""
    Public CreateShared As Boolean = False
    Public Connection As UIShared.ClientContext

    Private WithEvents scriptList As New ComboBox
    Private WithEvents btnEdit As Button = DialogLayout.NewButton("&Edit...")
    Private ownScript As Script
    Private m_ReadOnly As Boolean
    ''' <summary>
    ''' Set while the Script setter rebuilds the list, so that SelectedIndexChanged does not open
    ''' the editor when the setter selects index 1.
    ''' </summary>
    Private loading As Boolean

    ''' <summary>
    ''' The setter always adds these two strings at indexes 0 and 1; shared scripts follow from
    ''' index 2.
    ''' </summary>
    Private Const NoScript As String = "(None)"
    Private Const OwnScriptText As String = "(Script for this item)"

    Public Sub New()
        scriptList.DropDownStyle = ComboBoxStyle.DropDownList
        scriptList.Dock = DockStyle.Fill
        btnEdit.Dock = DockStyle.Right
        Controls.Add(scriptList)
        Controls.Add(btnEdit)
        Height = 26
    End Sub

    Public Property IsReadOnly() As Boolean
        Get
            Return m_ReadOnly
        End Get
        Set(ByVal value As Boolean)
            m_ReadOnly = value
            scriptList.Enabled = Not value
        End Set
    End Property

    ''' <summary>The chosen script; setting it lists the shared scripts of Connection.</summary>
    Public Property Script() As Script
        Get
            ' Shared scripts are ADTObjectHolder items. The own-script entry is a plain string, so
            ' for it the getter returns ownScript, which is Nothing until one is created.
            If TypeOf scriptList.SelectedItem Is UIShared.ADTObjectHolder Then Return CType(scriptList.SelectedItem, UIShared.ADTObjectHolder).pObj
            If CStr(scriptList.SelectedItem) = OwnScriptText Then Return ownScript
            Return Nothing
        End Get
        Set(ByVal value As Script)
            loading = True
            scriptList.Items.Clear()
            scriptList.Items.Add(NoScript)
            scriptList.Items.Add(OwnScriptText)
            ownScript = Nothing
            scriptList.SelectedIndex = 0
            ' A script that is not shared is the item's own and is kept in ownScript. A shared one
            ' is matched by OID in the loop below; if it is not in the server's list, the
            ' selection stays on (None).
            If value IsNot Nothing AndAlso Not value.Shared Then
                ownScript = value
                scriptList.SelectedIndex = 1
            End If
            ' Without a live connection only the two fixed entries are listed.
            If Connection IsNot Nothing AndAlso Connection.IsConnected Then
                For Each s As IADTObject In StandardObjectProvider.GetSharedScripts(Connection)
                    Dim index As Integer = scriptList.Items.Add(New UIShared.ADTObjectHolder(s))
                    If value IsNot Nothing AndAlso value.Shared AndAlso s.OID = value.OID Then scriptList.SelectedIndex = index
                Next
            End If
            loading = False
        End Set
    End Property

    Private Sub scriptList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles scriptList.SelectedIndexChanged
        ' Edit is enabled for the own-script entry and for any shared script, but not for (None).
        btnEdit.Enabled = scriptList.SelectedIndex > 0
        ' Choosing the own-script entry when no own script exists yet opens the editor at once to
        ' create one.
        If Not loading AndAlso scriptList.SelectedIndex = 1 AndAlso ownScript Is Nothing Then btnEdit.PerformClick()
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click
        Try
            Dim s As Script = Script
            ' A new script takes CreateShared and the template body. It is kept only if its editor
            ' returns OK, so after a cancel ownScript stays Nothing and Script still returns
            ' Nothing.
            If s Is Nothing Then
                s = CType(Connection.Scheduler.CreateObject(ClassIDEnum.Script), Script)
                s.Shared = CreateShared
                s.ScriptBody = GlobalResources.GetStreamResourceAsString("script_template_" & CodeTemplateID & ".vb")
                If ObjectEditor.EditObject(Connection, s, False, IsReadOnly) <> DialogResult.OK Then Exit Sub
                ownScript = s
            Else
                ' An existing script is edited in place, and the selection does not change.
                ObjectEditor.EditObject(Connection, s, False, IsReadOnly)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub
End Class
