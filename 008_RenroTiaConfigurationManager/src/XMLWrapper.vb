' Keeps a stack of XML configuration layers, each a root element, where layers added later
' override earlier ones. Before a layer joins the stack, its include elements are replaced by
' elements loaded from other files. Reads search from the top layer down and return the first
' match. SetOption writes only into the top layer and creates any missing path elements there.
' Typed getters build on GetOption and fall back to the caller's default when a value is missing
' or cannot be parsed.
Imports System.Xml

''' <summary>
''' Fun Xml Configuration Parsing
''' </summary>
Public Class XMLWrapper
    ''' <summary>
    ''' Index 0 is the bottom layer and the last index is the top, so the order in which layers are
    ''' added decides precedence.
    ''' </summary>
    Private configurationSets As New List(Of XmlElement)

    ''' <summary>
    ''' Starts with one empty layer under the given root name; this layer is not passed through
    ''' Parse.
    ''' </summary>
    Protected Sub New(ByVal rootElementName As String)
        Dim d As New XmlDocument
        Dim root As XmlElement = d.CreateElement(rootElementName)
        d.AppendChild(root)
        configurationSets.Add(root)
    End Sub

    ''' <summary>
    ''' Includes are expanded before the layer is pushed, so lookups never see include elements.
    ''' </summary>
    Protected Sub AddDocument(ByVal theDocument As XmlDocument)
        Parse(theDocument.DocumentElement)
        configurationSets.Add(theDocument.DocumentElement)
    End Sub

    Protected Sub AddRoot(ByVal newRoot As XmlElement)
        Parse(newRoot)
        configurationSets.Add(newRoot)
    End Sub

    Public Sub New(ByVal doc As XmlDocument)
        AddDocument(doc)
    End Sub

    ''' <summary>
    ''' A null element, as when a named configuration section is absent, leaves the stack empty;
    ''' reads then return nothing or defaults, and SetOption does nothing.
    ''' </summary>
    Public Sub New(ByVal element As XmlElement)
        If element Is Nothing Then Exit Sub
        AddRoot(element)
    End Sub

    Protected Function Bottom() As XmlElement
        If configurationSets.Count = 0 Then Return Nothing
        Return configurationSets(0)
    End Function

    Protected Function Top() As XmlElement
        If configurationSets.Count = 0 Then Return Nothing
        Return configurationSets(configurationSets.Count - 1)
    End Function

    ''' <summary>
    ''' Fetch the node that matches the specified option.
    ''' </summary>
    ''' <remarks>For update purposes, current top of stack must have a node with the specified name.</remarks>
    Public Function GetNode(ByVal OptionName As String, ByVal forUpdate As Boolean, ByVal createIfMissing As Boolean) As XmlElement
        ' With forUpdate, only the top layer is searched, so a node from a lower layer is never
        ' returned for editing. Otherwise layers are searched from the top down and the first
        ' match wins. An error on one layer, such as a bad XPath or a match that is not an
        ' element, is swallowed and the next layer is tried. If nothing matches and
        ' createIfMissing is set, the path is built in the top layer.
        If configurationSets.Count = 0 Then Return Nothing
        If forUpdate Then
            Dim val As XmlElement = Top.SelectSingleNode(OptionName)
            If Not val Is Nothing Then
                Return val
            End If
        Else
            For idx As Integer = configurationSets.Count - 1 To 0 Step -1
                Dim con As XmlElement = configurationSets(idx)
                Try
                    Dim val As XmlElement = con.SelectSingleNode(OptionName)
                    If Not val Is Nothing Then
                        Return val
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
        If createIfMissing Then
            Return CreateNode(Top(), OptionName)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Walks the path one segment at a time, reusing existing intermediate elements and creating
    ''' missing ones; the last segment is always a new element. For "a/b/c" where the parent already
    ''' has a, a is reused, b and c are created, and c is returned. A path starting with "/" is
    ''' rejected.
    ''' </summary>
    Private Function CreateNode(ByVal parent As XmlElement, ByVal optionName As String) As XmlElement
        Dim idx As Integer = optionName.IndexOf("/"c)
        If idx = 0 Then
            Throw New Exception("Invalid option path")
        ElseIf idx > 0 Then
            Dim thisNode As String = optionName.Substring(0, idx)
            Dim restNode As String = optionName.Substring(idx + 1)
            Dim newNode As XmlElement = parent.SelectSingleNode(thisNode)
            If newNode Is Nothing Then
                newNode = parent.OwnerDocument.CreateElement(thisNode)
                parent.AppendChild(newNode)
            End If
            Return CreateNode(newNode, restNode)
        Else
            Dim newNode As XmlElement = parent.OwnerDocument.CreateElement(optionName)
            parent.AppendChild(newNode)
            Return newNode
        End If
    End Function

    ''' <summary>
    ''' A missing option reads as an empty string, so an option set to empty text looks the same as
    ''' an absent one; InnerText joins all text under the element.
    ''' </summary>
    Public Function GetOption(ByVal OptionName As String) As String
        Dim node = GetNode(OptionName, False, False)
        If node Is Nothing Then
            Return ""
        End If
        Return node.InnerText
    End Function

    Public Sub SetOption(ByVal OptionName As String, ByVal newValue As String)
        Dim configItem As XmlElement

        Dim theTop As XmlElement = Top()
        If theTop Is Nothing Then
            Exit Sub
        End If

        ' Building the path here first means the forUpdate lookup below finds it in the top layer;
        ' the new value then shadows, but does not change, any lower layer.
        configItem = theTop.SelectSingleNode(OptionName)
        If configItem Is Nothing Then
            configItem = CreateNode(theTop, OptionName)
        End If

        configItem = GetNode(OptionName, True, True)
        configItem.InnerText = newValue
    End Sub

    ''' <summary>
    ''' A missing, empty or unparsable value yields DefaultValue; Boolean.Parse accepts only true or
    ''' false, in any letter case.
    ''' </summary>
    Public Function GetBooleanOption(ByVal OptionName As String, ByVal DefaultValue As Boolean) As Boolean
        Try
            Dim value As String = GetOption(OptionName)
            If value.Length = 0 Then
                Return DefaultValue
            Else
                Return Boolean.Parse(value)
            End If
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    Public Sub SetOption(ByVal OptionName As String, ByVal newValue As Boolean)
        SetOption(OptionName, newValue.ToString)
    End Sub

    Public Function GetLongOption(ByVal OptionName As String, ByVal DefaultValue As Long) As Long
        Try
            Dim value As String = GetOption(OptionName)
            If value.Length = 0 Then
                Return DefaultValue
            Else
                Return Long.Parse(value)
            End If
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    Public Sub SetOption(ByVal OptionName As String, ByVal newValue As Long)
        SetOption(OptionName, newValue.ToString)
    End Sub

    ''' <summary>
    ''' Double.Parse here and ToString in the Double SetOption both use the current culture, so
    ''' stored text reads back as the same number only under the same culture.
    ''' </summary>
    Public Function GetDoubleOption(ByVal OptionName As String, ByVal DefaultValue As Double) As Double
        Try
            Dim value As String = GetOption(OptionName)
            If value.Length = 0 Then
                Return DefaultValue
            Else
                Return Double.Parse(value)
            End If
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function

    Public Sub SetOption(ByVal OptionName As String, ByVal newValue As Double)
        SetOption(OptionName, newValue.ToString)
    End Sub

    Public Function GetStringOption(ByVal OptionName As String, ByVal DefaultValue As String) As String
        Try
            Dim value As String = GetOption(OptionName)
            If value.Length = 0 Then
                Return DefaultValue
            Else
                Return value
            End If
        Catch ex As Exception
            Return DefaultValue
        End Try
    End Function


    ''' <summary>
    ''' Returns every match from the highest layer that has any, without merging lower layers. If
    ''' the bottom layer has two matches and the top has one, only the top's one is returned. An
    ''' empty list means no layer matched.
    ''' </summary>
    Public Function GetMultiStringOption(ByVal OptionName As String) As List(Of String)
        Dim d As New List(Of String)
        Dim idx As Integer
        For idx = configurationSets.Count - 1 To 0 Step -1
            Dim theChild As XmlElement = configurationSets(idx)
            Dim xnl As XmlNodeList = theChild.SelectNodes(OptionName)
            If xnl.Count > 0 Then
                For Each val As XmlElement In xnl
                    d.Add(val.InnerText)
                Next
                Return d
            End If
        Next
        Return d
    End Function


    ''' <summary>
    ''' "//include" is evaluated from the owning document. The query is rerun after each directive
    ''' because included content may bring further include elements and the handled directive has
    ''' been removed; the loop ends when none remain.
    ''' </summary>
    Private Sub Parse(ByVal root As XmlElement)
        Dim x As XmlNodeList = root.SelectNodes("//include")
        Dim n As XmlNode
        Do While x.Count > 0
            n = x(0)
            ProcessInclude(n)
            x = root.SelectNodes("//include")
        Loop
    End Sub

    Private Sub ProcessInclude(ByVal directive As XmlElement)
        Dim da As XmlAttribute
        Dim attrVal, errorMessage, fileToProcess As String
        Dim xd As New XmlDocument()
        xd.XmlResolver = Nothing
        Dim found As Boolean = False
        Dim currentDirectory As String = ""

        Try
            ' Changes the process-wide current directory to the entry assembly's folder. If that
            ' fails, currentDirectory stays empty, and bare file names resolve against whatever
            ' the current directory already is.
            currentDirectory = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location)
            System.IO.Directory.SetCurrentDirectory(currentDirectory)
        Catch ex As Exception
            ' It's cool - we'll just not reset the current directory.  We
            ' might load something stupid, however.
        End Try

        Try
            fileToProcess = directive.Attributes("file").Value
        Catch ex As Exception
            Throw New Exception("Cannot process include directive: no ""file"" attribute specified.")
        End Try

        ' A bare file name is placed in the entry assembly's folder; a path with a directory part
        ' is made absolute by GetFullPath against the current directory.
        If System.IO.Path.GetDirectoryName(fileToProcess).Length = 0 Then
            fileToProcess = System.IO.Path.Combine(currentDirectory, System.IO.Path.GetFileName(fileToProcess))
        End If

        errorMessage = ""
        Try
            xd.Load(System.IO.Path.GetFullPath(fileToProcess))
            found = True
        Catch ex As Exception
            errorMessage = "Cannot open include file """ & fileToProcess & """: " & ex.Message
        End Try

        ' The alternatefile is tried only when file failed to load. If both fail, or alternatefile
        ' is absent, the thrown message carries both failure reasons.
        If Not found Then
            Try
                fileToProcess = directive.Attributes("alternatefile").Value
                If System.IO.Path.GetDirectoryName(fileToProcess).Length = 0 Then
                    fileToProcess = System.IO.Path.Combine(currentDirectory, System.IO.Path.GetFileName(fileToProcess))
                End If
                xd.Load(System.IO.Path.GetFullPath(fileToProcess))
                found = True
            Catch ex As Exception
                errorMessage = errorMessage & vbCrLf & "Failed to load alternate file """ & fileToProcess & """:" & ex.Message
            End Try
        End If

        If Not found Then
            Throw New Exception(errorMessage)
        End If

        ' Without an xpath attribute, all child elements of the included root are taken; with one,
        ' the expression runs against the whole included document.
        da = directive.Attributes("xpath")

        Dim nl As XmlNodeList
        If da Is Nothing Then
            nl = xd.DocumentElement.ChildNodes()
        Else
            attrVal = da.Value
            nl = xd.SelectNodes(attrVal)
        End If
        Dim n As XmlNode
        ' Each element is inserted directly after the directive, so the inserted elements end up
        ' in reverse order: children A, B, C become directive, C, B, A.
        For Each n In nl
            If TypeOf n Is XmlElement Then
                AddNode(directive, n)
            End If
        Next

        ' Removing the directive is what lets the loop in Parse terminate.
        directive.ParentNode.RemoveChild(directive)
    End Sub

    Private Sub AddNode(ByVal addAfter As XmlElement, ByVal newElement As XmlElement)
        ' ImportNode makes a deep copy owned by the target document, since a node from the
        ' included document cannot be inserted directly.
        addAfter.ParentNode.InsertAfter(addAfter.OwnerDocument.ImportNode(newElement, True), addAfter)
    End Sub

    ''' <summary>
    ''' True when any layer has a match, even if its text is empty, which GetOption cannot tell
    ''' apart from an absent option.
    ''' </summary>
    Public Function OptionSpecified(ByVal OptionName As String) As Boolean
        Dim val = GetNode(OptionName, False, False)
        If val Is Nothing Then
            Return False
        End If
        Return True
    End Function
End Class
