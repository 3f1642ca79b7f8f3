' Builds the set of available reports, keyed by ReportID. Four built-in providers are added first,
' followed by provider plugins named in report.xml files found under a given folder and under
' folders listed in the registry. Each report.xml names assembly files and type names. LoadReport
' loads the assembly, creates the type through its parameterless constructor and passes it to
' AddReport, which keeps the first provider seen for an ID. Plugin load failures are logged and
' skipped, and registry-scan errors are dropped, rather than being raised to the caller.
Option Compare Text
Option Strict On
Option Explicit On
Option Infer Off


Imports System.Xml
Imports System.Collections.Generic
Imports RenroTia.adTempus.UIShared
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Security.Permissions
Imports System.IO

Public Class ReportManager
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Maps ReportID to provider; AddReport is the only place in this class that adds entries.
    ''' </summary>
    Private reportCollection As New Dictionary(Of String, IReportProvider)
    Private LoadedAssemblies As New Dictionary(Of String, Reflection.Assembly)
    Private registryKeyName As String = ""

    Public Sub New()
        MyBase.New()

        ' Default key. A VersionSettings value under it replaces the whole path before "\Reports"
        ' is appended; without that value the key read is Software\RenroTia\adTempus\3.0\Reports.
        registryKeyName = "Software\RenroTia\adTempus\3.0"

        '' Retrieve key where reports were registered to see if a version
        '' specific override is used.
        Dim key As RegistryKey
        ' A missing key leaves the default path unchanged.
        key = Registry.LocalMachine.OpenSubKey(registryKeyName, False)
        If Not key Is Nothing Then
            registryKeyName = CStr(key.GetValue("VersionSettings", registryKeyName))
        End If

        registryKeyName &= "\Reports"
    End Sub

    ''' <summary>
    ''' Returns the live dictionary, not a copy, so changes made by callers affect this manager.
    ''' </summary>
    Public ReadOnly Property Reports() As Dictionary(Of String, IReportProvider)
        Get
            Return Me.reportCollection
        End Get
    End Property

    Public Sub LoadReports(ByVal reportPath As String)
        '' Load core reports
        AddReport(New JobInventoryReportProvider)
        AddReport(New JobAccountingReportProvider)
        AddReport(New RunbookReportProvider)
        AddReport(New JobHistoryReportProvider)

        '' Scan report directory
        LoadReportDefinitions(reportPath, True)

        '' Scan report directories in registry
        Dim keyname As String
        Dim subKey As RegistryKey
        Dim value As String
        Dim key As RegistryKey
        key = Registry.LocalMachine.OpenSubKey(registryKeyName, False)
        ' Without the Reports key, only the built-in reports and those under reportPath are
        ' loaded.
        If key Is Nothing Then Return

        Try

            ' Each subkey's default value is taken as a report folder and scanned recursively like
            ' reportPath.
            For Each keyname In key.GetSubKeyNames
                subKey = key.OpenSubKey(keyname, False)
                Try
                    value = CStr(subKey.GetValue("", ""))
                Finally
                    If subKey IsNot Nothing Then subKey.Close()
                End Try
                ' An empty default value adds nothing.
                If value.Length > 0 Then
                    LoadReportDefinitions(value, True)
                End If
            Next

        Catch ex As Exception
            '' registry scan just failed
        Finally
            ' Closes the key whether or not the scan finished.
            key.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Loads report.xml from this folder, if present, and then, when recurse is True, repeats the
    ''' step for every subfolder at any depth.
    ''' </summary>
    Private Sub LoadReportDefinitions(ByVal baseFolder As String, ByVal recurse As Boolean)
        If log.IsDebugEnabled Then log.Debug("Processing directory """ & baseFolder & """")

        '' Gracefully allow the base folder to not exist
        If Not System.IO.Directory.Exists(baseFolder) Then
            If log.IsDebugEnabled Then log.Debug("Directory does not exist")
            Exit Sub
        End If

        '' Check if there's a report.xml file in this folder
        Dim definitionfile As String = Path.Combine(baseFolder, "report.xml")
        If System.IO.File.Exists(definitionfile) Then
            LoadReportDefinition(definitionfile)
        Else
            If log.IsDebugEnabled Then log.Debug("No report.xml file found")
        End If

        If Not recurse Then Exit Sub

        '' Recurse to child directories
        Dim basedir As System.IO.DirectoryInfo
        Try
            basedir = New System.IO.DirectoryInfo(baseFolder)
        Catch ex As Exception
            log.Error("Failed to read directory", ex)
            Exit Sub
        End Try

        Dim childdir As System.IO.DirectoryInfo
        For Each childdir In basedir.GetDirectories
            LoadReportDefinitions(childdir.FullName, True)
        Next
    End Sub

    Private Sub LoadReportDefinition(ByVal definitionFileName As String)
        Dim doc As New XmlDocument
        ' With no resolver, the document does not load external resources it references.
        doc.XmlResolver = Nothing
        Try
            doc.Load(definitionFileName)

            Dim reportEl As XmlElement
            Dim reportnode As XmlNodeList
            ' Only "report" elements directly under the root element are read.
            reportnode = doc.DocumentElement.SelectNodes("report")
            For Each reportEl In reportnode
                ' The file attribute is combined with the folder of report.xml, so relative
                ' assembly paths resolve next to the definition file.
                LoadReport(Path.Combine(Path.GetDirectoryName(definitionFileName), _
                    XMLUtilities.GetXMLAttribute(reportEl, "file")), _
                    XMLUtilities.GetXMLAttribute(reportEl, "type"))
            Next

        Catch ex As Exception
            log.Error("Failed to load """ & definitionFileName & """", ex)
        End Try
    End Sub

    Public Sub LoadReport(ByVal filename As String, ByVal typeName As String)
        If log.IsDebugEnabled Then log.Debug("Loading """ & filename & """")

        Dim fn As New AssemblyName
        Dim pluginAssembly As Assembly = Nothing
        Dim plugintype As System.Type
        Dim cons As ConstructorInfo
        Dim addInstance As IReportProvider


        ' The assembly is located by a file URI built from the full path.
        fn.CodeBase = "file://" & filename


        '' Attempt to load the assembly into this appdomain
        Try
            pluginAssembly = Reflection.Assembly.Load(fn)
        Catch ex As Exception
            log.Error("Failed to load assembly", ex)
            Exit Sub
        End Try

        '' Get the type corresponding to the element
        plugintype = Nothing
        ' GetType returns Nothing for an unknown name, which is handled just below.
        plugintype = pluginAssembly.GetType(typeName)

        '' Load and register an addin
        If plugintype Is Nothing Then
            log.Error("Type """ & typeName & """ not found")
            Exit Sub
        End If

        addInstance = Nothing
        Dim plugintypename As String = plugintype.Name
        log.Debug("Loading report provider type " & plugintypename)

        ' Only a public constructor with no parameters is accepted.
        cons = plugintype.GetConstructor(New System.Type() {})
        If cons Is Nothing Then
            log.Error("No default constructor found for type")
            Exit Sub
        End If

        Try
            ' A type that does not implement IReportProvider fails the DirectCast here and is
            ' logged as a creation failure.
            addInstance = DirectCast(cons.Invoke(New Object() {}), IReportProvider)
        Catch ex As Exception
            log.Error("Could not create plugin", ex)
            Exit Sub
        End Try

        If addInstance Is Nothing Then
            log.Error("Class does not implement plugin interface")
            Exit Sub
        End If

        AddReport(addInstance)
    End Sub

    ''' <summary>
    ''' The first provider registered for an ID is kept, and later ones with the same ID are logged
    ''' and ignored.
    ''' </summary>
    Public Sub AddReport(ByVal report As IReportProvider)
        log.Info("Adding report " & report.ReportID)

        If Reports.ContainsKey(report.ReportID) Then
            log.Error("Duplicate plugin ID; skipping")
        Else
            Reports.Add(report.ReportID, report)
        End If
    End Sub
End Class
