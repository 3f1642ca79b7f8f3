''' <summary>
''' Holds the image lists that several lists share (Constants.SharedUIElements): the message
''' severity icons (info, warning, error) and the job status icons (JobStatusIconEnum), from
''' dummy.resx.
''' </summary>
Public Class dummy
    Public errorIcons As New ImageList
    Public jobStatusIcons As New ImageList

    Public Sub New()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(dummy))
        errorIcons.ImageStream = CType(resources.GetObject("errorIcons.ImageStream"), ImageListStreamer)
        jobStatusIcons.ImageStream = CType(resources.GetObject("jobStatusIcons.ImageStream"), ImageListStreamer)
    End Sub
End Class
