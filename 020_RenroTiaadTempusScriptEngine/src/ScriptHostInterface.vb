Imports System.IO
Imports RenroTia.adTempus.Server
Imports RenroTia.adTempus.Server.JobStatusEnum
Imports RenroTia.adTempus.Server.MessageTypeEnum

''' <summary>
''' Methods available to work with the running job.
''' </summary>
Public MustInherit Class ScriptHostInterface

    ''' <summary>
    ''' Where we keep the job object
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared host As IApplicationIntegration = Nothing

    ''' <summary>
    ''' Where we keep the parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared variables As IJobVariableDictionary = Nothing

    ''' <summary>
    ''' The host is Shared, so every instance and subclass in the process sees the same job
    ''' until it is replaced.
    ''' </summary>
    Private Shared Sub SetHost(ByVal newHost As IApplicationIntegration)
        host = newHost
    End Sub

    ''' <summary>
    ''' Get/Set the job's checkpoint.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Property Checkpoint() As String
        Set(ByVal value As String)
            ' Without a host, a set checkpoint is discarded and a later read returns "".
            If host Is Nothing Then Exit Property
            host.checkpoint = value
        End Set
        Get
            If host Is Nothing Then Return ""
            Return host.checkpoint
        End Get
    End Property

    ''' <summary>
    ''' Get the job's instance ID.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property JobInstanceID() As String
        Get
            If host Is Nothing Then Return ""
            Return host.JobInstanceID
        End Get
    End Property

    ''' <summary>
    ''' Get the job's ID.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property JobID() As String
        Get
            If host Is Nothing Then Return ""
            Return host.JobID
        End Get
    End Property

    ''' <summary>
    ''' Get the job's executing step ID.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property StepID() As String
        Get
            If host Is Nothing Then Return ""
            Return host.stepID
        End Get
    End Property

    ''' <summary>
    ''' Get the job's executing step number
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property StepNumber() As Integer
        Get
            If host Is Nothing Then Return 0
            Return host.StepNumber
        End Get
    End Property

    ''' <summary>
    ''' Get the job's environment dictionary.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property Environment() As IJobVariableDictionary
        Get
            ' Environment and Parameters are aliases of JobVariables and return the same
            ' dictionary.
            Return JobVariables()
        End Get
    End Property

    ''' <summary>
    ''' Get the job's parameter list.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property Parameters() As IJobVariableDictionary
        Get
            Return JobVariables()
        End Get
    End Property

    ''' <summary>
    ''' Get the job's variable dictionary.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared ReadOnly Property JobVariables() As IJobVariableDictionary
        Get
            ' With no host, a local dictionary is created on first use and kept in the Shared
            ' field, so values persist between calls but never reach a job. Once a host is
            ' set, its dictionary is returned instead and locally stored values are not
            ' carried over.
            If host Is Nothing Then
                If variables Is Nothing Then variables = New JobVariableDictionaryClass
                Return variables
            Else
                Return host.JobVariables
            End If
        End Get
    End Property

    ''' <summary>
    ''' Logs a message in the event log.
    ''' </summary>
    ''' <param name="messageType">The type of message to log.</param>
    ''' <param name="messageCode">The message code.</param>
    ''' <param name="message">The message text.</param>
    ''' <remarks></remarks>
    Public Shared Sub LogMessage(ByVal messageType As MessageTypeEnum, _
        ByVal messageCode As Integer, _
        ByVal message As String)
        If host Is Nothing Then Exit Sub
        host.LogMessage(messageType, messageCode, message)
    End Sub

    ''' <summary>
    ''' Attach a file to a job.
    ''' </summary>
    ''' <param name="fileName">The filename to associate.</param>
    ''' <remarks></remarks>
    Public Sub CaptureFile(ByVal fileName As String, Optional ByVal newFileName As String = "")
        If host Is Nothing Then Exit Sub
        Dim file As FileStream
        Dim size As Integer
        Dim buffer As Byte()

        ' The whole file is read into memory. FileMode.Open throws if the file does not exist.
        ' CInt throws OverflowException for files larger than Integer.MaxValue bytes; an empty
        ' file gives ReDim buffer(-1), a zero-length array.
        file = New FileStream(fileName, FileMode.Open)
        Try
            size = CInt(file.Length)
            ReDim buffer(size - 1)
            file.Read(buffer, 0, size)
        Finally
            file.Close()
        End Try
        ' The stored name is the new name if given, else the bare file name; the full path goes
        ' as the original path and the last write time in UTC as the file date.
        host.CaptureFileData(buffer, _
            If(newFileName = "", IO.Path.GetFileName(fileName), newFileName), IO.Path.GetFullPath(fileName), IO.File.GetLastWriteTimeUtc(fileName))
    End Sub

    ''' <summary>
    ''' Attach a file to a job.
    ''' </summary>
    ''' <param name="fileContents">The file contents</param>
    ''' <param name="fileName">The filename to associate.</param>
    ''' <param name="fileDate">The date the file was created</param>
    ''' <param name="originalPath">The original path for the file.</param>
    ''' <remarks></remarks>
    Public Sub CaptureFile(ByVal fileContents As Byte(), _
       ByVal fileName As String, ByVal fileDate As Date, Optional ByVal originalPath As String = "")
        If host Is Nothing Then Exit Sub
        ' Arguments are passed in the host's order: contents, name, original path, date.
        host.CaptureFileData(fileContents, fileName, originalPath, CDate(fileDate))
    End Sub
End Class
