' Finds console plugins by walking a folder tree for plugin.xml files, each listing plugin entries
' with a file and a type attribute. Each entry's assembly is loaded from its path, the named type
' is built through its parameterless constructor, and the instance is stored under its PluginID. A
' failure is logged and skips only that folder, definition or plugin, so the scan goes on. Plugins
' added directly through AddPlugin share the same dictionary, and the first one registered for an
' ID is kept.
Option Compare Text
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Diagnostics

Public Class PluginManager
	Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

	Private m_plugins As New Dictionary(Of String, RenroTia.adTempus.ConsolePlugin.IConsolePlugin)

	Public ReadOnly Property Plugins() As Dictionary(Of String, RenroTia.adTempus.ConsolePlugin.IConsolePlugin)
		Get
			Return m_plugins
		End Get
	End Property

	''' <summary>
	''' The folder's own plugin.xml is read before any subfolder, and subfolders are always scanned
	''' with recursion on. For example, base, then base\a, then base\a\b are each checked in turn.
	''' </summary>
	Public Sub LoadPlugins(ByVal baseFolder As String, Optional ByVal recurse As Boolean = True)
		If log.IsDebugEnabled Then log.Debug("Processing directory """ & baseFolder & """")
		If IO.Directory.Exists(baseFolder) = False Then
			If log.IsDebugEnabled Then log.Debug("Directory does not exist")
			Exit Sub
		End If

		Dim pluginFile As String = IO.Path.Combine(baseFolder, "plugin.xml")
		If IO.File.Exists(pluginFile) Then
			LoadPluginDefinition(pluginFile)
		Else
			If log.IsDebugEnabled Then log.Debug("No plugin.xml file found")
		End If

		If recurse = False Then Exit Sub

		Dim di As IO.DirectoryInfo
		Try
			di = New IO.DirectoryInfo(baseFolder)
		Catch ex As System.Exception
			log.Error("Failed to read directory", ex)
			Exit Sub
		End Try

		For Each folder As IO.DirectoryInfo In di.GetDirectories()
			LoadPlugins(folder.FullName, True)
		Next
	End Sub

	Private Sub LoadPluginDefinition(ByVal definitionFileName As String)
		Dim doc As New System.Xml.XmlDocument()
		' With no resolver set, loading the definition fetches no external resources such as DTDs.
		doc.XmlResolver = Nothing
		Dim node As System.Xml.XmlElement
		Dim children As System.Xml.XmlNodeList

		Try
			doc.Load(definitionFileName)
			children = doc.DocumentElement.SelectNodes("plugin")

			' The Try encloses the whole loop, so an exception from one entry also drops the
			' entries after it in this file.
			For Each node In children
				' The file attribute is taken relative to the folder that holds plugin.xml, so
				' C:\p with file="x.dll" loads C:\p\x.dll.
				LoadPlugin(IO.Path.Combine(IO.Path.GetDirectoryName(definitionFileName), RenroTia.adTempus.UI.XMLUtilities.GetXMLAttribute(node, "file")), RenroTia.adTempus.UI.XMLUtilities.GetXMLAttribute(node, "type"))
			Next
		Catch ex As System.Exception
			log.Error("Failed to load """ & definitionFileName & """", ex)
		End Try
	End Sub

	Public Sub LoadPlugin(ByVal filename As String, ByVal typeName As String)
		If log.IsDebugEnabled Then log.Debug("Loading """ & filename & """")

		Dim ass As System.Reflection.Assembly = Nothing
		Dim assName As New System.Reflection.AssemblyName()
		assName.CodeBase = "file://" & filename
		Try
			ass = System.Reflection.Assembly.Load(assName)
		Catch ex As System.Exception
			log.Error("Failed to load assembly", ex)
			Exit Sub
		End Try
		Dim ty As System.Type = Nothing
		ty = ass.GetType(typeName)
		If ty Is Nothing Then
			log.Error("Type """ & typeName & """ not found")
			Exit Sub
		End If

		Dim plugin As RenroTia.adTempus.ConsolePlugin.IConsolePlugin = Nothing
		log.Debug("Loading plugin type " & ty.Name)
		' An empty type array asks for the public parameterless constructor.
		Dim constructor As System.Reflection.ConstructorInfo = ty.GetConstructor(New Type(-1) {})
		If constructor Is Nothing Then
			log.Error("No default constructor found for type")
			Exit Sub
		End If

		Try
			plugin = DirectCast(constructor.Invoke(New Object(-1) {}), RenroTia.adTempus.ConsolePlugin.IConsolePlugin)
		Catch ex As System.Exception
			log.Error("Could not create plugin", ex)
			Exit Sub
		End Try
		If plugin Is Nothing Then
			log.Error("Class does not implement plugin interface")
			Exit Sub
		End If

		AddPlugin(plugin)
	End Sub

	Public Sub AddPlugin(ByVal plugin As RenroTia.adTempus.ConsolePlugin.IConsolePlugin)
		log.Info("Adding plugin " & plugin.PluginID)
		' When IDs repeat, the plugin registered first stays and the later one is dropped.
		If Plugins.ContainsKey(plugin.PluginID) Then
			log.Error("Duplicate plugin ID; skipping")
			Exit Sub
		End If

		Plugins.Add(plugin.PluginID, plugin)
	End Sub

	Public Sub New()
	End Sub
End Class
