' Stand-in for the third-party report engine CrystalDecisions.CrystalReports.Engine (not served by
' any registry; its runtime is Windows-native). A report is named by its file, which is not read:
' it shows the data set and the parameter values that the program hands it. It cannot query a
' database itself.
Imports CrystalDecisions.Shared

Namespace CrystalReports.Engine

    ''' <summary>The report engine could not log on to the report's database.</summary>
    Public Class LogOnException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The report could not be laid out.</summary>
    Public Class FormattingException
        Inherits Exception
        Private ReadOnly myErrorID As Integer

        Public Sub New(ByVal message As String, ByVal errorID As Integer)
            MyBase.New(message)
            myErrorID = errorID
        End Sub

        Public ReadOnly Property ErrorID() As Integer
            Get
                Return myErrorID
            End Get
        End Property
    End Class

    ''' <summary>One data table of a report, with the logon the report uses for it.</summary>
    Public Class Table
        Private myLogOnInfo As New TableLogOnInfo()

        Public ReadOnly Property LogOnInfo() As TableLogOnInfo
            Get
                Return myLogOnInfo
            End Get
        End Property

        Public Sub ApplyLogOnInfo(ByVal logOnInfo As TableLogOnInfo)
            myLogOnInfo = logOnInfo
        End Sub
    End Class

    Public Class Tables
        Inherits Collection(Of Table)
    End Class

    Public Class Database
        Private ReadOnly myTables As New Tables()

        Public ReadOnly Property Tables() As Tables
            Get
                Return myTables
            End Get
        End Property
    End Class

    ''' <summary>A report parameter and the values it currently has.</summary>
    Public Class ParameterFieldDefinition
        Private ReadOnly myName As String
        Private myValues As New ParameterValues()

        Friend Sub New(ByVal name As String)
            myName = name
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return myName
            End Get
        End Property

        Public ReadOnly Property CurrentValues() As ParameterValues
            Get
                Return myValues
            End Get
        End Property

        Public Sub ApplyCurrentValues(ByVal values As ParameterValues)
            myValues = values
        End Sub
    End Class

    ''' <summary>The report's parameters by name. The report file is not read, so every name asked for is a parameter.</summary>
    Public Class ParameterFieldDefinitions
        Inherits KeyedCollection(Of String, ParameterFieldDefinition)

        Public Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Protected Overrides Function GetKeyForItem(ByVal item As ParameterFieldDefinition) As String
            Return item.Name
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As ParameterFieldDefinition
            Get
                If Not Contains(name) Then Add(New ParameterFieldDefinition(name))
                Return MyBase.Item(name)
            End Get
        End Property
    End Class

    Public Class DataDefinition
        Private ReadOnly myFields As New ParameterFieldDefinitions()

        Public ReadOnly Property ParameterFields() As ParameterFieldDefinitions
            Get
                Return myFields
            End Get
        End Property
    End Class

    Public Class Subreports
        Inherits Collection(Of ReportDocument)
    End Class

    ''' <summary>A report: its file name, its parameters and the data set it shows.</summary>
    Public Class ReportDocument
        Private myFileName As String = ""
        Private myData As DataSet
        Private ReadOnly myDatabase As New Database()
        Private ReadOnly myDefinition As New DataDefinition()
        Private ReadOnly mySubreports As New Subreports()

        Public ReadOnly Property FileName() As String
            Get
                Return myFileName
            End Get
        End Property

        ''' <summary>Opens the report file; one that does not exist cannot be opened.</summary>
        Public Sub Load(ByVal fileName As String, ByVal openMethod As OpenReportMethod)
            If Not IO.File.Exists(fileName) Then Throw New IO.FileNotFoundException("Report file not found: " & fileName, fileName)
            myFileName = fileName
        End Sub

        ''' <summary>The data the report shows, one table of the database per data table.</summary>
        Public Sub SetDataSource(ByVal data As DataSet)
            myData = data
            myDatabase.Tables.Clear()
            For Each t As DataTable In data.Tables
                myDatabase.Tables.Add(New Table())
            Next
        End Sub

        Public Sub SetDataSource(ByVal data As DataTable)
            Dim ds As DataSet = data.DataSet
            If ds Is Nothing Then
                ds = New DataSet()
                ds.Tables.Add(data)
            End If
            SetDataSource(ds)
        End Sub

        Friend ReadOnly Property Data() As DataSet
            Get
                Return myData
            End Get
        End Property

        Public ReadOnly Property Database() As Database
            Get
                Return myDatabase
            End Get
        End Property

        Public ReadOnly Property DataDefinition() As DataDefinition
            Get
                Return myDefinition
            End Get
        End Property

        Public ReadOnly Property Subreports() As Subreports
            Get
                Return mySubreports
            End Get
        End Property

        Public ReadOnly Property IsSubreport() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>Closes the report: it no longer holds its file or its data.</summary>
        Public Sub Close()
            myFileName = ""
            myData = Nothing
            myDatabase.Tables.Clear()
        End Sub

        Public Sub Dispose()
            Close()
        End Sub
    End Class

    Public Class ReportInfo
        Private ReadOnly myFileName As String
        Private ReadOnly myLogOnInfo As New TableLogOnInfos()

        Friend Sub New(ByVal report As ReportDocument)
            myFileName = report.FileName
            For Each t As Table In report.Database.Tables
                myLogOnInfo.Add(t.LogOnInfo)
            Next
        End Sub

        Public ReadOnly Property ReportFileName() As String
            Get
                Return myFileName
            End Get
        End Property

        Public ReadOnly Property LogOnInfo() As TableLogOnInfos
            Get
                Return myLogOnInfo
            End Get
        End Property
    End Class

    ''' <summary>The report a viewer is showing, as the viewer reports it with an error.</summary>
    Public Class MainReportDocument
        Private ReadOnly myInfo As ReportInfo

        Friend Sub New(ByVal report As ReportDocument)
            myInfo = New ReportInfo(report)
        End Sub

        Public ReadOnly Property ReportInfo() As ReportInfo
            Get
                Return myInfo
            End Get
        End Property
    End Class
End Namespace
