Imports RenroTia.adTempus.ConsolePlugin

''' <summary>
''' An example console plug-in: the Tools menu offers "Describe the selected node", which shows the tree node,
''' its object and the server, as the console hands them to a plug-in.
''' </summary>
Public Class NodeInfoPlugin
    Implements IConsolePlugin

    Public ReadOnly Property PluginID As String Implements IConsolePlugin.PluginID
        Get
            Return "Examples.NodeInfo"
        End Get
    End Property

    Public Function MenuPopup(context As PluginContext, menuName As String) As MenuCommand Implements IConsolePlugin.MenuPopup
        If menuName <> "Tools" Then Return Nothing
        Return New MenuCommand("Describe", "Describe the selected node")
    End Function

    Public Sub DoCommand(context As PluginContext, command As MenuCommand, parentForm As Form) Implements IConsolePlugin.DoCommand
        Dim text As String = "Node: " & context.CurrentNode
        If context.NodeObject IsNot Nothing Then text &= Environment.NewLine & "Object: " & context.NodeObject.GetDescription()
        text &= Environment.NewLine & "Server: " & context.Context.HostName
        Dim window As New Form With {.Text = "Example plug-in", .Width = 360, .Height = 140}
        window.Controls.Add(New Label With {.Text = text, .Dock = DockStyle.Fill})
        window.Show(parentForm)
    End Sub
End Class
