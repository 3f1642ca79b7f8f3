''' <summary>
''' Shows an XML document (the server's cache dump) as an expandable tree, with the raw text on a
''' second page.
''' </summary>
Public Class dlgXmlDisplay
    Inherits System.Windows.Forms.Form

    Private xmlSource As String

    Public Sub New(ByVal xmlText As String)
        MyBase.New()
        InitializeComponent()
        ' A Nothing argument becomes an empty string. LoadXml rejects that, so the dialog opens on
        ' the Text page.
        xmlSource = If(xmlText, "")
    End Sub

    Private Sub dlgXmlDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The raw text is set before parsing so that it is shown even when parsing fails.
        rawText.Text = xmlSource
        Try
            Dim doc As New Xml.XmlDocument
            doc.LoadXml(xmlSource)
            xmlTree.BeginUpdate()
            AddNode(xmlTree.Nodes, doc.DocumentElement)
            ' Only the root is expanded; deeper levels start collapsed.
            If xmlTree.Nodes.Count > 0 Then xmlTree.Nodes(0).Expand()
            xmlTree.EndUpdate()
        Catch ex As Exception
            ' Text that is not XML is shown on the text page only.
            tabs.SelectedIndex = 1
        End Try
    End Sub

    ''' <summary>
    ''' Adds one tree node per element, recursing into child elements, labelled with the element
    ''' name and its attributes as name="value". Text and CDATA children become leaf nodes, and
    ''' other node kinds such as comments are skipped. For example, &lt;job id="7"&gt;x&lt;/job&gt;
    ''' gives a node labelled job id="7" with a child node x.
    ''' </summary>
    Private Sub AddNode(ByVal nodes As TreeNodeCollection, ByVal element As Xml.XmlNode)
        Dim text As String = element.Name
        If element.Attributes IsNot Nothing Then
            For Each a As Xml.XmlAttribute In element.Attributes
                text &= " " & a.Name & "=""" & a.Value & """"
            Next
        End If
        Dim node As TreeNode = nodes.Add(text)
        For Each child As Xml.XmlNode In element.ChildNodes
            If child.NodeType = Xml.XmlNodeType.Element Then
                AddNode(node.Nodes, child)
            ElseIf child.NodeType = Xml.XmlNodeType.Text OrElse child.NodeType = Xml.XmlNodeType.CDATA Then
                node.Nodes.Add(child.Value)
            End If
        Next
    End Sub

    Friend WithEvents tabs As TabControl
    Friend WithEvents xmlTree As TreeView
    Friend WithEvents rawText As TextBox
    Friend WithEvents btnClose As Button

    Private Sub InitializeComponent()
        tabs = New TabControl
        xmlTree = New TreeView
        rawText = New TextBox
        btnClose = New Button
        Name = "dlgXmlDisplay"
        rawText.Multiline = True
        rawText.ReadOnly = True
        rawText.ScrollBars = ScrollBars.Both
        rawText.WordWrap = False
        xmlTree.Dock = DockStyle.Fill
        rawText.Dock = DockStyle.Fill
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "XML", New Size(600, 460), Nothing, btnClose, Nothing)
        btnClose.Text = "Close"
        Controls.Remove(t)
        tabs.Dock = DockStyle.Fill
        tabs.TabPages.Add("Tree")
        tabs.TabPages.Add("Text")
        tabs.TabPages(0).Controls.Add(xmlTree)
        tabs.TabPages(1).Controls.Add(rawText)
        Controls.Add(tabs)
        tabs.BringToFront()
    End Sub

End Class
