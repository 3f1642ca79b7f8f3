' Shows a job template's details and variables in a dialog the user confirms with OK or dismisses
' with Cancel. The constructor loads an HTML page resource, fills its %…% placeholders with the
' template's fields, and shows the result in the browser control. CreatorLink and MakeHTML supply
' markup for two of those placeholders, and MakeHTML passes each tag of HTML-style documentation
' through SafeTag. Option Compare Text makes this file's = string comparisons case-insensitive.
Option Compare Text

Imports RenroTia.adTempus

Public Class CreateObjectFromTemplate

    Private Template As JobTemplate


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close lets the caller tell OK from Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Public Sub New(ByVal aTemplate As JobTemplate)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Template = aTemplate

        Dim sb As New System.Text.StringBuilder(GlobalResources.GetStreamResourceAsString("TemplateDescriptionBody.htm"))

        sb.Replace("%templatename%", System.Net.WebUtility.HtmlEncode(Template.Name))
        ' Creator and documentation are not encoded here because their helpers return markup and
        ' encode the text inside it themselves.
        sb.Replace("%templatecreator%", CreatorLink)
        sb.Replace("%templateversion%", System.Net.WebUtility.HtmlEncode(Template.TemplateVersion))
        sb.Replace("%templatedescription%", System.Net.WebUtility.HtmlEncode(Template.Description))
        sb.Replace("%templatedocumentation%", MakeHTML(Template.Documentation))

        VariablePrompt.DefaultCellStyle.Font = New Drawing.Font(Me.DataGridView1.Font, FontStyle.Bold)

        ' With auto-generation off, the grid shows only its designer-defined columns.
        Me.DataGridView1.AutoGenerateColumns = False
        Me.templateInfo.DocumentText = sb.ToString()

        ' A template without variables hides the whole variable group instead of showing an empty
        ' grid.
        If Template.Variables.Count = 0 Then
            Me.variableGroup.Visible = False
        Else
            Me.DataGridView1.DataSource = Template.Variables
        End If

    End Sub

    Private Function CreatorLink() As String
        ' An empty Creator yields nothing even when a URL exists; a Creator without a URL yields
        ' encoded text; both together yield a link opening in a new window.
        If Template.Creator.Length = 0 Then
            Return ""
        ElseIf Template.InformationURL.Length = 0 Then
            Return System.Net.WebUtility.HtmlEncode(Template.Creator)
        Else
            Return String.Format("<a href=""{0}"" target=""_blank"">{1}</a>", System.Net.WebUtility.HtmlEncode(Template.InformationURL), System.Net.WebUtility.HtmlEncode(Template.Creator))
        End If
    End Function

    Private Function MakeHTML(ByVal str As String) As String

        ' Documentation counts as HTML only if one line holds an opening tag, text and a closing
        ' tag, since . does not match a newline.
        Dim matches As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(str, "<[^>]+>.+</[^>]+>")

        ' The lone "<" alternative catches brackets that never close, so "a < b <i>x</i>" becomes
        ' "a &lt; b <i>x</i>".
        If matches.Count > 0 Then Return System.Text.RegularExpressions.Regex.Replace(str, "<[^<>]*>|<", AddressOf SafeTag)

        ' Plain text such as "a" + NewLine + "b" becomes "<p>a</p><p>b</p>".
        Return "<p>" & System.Net.WebUtility.HtmlEncode(str).Replace(Environment.NewLine, "</p><p>") & "</p>"

    End Function

    ' Plain formatting tags kept from documentation written in HTML; every other tag is dropped.
    Private Shared ReadOnly AllowedTags() As String = {"p", "br", "b", "i", "u", "em", "strong", "ul", "ol", "li", "h1", "h2", "h3", "h4", "pre", "code", "table", "tr", "td", "th", "div", "span", "a"}

    ' Rebuilds an allowed tag without attributes (a link keeps only an http/https href) and drops
    ' any other tag, so script, frames, objects and event attributes never reach the page.
    Private Function SafeTag(ByVal m As System.Text.RegularExpressions.Match) As String
        If m.Value = "<" Then Return "&lt;"
        Dim t As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(m.Value, "^<(/?)([a-z][a-z0-9]*)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        If Not t.Success Then Return ""
        Dim tag As String = t.Groups(2).Value.ToLowerInvariant()
        ' For example, <script> and </script> both become empty, while <b class="z"> becomes <b>.
        If Array.IndexOf(AllowedTags, tag) < 0 Then Return ""
        ' Only an opening anchor looks for an href; an anchor without an http or https href falls
        ' through and becomes a bare <a>.
        If tag = "a" AndAlso t.Groups(1).Value.Length = 0 Then
            Dim h As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(m.Value, "\shref\s*=\s*[""']?(https?://[^""'\s<>]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If h.Success Then Return "<a href=""" & System.Net.WebUtility.HtmlEncode(h.Groups(1).Value) & """ target=""_blank"">"
        End If
        Return "<" & t.Groups(1).Value & tag & ">"
    End Function

End Class
