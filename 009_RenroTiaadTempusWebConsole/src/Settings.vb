Imports Telerik.Web.UI

''' <summary>
''' How the console shows its lists: how many runs and messages of a job, and how times are written.
''' </summary>
Public Class Settings
    Public Shared ReadOnly Property JobHistoryLimit As Integer = 25
    Public Shared ReadOnly Property JobMessageLimit As Integer = 50

    ''' <summary>Shows the grid's time column as a date with a time.</summary>
    Public Shared Sub SetTimestampColumnFormat(grid As RadGrid, columnName As String)
        CType(grid.Columns.FindByUniqueName(columnName), GridBoundColumn).DataFormatString = "{0:G}"
    End Sub
End Class
