' Serves a captured file's contents as an HTTP download, found by the GUID in the oid query
' parameter. ProcessRequest checks the session, parses the GUID and loads the file through the
' session's read-only data context. ReturnFile then copies the contents into memory and converts
' DebugLog XML to HTML with an XSLT sheet when needed, and StreamFile writes the result in chunks.
' Each failure path ends in ReturnError, which replaces the buffered response with plain text.
' ProcessRequest must store the context in MyContext first, because every helper reads it from
' there.
Option Compare Text

Imports System.Web
Imports System.Web.Services
Imports System.Xml
Imports System.Xml.Xsl
Imports System.IO


Public Class capturedfileserver
    Implements System.Web.IHttpHandler, System.Web.SessionState.IRequiresSessionState


    ''' <summary>
    ''' Used by every helper during the current request. IsReusable returns False, so ASP.NET does
    ''' not reuse this instance for another request, and this field is never shared between
    ''' requests.
    ''' </summary>
    Dim MyContext As HttpContext
    Const ReadBufferSize As Integer = 1000000

    Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        MyContext = context

        Try
            Dim MySession As RenroTia.adTempus.Client.Scheduler
            MySession = SessionManagement.GetSession(MyContext)

            If MySession Is Nothing Then
                ReturnError("Invalid session")
                Return
            End If

            Dim OIDstring As String = util.GetQueryString(MyContext, "oid", "")
            Dim newoid As Guid

            ' Any oid value that does not parse as a GUID ends the request with a plain-text
            ' error.
            If Not Guid.TryParse(OIDstring, newoid) Then
                ReturnError("Invalid request")
                Return
            End If

            ' The GUID is paired with the CapturedFile class ID to form the OID. TryCast yields
            ' Nothing if the object found is of another type, and that case is reported as file
            ' not found.
            Dim myFileObject As RenroTia.adTempus.Client.CapturedFile = TryCast(MySession.ReadOnlyDataContext.GetObject(New RenroTia.adTempus.Shared.OID(RenroTia.adTempus.Shared.ClassID.CapturedFile, newoid)), RenroTia.adTempus.Client.CapturedFile)

            If myFileObject Is Nothing Then
                ReturnError("Invalid request: File not found")
                Return
            End If

            ReturnFile(myFileObject)
        Catch ex As Exception
            ReturnError(ex.Message)
        End Try
    End Sub

    Private Sub ReturnError(ByVal message As String)
        MyContext.Response.Clear()
        MyContext.Response.ContentType = "text/plain"
        MyContext.Response.Write(message)
    End Sub

    ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Transforms task DebugLog into HTML using XSLT transform
    ''' </summary>
    ''' <param name="inputStream">Stream of input task DebugLog</param>
    ''' <returns>Stream containing transformed content</returns>
    Private Function TransformDebugLog(ByVal inputStream As Stream) As Stream
        ' Load the style sheet.
        Dim myStylesheet As XmlDocument
        myStylesheet = New XmlDocument()
        myStylesheet.Load(MyContext.Server.MapPath("~/App_Data/JobDebugLog.xslt"))

        ' Compile the style sheet
        Dim myXslTransform As XslCompiledTransform
        myXslTransform = New XslCompiledTransform()
        myXslTransform.Load(myStylesheet, Nothing, Nothing)

        Dim resultStream As New MemoryStream

        ' Create XmlReader object.
        Dim myXmlReader As XmlReader
        myXmlReader = XmlReader.Create(inputStream)

        ' Create XmlWriter object
        Dim myXmlWriter As XmlWriter
        myXmlWriter = XmlWriter.Create(resultStream)

        ' Transform the file.
        myXslTransform.Transform(myXmlReader, myXmlWriter)

        ' reset resultStream to the beginning
        resultStream.Seek(0, SeekOrigin.Begin)

        Return resultStream
    End Function

    Private Sub ReturnFile(ByVal file As RenroTia.adTempus.Client.CapturedFile)

        Try
            Dim displayName As String

            Using myStream As New MemoryStream
                file.WriteContentsToStream(myStream)

                ' Writing advances a MemoryStream's position, so the stream is rewound here;
                ' otherwise the transform or StreamFile would start reading at the end.
                myStream.Seek(0, SeekOrigin.Begin)

                ' Same DebugLog test as the grid's file link. With Option Compare Text the .xml
                ' check ignores case, and a matching file is served as HTML under a .htm name.
                If IO.Path.GetExtension(file.OriginalFileName) = ".xml" AndAlso (Not String.IsNullOrEmpty(file.CaptureType)) AndAlso file.CaptureType.EndsWith("DebugLog") Then
                    displayName = IO.Path.GetFileNameWithoutExtension(file.OriginalFileName) & ".htm"

                    Using s2 As Stream = TransformDebugLog(myStream)
                        StreamFile(s2, displayName)
                    End Using
                Else
                    displayName = file.OriginalFileName

                    StreamFile(myStream, displayName)
                End If
            End Using
        Catch ex As Exception
            ' Errors from reading, transforming or streaming, including those StreamFile rethrows,
            ' are turned into a plain-text message.
            ReturnError("Could not get file: " & ex.Message)
        End Try
    End Sub

    Private Sub StreamFile(ByVal iStream As Stream, ByVal displayName As String)
        ' VB array bounds are upper indexes, so this array holds ReadBufferSize + 1 bytes, while
        ' each Read asks for at most ReadBufferSize.
        Dim buffer(ReadBufferSize) As Byte
        Dim bytesRead As Integer
        Dim dataToRead As Long
        Dim mimeType As String = "application/octet-stream"


        Try
            ' Get the length of the Stream array.
            dataToRead = iStream.Length

            MyContext.Response.ContentType = mimeType
            ' "attachment" makes the browser save the file under displayName instead of showing
            ' it.
            MyContext.Response.AddHeader("Content-Disposition", "attachment; filename=""" & displayName & """")
            ' The loop counts down the stream length. A 2,500,000-byte stream is sent as reads of
            ' 1,000,000, 1,000,000 and 500,000 bytes, each flushed to the client. If the client
            ' disconnects, the count is set to -1 to stop the loop.
            While (dataToRead > 0)
                'Verify that the client is connected.
                If MyContext.Response.IsClientConnected Then
                    'read from stream into buffer; returns number of bytes read
                    bytesRead = iStream.Read(buffer, 0, ReadBufferSize)

                    'write buffer to httpcontext output stream
                    MyContext.Response.OutputStream.Write(buffer, 0, bytesRead)

                    MyContext.Response.Flush()

                    ReDim buffer(ReadBufferSize)
                    dataToRead = dataToRead - bytesRead
                Else
                    dataToRead = -1
                End If
            End While
        Catch ex As Exception
            ' Throw rethrows with the original stack, and ReturnFile catches the exception and
            ' reports its message.
            Throw
        End Try
    End Sub
End Class
