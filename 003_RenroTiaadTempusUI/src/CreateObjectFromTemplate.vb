' Shows a job template's details as an HTML page and lists its variables in a grid. The
' constructor fills placeholders in an embedded HTML resource with the template's fields and hands
' the page to a browser control. It binds the grid to the template's variables, or hides the
' variable group when there are none. OK and Cancel set the dialog result and close the form.
Option Compare Text

Imports RenroTia.adTempus

Public Class CreateObjectFromTemplate

    Private Template As JobTemplate


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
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

        ' Each placeholder is HTML-encoded so the value shows as literal text. Creator and
        ' documentation are built into markup by the helpers below.
        Dim sb As New System.Text.StringBuilder(GlobalResources.GetStreamResourceAsString("TemplateDescriptionBody.htm"))

        sb.Replace("%templatename%", System.Net.WebUtility.HtmlEncode(Template.Name))
        sb.Replace("%templatecreator%", CreatorLink)
        sb.Replace("%templateversion%", System.Net.WebUtility.HtmlEncode(Template.TemplateVersion))
        sb.Replace("%templatedescription%", System.Net.WebUtility.HtmlEncode(Template.Description))
        sb.Replace("%templatedocumentation%", MakeHTML(Template.Documentation))

        VariablePrompt.DefaultCellStyle.Font = New Drawing.Font(Me.DataGridView1.Font, FontStyle.Bold)

        ' Only the columns defined in the designer, such as VariablePrompt, are shown.
        Me.DataGridView1.AutoGenerateColumns = False
        Me.templateInfo.DocumentText = sb.ToString()

        If Template.Variables.Count = 0 Then
            Me.variableGroup.Visible = False
        Else
            Me.DataGridView1.DataSource = Template.Variables
        End If

    End Sub

    Private Function CreatorLink() As String
        ' An empty creator gives an empty string. A creator with an information URL becomes a link
        ' that opens in a new window.
        If Template.Creator.Length = 0 Then
            Return ""
        ElseIf Template.InformationURL.Length = 0 Then
            Return System.Net.WebUtility.HtmlEncode(Template.Creator)
        Else
            Return String.Format("<a href=""{0}"" target=""_blank"">{1}</a>", System.Net.WebUtility.HtmlEncode(Template.InformationURL), System.Net.WebUtility.HtmlEncode(Template.Creator))
        End If
    End Function

    Private Function MakeHTML(ByVal str As String) As String

        ' A match means the documentation already holds an open and close tag pair with content on
        ' one line, so it is returned unchanged as HTML.
        Dim matches As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(str, "<[^>]+>.+</[^>]+>")

        If matches.Count > 0 Then Return str

        ' Plain text is encoded, and each line break starts a new paragraph: "a", NewLine, "b"
        ' gives "<p>a</p><p>b</p>".
        Return "<p>" & System.Net.WebUtility.HtmlEncode(str).Replace(Environment.NewLine, "</p><p>") & "</p>"

    End Function

End Class
