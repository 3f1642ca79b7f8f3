Imports System.Reflection
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports RenroTia.adTempus.AddinSupport

Namespace Global.RenroTia.adTempus.AddinManager

    ''' <summary>
    ''' The console's add-ins: the custom task brokers registered under HKLM
    ''' Software\RenroTia\adTempus\3.0\Addins, one subkey each, named after the add-in ID (the
    ''' scheduler finds a step's add-in by it), whose default value is "Type,File" (as for the
    ''' wizards), by add-in ID.
    ''' </summary>
    Public Class AddinManager
        Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType)
        Private Const RegistryKeyName As String = "Software\RenroTia\adTempus\3.0\Addins"

        Private m_LoadedTasks As New Dictionary(Of String, CustomTaskBroker)(StringComparer.OrdinalIgnoreCase)

        Public ReadOnly Property LoadedTasks() As Dictionary(Of String, CustomTaskBroker)
            Get
                Return m_LoadedTasks
            End Get
        End Property

        Public Sub LoadAddins()
            Dim root As RegistryKey = Registry.LocalMachine.OpenSubKey(RegistryKeyName, False)
            If root Is Nothing Then Exit Sub
            For Each name As String In root.GetSubKeyNames
                Try
                    LoadAddin(CStr(root.OpenSubKey(name, False).GetValue("", "")))
                Catch ex As Exception
                    log.Error("Failed to load add-in " & name, ex)
                End Try
            Next
        End Sub

        ''' <summary>Loads the broker named by "Type,File" and registers it under its add-in ID.</summary>
        Private Sub LoadAddin(ByVal typeInfo As String)
            Dim m As Match = Regex.Match(typeInfo, "([^,]+),([^,]+)")
            If Not m.Success Then Throw New ArgumentException("Could not parse type information: " & typeInfo)
            Dim aName As New AssemblyName
            aName.CodeBase = "file://" & m.Groups(2).Value.Trim
            Dim t As Type = Assembly.Load(aName).GetType(m.Groups(1).Value.Trim, True)
            Dim broker As CustomTaskBroker = CType(Activator.CreateInstance(t), CustomTaskBroker)
            m_LoadedTasks(broker.AddinID) = broker
        End Sub

        Public Function GetAddin(ByVal typeID As String) As AddinBroker
            Return GetCustomTask(typeID)
        End Function

        Public Function GetCustomTask(ByVal typeID As String) As CustomTaskBroker
            Dim broker As CustomTaskBroker = Nothing
            m_LoadedTasks.TryGetValue(typeID, broker)
            Return broker
        End Function
    End Class

End Namespace
