' Collects values the UI shares: list column widths in pixels, positions in the job-status image
' list, the object IDs of the default job queue and job group, one temporary directory path, and
' image lists that come from a single shared form instance.
Imports RenroTia.adTempus.Client

Module Constants

  Public Class ColumnWidths
    Public Const Timestamp = 132
    Public Const Status = 75
    Public Const JobName = 200
    Public Const StepNumber = 55
    Public Const InstanceID = 55
    Public Const Severity = 60
    Public Const EventID = 60
    Public Const AgentName = 100
  End Class

  ''' <summary>
  ''' Created once when the module is first used, so every call to GetTempDirectory returns the same
  ''' path.
  ''' </summary>
  Private _tempDirectory As New TempDirectory
  Public Function GetTempDirectory() As String
    Return _tempDirectory.Path
  End Function

  ''' <summary>
  ''' Positions in the job status image list; ListViewJobItem sets ImageIndex from these, with 0
  ''' used for any other status.
  ''' </summary>
  Public Const FailedJobIconIndex As Integer = 1
  Public Const WarningJobIconIndex As Integer = 2
  Public Const ActiveJobIconIndex As Integer = 3
  Public Const DEFAULT_JOB_QUEUE_OID As String = "{87B298FE-71CE-4540-805C-A1F56582BBDD}:{8BBDEEAF-7398-459B-B3FC-5957E08B7FFC}"
  Public Const DEFAULT_JOB_GROUP_OID As String = "{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}"

  'Helpers for commonly referenced UI elements
  Public Class SharedUIElements
    ''' <summary>
    ''' One shared instance serves every caller, so all list views get the same ImageList objects
    ''' and the image order must match the icon index constants.
    ''' </summary>
    Private Shared dlg As New dummy

    Public Shared Function ErrorIcons() As System.Windows.Forms.ImageList
      Return dlg.errorIcons
    End Function

    Public Shared Function JobStatusIcons() As System.Windows.Forms.ImageList
      Return dlg.jobStatusIcons
    End Function
  End Class
End Module
