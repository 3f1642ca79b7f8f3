' Attaches help topics to Windows Forms controls through a HelpProvider and opens the help file at
' the matching topic. The setup methods store a keyword on each control. Keywords that begin with
' ">" are slash-separated paths of control names, which ShowHelp resolves to a URL through an XML
' help map embedded in the assembly. Other keywords are passed through unchanged as topic paths.
' The map is loaded on the first ">" lookup and cached in a module field for all later calls.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

Public Module help

#Region "HtmlHelp Constants"

    Public Const HH_DISPLAY_TOPIC As Integer = &H0
    Public Const HH_DISPLAY_TOC As Integer = &H1
    Public Const HH_DISPLAY_INDEX As Integer = &H2
    Public Const HH_DISPLAY_SEARCH As Integer = &H3
    Public Const HH_SET_WIN_TYPE As Integer = &H4
    Public Const HH_GET_WIN_TYPE As Integer = &H5
    Public Const HH_GET_WIN_HANDLE As Integer = &H6
    Public Const HH_DISPLAY_TEXT_POPUP As Integer = &HE
    Public Const HH_HELP_CONTEXT As Integer = &HF
    Public Const HH_TP_HELP_CONTEXTMENU As Integer = &H10
    Public Const HH_TP_HELP_WM_HELP As Integer = &H11

#End Region

#Region "Member variables"

    ''' <summary>
    ''' Parsed help map, Nothing until the first "&gt;" lookup and reused from then on.
    ''' </summary>
    Private helpMap As XmlDocument

#End Region

#Region "Setting help on a control"

    ''' <summary>
    ''' Builds the keyword from the parent's keyword plus this control's name. For example, parent
    ''' "&gt;Main" and control "txtName" give "&gt;Main/txtName". With no parent, or a parent
    ''' without a keyword, the result is just "&gt;txtName". Any exception is caught and ignored,
    ''' leaving the control without help.
    ''' </summary>
    Public Sub SetHelpForControl(ByVal control As Control, ByVal provider As HelpProvider, Optional ByVal parent As Control = Nothing)

        Try

            Dim controlPath As String = ""

            If (Not parent Is Nothing) Then
                Dim parentKeyword As String = provider.GetHelpKeyword(parent)
                If (Not parentKeyword Is Nothing AndAlso parentKeyword.Length > 0) Then
                    controlPath = parentKeyword & "/"
                End If
            End If

            controlPath = controlPath & control.Name

            If Not controlPath.StartsWith(">") Then controlPath = ">" & controlPath

            Call SetHelpForControl(control, provider, controlPath)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Stores the keyword unchanged, selects topic navigation and turns on F1 help for the control;
    ''' any exception is swallowed.
    ''' </summary>
    Public Sub SetHelpForControl(ByVal control As Control, ByVal provider As HelpProvider, ByVal topicID As String)

        Try
            Call provider.SetHelpKeyword(control, topicID)

            Call provider.SetHelpNavigator(control, HelpNavigator.Topic)

            Call provider.SetShowHelp(control, True)

        Catch e As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Gives the control and its entire subtree the same topic.
    ''' </summary>
    Public Sub SetHelpForControlAndChildren(ByVal control As Control, ByVal provider As HelpProvider, ByVal topicID As String)

        SetHelpForControl(control, provider, topicID)

        For Each child As Control In control.Controls

            SetHelpForControlAndChildren(child, provider, topicID)

        Next

    End Sub

    Public Sub SetHelpForTabControl(ByVal control As TabControl, ByVal provider As HelpProvider, Optional ByVal parent As Control = Nothing)

        For Each tab As TabPage In control.TabPages

            SetHelpForControlAndChildren(tab, provider, parent)

        Next

    End Sub

    Public Sub SetHelpForControlAndChildren(ByVal control As Control, ByVal provider As HelpProvider, Optional ByVal parent As Control = Nothing)

        SetHelpForControl(control, provider, parent)

        Dim parentKeyword As String = provider.GetHelpKeyword(control)

        For Each child As Control In control.Controls

            ' Because parentKeyword is a String, this call binds to the topicID overload, so every
            ' descendant gets this control's keyword unchanged rather than a path of its own.
            SetHelpForControlAndChildren(child, provider, parentKeyword)

        Next

    End Sub

    Public Function ShowHelp(ByVal provider As HelpProvider, ByVal control As Control, Optional ByVal parent As Control = Nothing) As Boolean

        ' A tab control shows the help of its currently selected page. The provider's
        ' HelpNamespace is passed as the help file, and ShowHelp falls back to the configured file
        ' when it is empty.
        If (TypeOf control Is TabControl) Then

            Return ShowHelp(provider.GetHelpKeyword(DirectCast(control, TabControl).SelectedTab), parent, provider.HelpNamespace)

        Else

            Return ShowHelp(provider.GetHelpKeyword(control), parent, provider.HelpNamespace)

        End If

    End Function

    ''' <summary>
    ''' Walks up the parent chain until a control with a non-empty keyword is found, returning "" if
    ''' the top is reached without one.
    ''' </summary>
    Public Function GetHelpKeyword(ByVal provider As HelpProvider, ByVal control As Control) As String

        Dim ret = provider.GetHelpKeyword(control)

        If Not (ret Is Nothing OrElse ret.Length = 0) Then Return ret

        If (control.Parent Is Nothing) Then Return ""

        Return GetHelpKeyword(provider, control.Parent)

    End Function

#End Region

#Region "Invoking help"

    Public Function ShowHelp(ByVal mapID As String, _
        Optional ByVal parent As Control = Nothing, _
        Optional ByVal helpFileName As String = Nothing) As Boolean

        If (helpFileName Is Nothing OrElse helpFileName.Length = 0) Then
            helpFileName = settings.GetSettings().HelpFileName
        End If

        If (mapID Is Nothing OrElse mapID.Length = 0) Then Return False

        Dim path As String

        ' A leading ">" marks a map path to resolve; anything else is already a topic path. If the
        ' help map resource is missing, the exception is thrown here, outside the Try, so it
        ' reaches the caller.
        If mapID.StartsWith(">") Then

            path = GetTopicPath(mapID.Substring(1))

            If (path Is Nothing OrElse path.Length = 0) Then Return False

        Else

            path = mapID

        End If

        Try

            System.Windows.Forms.Help.ShowHelp(parent, helpFileName, HelpNavigator.Topic, path)

            Return True

        Catch ex As Exception

            ' A failure to open the help file is reported to the user and turned into False.
            ShowError("Help not available", ex.Message, parent)

            Return False

        End Try

    End Function

    Private Function GetTopicPath(ByVal keyword As String) As String

        LoadHelpMap()

        ' Each slash-separated segment becomes one topic step, so "Main/General" yields
        ' "topic[@id='Main']/topic[@id='General']". This is evaluated from the root element, so
        ' map topics must nest the same way the keyword path does.
        Dim expression As String = Regex.Replace(keyword, "([^\/]+)", "topic[@id='$0']")

        Dim match As XmlElement = _
            DirectCast(helpMap.DocumentElement.SelectSingleNode(expression), XmlElement)

        ' A missing topic or url attribute yields "", which ShowHelp treats as no help available.
        If (match Is Nothing) Then Return ""

        Dim url As XmlAttribute = match.Attributes("url")

        If (url Is Nothing) Then Return ""

        Return url.Value

    End Function

#End Region

#Region "Help Map management"

    Private Sub LoadHelpMap()

        ' Loads only once; later calls reuse the cached document.
        If (helpMap IsNot Nothing) Then Exit Sub

        Dim thisType As Type = GetType(help)

        Dim reader As StreamReader
        ' The resource name is this module's namespace plus ".helpmap.xml", i.e.
        ' "RenroTia.adTempus.UI.helpmap.xml".
        Dim data As Stream = thisType.Assembly.GetManifestResourceStream(thisType.Namespace & ".helpmap.xml")

        If (data Is Nothing) Then

            Throw New Exception("Help map could not be loaded")

        End If

        reader = New StreamReader(data)

        Try
            helpMap = New XmlDocument()
            ' Setting this to Nothing disables resolution of external DTDs or entities referenced
            ' by the embedded map.
            helpMap.XmlResolver = Nothing
            helpMap.LoadXml(reader.ReadToEnd())
        Finally
            ' Closing in Finally releases the resource stream even when parsing throws.
            reader.Close()
        End Try

    End Sub

    Private Sub AddControlHierarchy(ByVal control As Control, ByRef stack As Generic.Stack(Of String))

        ' Recursing before pushing puts the outermost ancestor's name at the bottom of the stack
        ' and this control's name on top.
        If (Not control.Parent Is Nothing) Then AddControlHierarchy(control.Parent, stack)

        stack.Push(control.Name)

    End Sub

#End Region

End Module
