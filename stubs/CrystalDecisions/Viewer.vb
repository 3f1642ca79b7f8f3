' Stand-in for the third-party report viewer CrystalDecisions.Windows.Forms (not served by any
' registry; its runtime is Windows-native): a control that shows a report's title, its parameter
' values and its data tables in a grid.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Windows.Forms

Namespace Windows.Forms

    Public Class ExceptionEventArgs
        Inherits EventArgs
        Private ReadOnly myException As Exception

        Public Sub New(ByVal exception As Exception)
            myException = exception
        End Sub

        Public ReadOnly Property Exception() As Exception
            Get
                Return myException
            End Get
        End Property

        ''' <summary>Set by a handler that has dealt with the error; otherwise the viewer shows it.</summary>
        Public Property Handled As Boolean
    End Class

    ''' <summary>
    ''' Shows a ReportDocument (or a report file name): its title, parameters and data tables. A
    ''' report without data would need the engine to query its database, which this one cannot do:
    ''' that is reported through HandleException as a LogOnException.
    ''' </summary>
    Public Class CrystalReportViewer
        Inherits UserControl

        Private myReportSource As Object
        Private myReport As ReportDocument
        Private ReadOnly toolBar As New Panel()
        Private ReadOnly titleLabel As New Label()
        Private ReadOnly parameterLabel As New Label()
        Private ReadOnly tableList As New ComboBox()
        Private ReadOnly refreshButton As New Button()
        Private ReadOnly grid As New DataGridView()

        Public Event HandleException(ByVal source As Object, ByVal e As ExceptionEventArgs)

        Public Sub New()
            toolBar.Dock = DockStyle.Top
            toolBar.Height = 58
            toolBar.Padding = New Padding(6, 4, 6, 4)
            titleLabel.Dock = DockStyle.Top
            titleLabel.Height = 26
            titleLabel.Font = New Drawing.Font(Font.FontFamily, 11.0!, Drawing.FontStyle.Bold)
            parameterLabel.Dock = DockStyle.Fill
            parameterLabel.AutoEllipsis = True
            Dim tools As New FlowLayoutPanel()
            tools.Dock = DockStyle.Right
            tools.Width = 240
            tools.FlowDirection = FlowDirection.RightToLeft
            tableList.DropDownStyle = ComboBoxStyle.DropDownList
            tableList.Width = 150
            refreshButton.Text = "Refresh"
            refreshButton.Size = New Drawing.Size(70, 23)
            tools.Controls.AddRange(New Control() {refreshButton, tableList})
            toolBar.Controls.AddRange(New Control() {parameterLabel, titleLabel, tools})
            grid.Dock = DockStyle.Fill
            grid.ReadOnly = True
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            Controls.AddRange(New Control() {grid, toolBar})
            AddHandler tableList.SelectedIndexChanged, AddressOf TableSelected
            ' Refresh here only shows the held data again, while the library's viewer reads the
            ' report's data anew from its source.
            AddHandler refreshButton.Click, Sub(s, e) ShowReport()
        End Sub

        ''' <summary>The report shown: a ReportDocument, or the name of a report file to open.</summary>
        Public Property ReportSource() As Object
            Get
                Return myReportSource
            End Get
            Set(ByVal value As Object)
                myReportSource = value
                ShowReport()
            End Set
        End Property

        ''' <summary>
        ''' This is stored only and has no effect here; in the library's viewer it shows or hides
        ''' the group tree.
        ''' </summary>
        Public Property DisplayGroupTree As Boolean = True
        Public Property ActiveViewIndex As Integer = -1

        Public Property ShowRefreshButton() As Boolean
            Get
                Return refreshButton.Visible
            End Get
            Set(ByVal value As Boolean)
                refreshButton.Visible = value
            End Set
        End Property

        ''' <summary>
        ''' This stub lists the data tables in a grid, while the library's viewer lays out and
        ''' renders the report's pages.
        ''' </summary>
        Private Sub ShowReport()
            titleLabel.Text = ""
            parameterLabel.Text = ""
            tableList.Items.Clear()
            grid.DataSource = Nothing
            myReport = Nothing
            If myReportSource Is Nothing Then Return
            Try
                If TypeOf myReportSource Is String Then
                    myReport = New ReportDocument()
                    myReport.Load(CStr(myReportSource), OpenReportMethod.OpenReportByDefault)
                Else
                    myReport = CType(myReportSource, ReportDocument)
                End If
                titleLabel.Text = TitleOf(myReport)
                parameterLabel.Text = ParametersOf(myReport)
                ' The library's engine would log on and query the report's database; this stub
                ' fails unless SetDataSource handed it a data set.
                If myReport.Data Is Nothing Then
                    Throw New LogOnException("Logon failed: this report engine shows only data handed to the report and cannot query the report's database.")
                End If
                For Each t As DataTable In myReport.Data.Tables
                    tableList.Items.Add(t.TableName)
                Next
                If tableList.Items.Count > 0 Then tableList.SelectedIndex = 0
            Catch ex As Exception
                Dim e As New ExceptionEventArgs(ex)
                RaiseEvent HandleException(If(myReport Is Nothing, CObj(myReportSource), New MainReportDocument(myReport)), e)
                If Not e.Handled Then MessageBox.Show(Me, ex.Message, "Report Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ' The title is the ReportTitle parameter if the program set one, else the file's name.
        Private Shared Function TitleOf(ByVal report As ReportDocument) As String
            Dim fields As ParameterFieldDefinitions = report.DataDefinition.ParameterFields
            If fields.Contains("ReportTitle") AndAlso fields("ReportTitle").CurrentValues.Count > 0 Then
                Return fields("ReportTitle").CurrentValues(0).ToString()
            End If
            Return IO.Path.GetFileNameWithoutExtension(report.FileName)
        End Function

        Private Shared Function ParametersOf(ByVal report As ReportDocument) As String
            Dim parts As New List(Of String)
            For Each f As ParameterFieldDefinition In report.DataDefinition.ParameterFields
                If String.Equals(f.Name, "ReportTitle", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim values As New List(Of String)
                For Each v As ParameterValue In f.CurrentValues
                    values.Add(v.ToString())
                Next
                parts.Add(f.Name & " = " & String.Join(", ", values))
            Next
            Return String.Join("; ", parts)
        End Function

        Private Sub TableSelected(ByVal sender As Object, ByVal e As EventArgs)
            If myReport Is Nothing OrElse myReport.Data Is Nothing OrElse tableList.SelectedIndex < 0 Then Return
            grid.DataSource = myReport.Data.Tables(CStr(tableList.SelectedItem))
            grid.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub
    End Class
End Namespace
