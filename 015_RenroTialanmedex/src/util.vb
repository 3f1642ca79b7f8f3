Option Strict On
Option Explicit On 
Imports System
Imports System.IO
Imports System.Configuration
Imports System.Reflection

Module util

    '---------------------------------------------
    ' Assign link to URI in a LinkLabel
    '---------------------------------------------
    Public Sub SetLink(ByVal l As LinkLabel, ByVal txt As String)
        ' Only the first occurrence of txt becomes the link; if txt is absent the existing
        ' LinkArea is kept. For "See help online" and "help", the area is (4, 4).
        Dim LinkIndex As Integer
        LinkIndex = l.Text.IndexOf(txt)
        If LinkIndex < 0 Then Exit Sub
        l.LinkArea = New LinkArea(LinkIndex, txt.Length)
    End Sub

    '-------------------------------------------
    ' Display/undisplay hourglass cursor
    '-------------------------------------------
    Public Sub ShowHourglass(ByVal bShow As Boolean)
        If (bShow) Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    '-------------------------------------------
    ' Display/undisplay hourglass cursor
    '-------------------------------------------
    Public Sub ShowHourglass(ByVal f As System.Windows.Forms.Form, ByVal bShow As Boolean)
        If (bShow) Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Else
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    '----------------------------------------------------
    ' Load content from text file (in user options) or 
    ' or used embedded resource
    '----------------------------------------------------
    Public Function GetRTFContent(ByVal keyName As String, _
                                  ByVal resourceName As String) As String
        ' The config key names an RTF file path; a missing key, an empty value or a missing file
        ' falls back to the embedded resource, and any error returns an empty string.
        Dim content As String = ""
        Dim reader As TextReader

        Try
            ' See if we should load from a different file name
            Dim contentFileName As String = GetConfigStringOption(keyName)
            If contentFileName.Length > 0 Then
                ' See if we can find this file
                If File.Exists(contentFileName) Then
                    reader = File.OpenText(contentFileName)
                    content = reader.ReadToEnd()
                    reader.Close()
                    ' This text is in RTF format
                    Return content
                End If
            End If

            ' If we get here, we need to use the embedded resource
            ' for the content.
            content = GetEmbeddedResource(resourceName)
            Return content

        Catch ex As Exception
            Return ""
        End Try
    End Function

    ' Write out a styleheet for content documents.
    Private Sub CreateStyleSheet()
        ' The stylesheet is written once beside the executable and never overwritten, so an
        ' existing lanmedex.css is kept; write failures are ignored.
        Dim stylesheet As String = Path.Combine( _
               Path.GetDirectoryName(Application.ExecutablePath), _
               "lanmedex.css")
        If File.Exists(stylesheet) Then Return   ' Already out there

        Try

            Dim writer As TextWriter = File.CreateText(stylesheet)
            writer.Write(GetEmbeddedResource("lanmedex.css"))
            writer.Close()

        Catch ex As Exception
        End Try

    End Sub

    '----------------------------------------------------
    ' Load content from text file (in user options) or 
    ' or used embedded resource
    '----------------------------------------------------
    Public Function GetHTMLDoc(ByVal keyName As String, _
                               ByVal resourceName As String) As String

        ' The stylesheet is written first so that lanmedex.css sits in the same folder as content.htm.
        CreateStyleSheet()
        Dim writer As TextWriter
        Dim filename As String = GetConfigStringOption(keyName)
        ' A configured file is returned as a path, not as content, so callers always receive a
        ' file name or an empty string.
        If filename.Length > 0 Then
            If File.Exists(filename) Then
                Return filename
            End If
        End If

        ' Write out temp file
        filename = Path.Combine( _
           Path.GetDirectoryName(Application.ExecutablePath), _
           "content.htm")

        ' content.htm is overwritten on every call; if it cannot be written, an empty string is
        ' returned instead of a path.
        Try

            writer = File.CreateText(filename)
            writer.Write(GetEmbeddedResource(resourceName))
            writer.Close()
            Return filename

        Catch ex As Exception
            Return ""
        End Try

    End Function

    '-----------------------------------------------------------------
    ' Get the content of an embedded resource.
    '-----------------------------------------------------------------
    Public Function GetEmbeddedResource(ByVal resourceName As String) As String
        Try
            ' Load from embedded resource
            Dim reader As StreamReader
            Dim [assembly] As [Assembly] = GetType(util).Assembly
            Dim namespaceName As String = [assembly].GetName().Name
            ' Resource names are prefixed with the root namespace, so "lanmedex.css" is looked up as
            ' "RenroTia.lanmedex.lanmedex.css".
            resourceName = "RenroTia.lanmedex." & resourceName
            ' An unknown name yields no stream; the StreamReader constructor then throws and the
            ' catch returns an empty string.
            Using stream As Stream = [assembly].GetManifestResourceStream(resourceName)
                reader = New StreamReader(stream)
                If reader Is Nothing Then
                    Return ""
                End If

                Using reader
                    Return reader.ReadToEnd()
                End Using
            End Using

        Catch ex As Exception
            Return ""
        End Try
    End Function

    '------------------------------------------------------------
    ' Launch web browser with particular URL
    '------------------------------------------------------------
    Public Sub LaunchWebBrowser(ByVal url As String)
        ' UseShellExecute lets the shell open the URL with the default browser. Every failure is
        ' ignored, including Process.Start returning Nothing when no new process is started.
        Dim startInfo As ProcessStartInfo
        Dim browserProcess As Process
        Try
            startInfo = New ProcessStartInfo
            startInfo.FileName = url
            startInfo.UseShellExecute = True
            browserProcess = Process.Start(startInfo)
            browserProcess.WaitForInputIdle()
        Catch ex As Exception
        Finally
        End Try
    End Sub

    '------------------------------------------------------------
    ' Get the value of a config file option
    '------------------------------------------------------------
    Public Function GetConfigStringOption(ByVal OptionName As String, _
                               Optional ByVal DefaultValue As String = "") As String
                               
        ' Only a missing key gives DefaultValue; a key present with an empty value returns the
        ' empty string.
        Try
            Dim value As String = System.Configuration. _
               ConfigurationManager.AppSettings.Get(OptionName)
            If value Is Nothing Then Return DefaultValue
            Return value
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    Public Function GetConfigBooleanOption(ByVal OptionName As String, _
                               Optional ByVal DefaultValue As Boolean = False) As Boolean

        ' Boolean.Parse accepts "True" or "false" in any case, but values such as "1" or "yes"
        ' throw, and the caller gets DefaultValue.
        Try
            Dim value As String = System.Configuration. _
               ConfigurationManager.AppSettings.Get(OptionName)
            If value Is Nothing Then Return DefaultValue
            Return Boolean.Parse(value)
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function
End Module
