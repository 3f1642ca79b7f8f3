' Finds job wizards listed as subkeys of a registry key under HKLM and loads them. Each subkey's
' default value names a type and an assembly path. The assembly is loaded from that path, and a
' type implementing the JobWizard interface is created through its parameterless constructor. The
' wizard is then filed into a named WizardGroup. Every failure is logged and that wizard is
' skipped. Create the manager first so the key path is resolved, then call LoadWizards, which
' sorts the wizards within each group and the groups by name.
Option Compare Text
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Runtime.Remoting
Imports log4net
Imports System.Text.RegularExpressions

Public Class WizardGroup
    Implements IComparable

    Private Class WizardComparer
        Implements IComparer(Of JobWizard)
        ''' <summary>
        ''' Orders wizards by Name with String.CompareTo, which ignores Option Compare Text.
        ''' </summary>
        Public Function Compare(ByVal x As JobWizard, ByVal y As JobWizard) As Integer Implements System.Collections.Generic.IComparer(Of JobWizard).Compare
            Return x.Name.CompareTo(y.Name)
        End Function

    End Class
    Public Name As String
    Public Wizards As New List(Of JobWizard)

    Public Sub Sort()
        Dim cp As New WizardComparer
        Wizards.Sort(cp)
    End Sub

    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Return Name.CompareTo(CType(obj, WizardGroup).Name)
    End Function
End Class

Public Class WizardManager

    ''' <summary>
    ''' There is one logger per manager, named after the declaring type.
    ''' </summary>
    Private ReadOnly log As ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    Private wizardGroups As New List(Of WizardGroup)
    Private registryKeyName As String = ""

    Public ReadOnly Property Groups() As List(Of WizardGroup)
        Get
            Return wizardGroups
        End Get
    End Property

    ''' <summary>
    ''' Maps each assembly path read from the registry to its loaded assembly, so several wizard
    ''' keys naming the same file share one entry.
    ''' </summary>
    Private LoadedAssemblies As New Dictionary(Of String, Assembly)

    Public Sub New()
        ' A VersionSettings value under this key replaces the base path. "\Wizards" is appended to
        ' whichever path is used, so with no such value the result is
        ' Software\RenroTia\adTempus\3.0\Wizards.
        registryKeyName = "Software\RenroTia\adTempus\3.0"

        Dim vKey As RegistryKey = Registry.LocalMachine.OpenSubKey(registryKeyName, False)
        If Not vKey Is Nothing Then
            registryKeyName = CStr(vKey.GetValue("VersionSettings", registryKeyName))
            vKey.Close()
        End If
        registryKeyName += "\Wizards"
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is absent; LoadWizards(root) then adds nothing.
    ''' </summary>
    Private Function GetRegistryKey() As RegistryKey
        Return Registry.LocalMachine.OpenSubKey(registryKeyName, False)
    End Function

    Public Sub LoadWizards()
        LoadWizards(GetRegistryKey)
        SortWizards()
    End Sub

    Private Sub LoadWizards(ByVal root As RegistryKey)
        If root Is Nothing Then
            Exit Sub
        End If

        Try
            ' Each subkey describes one wizard. A failure in one is logged and the rest still
            ' load, and each opened subkey is closed in Finally.
            For Each s As String In root.GetSubKeyNames
                Dim theKey As RegistryKey = root.OpenSubKey(s, False)
                Try
                    LoadWizard(theKey)
                Catch ex As Exception
                    log.Error("Failed to load wizard " + s, ex)
                Finally
                    If Not theKey Is Nothing Then
                        theKey.Close()
                    End If
                End Try
            Next
        Catch ex As Exception
            log.Error("Failed to read wizard keys", ex)
        Finally
            ' The root key is closed here, so the key passed in must not be used afterwards.
            root.Close()
        End Try
    End Sub

    Public Sub SortWizards()
        For Each w As WizardGroup In wizardGroups
            w.Sort()
        Next

        wizardGroups.Sort()
    End Sub

    Private Function LoadWizard(ByVal key As RegistryKey) As JobWizard

        If log.IsInfoEnabled Then
            log.Info("Loading Wizard " + key.Name)
        End If
        Dim stTypeInfo As String = CStr(key.GetValue("", ""))
        If stTypeInfo.Length = 0 Then
            log.Error("Type information not specified in key's default value")
            Return Nothing
        End If

        log.Info("Type info: " + stTypeInfo)

        ' For example, "Ns.MyWizard,C:\w\wiz.dll" gives the type "Ns.MyWizard" and the path
        ' "C:\w\wiz.dll". Text after a second comma is ignored, and a value without a comma fails
        ' the match.
        Dim pMatch As Match = Regex.Match(stTypeInfo, "([^,]+),([^,]+)")
        If Not (pMatch.Success) Then
            log.Error("Could not parse type information: " + stTypeInfo)
            Return Nothing
        End If

        Dim sTypeName As String = pMatch.Groups(1).Value
        Dim sFilename As String = pMatch.Groups(2).Value
        Dim a As Assembly = Nothing
        If LoadedAssemblies.ContainsKey(sFilename) Then
            log.Info("Assembly has already been processed")
            a = LoadedAssemblies.Item(sFilename)
        End If

        Dim aName As New AssemblyName
        aName.CodeBase = "file://" + sFilename
        Try
            a = Assembly.Load(aName)
        Catch ex As Exception
            log.Error("Failed to load assembly", ex)
            Return Nothing
        End Try

        If Not LoadedAssemblies.ContainsKey(sFilename) Then
            LoadedAssemblies.Add(sFilename, a)
        End If

        Dim t As Type = Nothing
        Try
            ' Passing True makes GetType throw when the type is missing, and the Catch turns that
            ' into a logged Nothing.
            t = a.GetType(sTypeName, True)
        Catch ex As Exception
            log.Error("Could not get requested type """ + sTypeName + """", ex)
            Return Nothing
        End Try

        ' Only types implementing the JobWizard interface, looked up by its full name, are
        ' instantiated. Other types return Nothing without an error log.
        Dim inter As Type = t.GetInterface("RenroTia.adTempus.UI.JobWizard")
        If Not inter Is Nothing Then
            Return LoadWizard(t)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' The name test uses = under Option Compare Text, so "basic tasks" finds "Basic Tasks". With
    ''' create False an unknown name returns Nothing. Otherwise a new empty group is appended at the
    ''' end, unsorted.
    ''' </summary>
    Public Function GetGroup(ByVal name As String, ByVal create As Boolean) As WizardGroup
        Dim rtnv As WizardGroup
        Dim g As WizardGroup

        For Each g In wizardGroups
            If g.Name = name Then
                rtnv = g
                GoTo FoundIt
            End If
        Next

        If Not create Then
            Return Nothing
        End If

        g = New WizardGroup
        g.Name = name
        wizardGroups.Add(g)
        Return g
FoundIt:
        Return rtnv
    End Function

    Private Function LoadWizard(ByVal t As Type) As JobWizard
        Try
            log.Info("Loading custom task broker " + t.Name)

            ' A public parameterless constructor is required. The new instance is registered
            ' through AddWizard before it is returned, so callers need not add it again.
            Dim cons As ConstructorInfo = t.GetConstructor(New Type() {})
            If cons Is Nothing Then
                log.Error("No default constructor found for type")
                Return Nothing
            End If

            Dim theWizard As JobWizard
            Try
                theWizard = CType(cons.Invoke(New Object() {}), JobWizard)
            Catch ex As Exception
                log.Error("Could not create wizard", ex)
                Return Nothing
            End Try

            AddWizard(theWizard)
            Return theWizard

        Catch ex As Exception
            log.Error("Failed to load wizard ", ex)
            Return Nothing
        End Try
    End Function

    Public Sub AddWizard(ByVal wizard As JobWizard)
        Dim grp As WizardGroup

        ' Wizards with an empty Group go to "Basic Tasks", and a group is created on first use.
        ' AddWizard does not re-sort, so call SortWizards after adding wizards directly.
        If wizard.Group.Length = 0 Then
            grp = GetGroup("Basic Tasks", True)
        Else
            grp = GetGroup(wizard.Group, True)
        End If

        grp.Wizards.Add(wizard)
    End Sub

End Class
