''' <summary>
''' A report the console lists: ReportManager registers the providers, and the report viewer asks the
''' chosen one for an instance per run.
''' </summary>
Public Interface IReportProvider
    ReadOnly Property ReportID() As String
    ReadOnly Property ReportTitle() As String
    ReadOnly Property ReportDescription() As String
    Function CreateInstance(ByVal context As ClientContext) As IReportProviderInstance
End Interface

''' <summary>
''' One run of a report: its parameters, its report file and the data that goes into it.
''' </summary>
Public Interface IReportProviderInstance
    ''' <summary>
    ''' How the viewer fills the report. Direct reports read the scheduler's database, so the viewer
    ''' points their connections at the current one; the others get a data set from SetData. The
    ''' providers spell these several ways, and each spelling has the value of the kind it acts as.
    ''' </summary>
    Enum ReportTypeEnum
        Direct
        UseDataSet
        Crystal = Direct
        CrystalReport = UseDataSet
        Performance = UseDataSet
    End Enum

    Function GatherParameters() As Boolean
    ReadOnly Property ReportFilename() As String
    ReadOnly Property ReportType() As ReportTypeEnum
    Function SetData(ByVal report As CrystalDecisions.CrystalReports.Engine.ReportDocument) As Boolean
End Interface
