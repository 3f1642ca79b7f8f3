Imports RenroTia.adTempus.Shared

''' <summary>
''' Query strings, page addresses and display helpers shared by the pages.
''' </summary>
Public Module util
    ''' <summary>Sends the browser to the login page, for the server that the request names.</summary>
    Public Sub RedirectToLogin()
        Dim serverName As String = GetQueryString("server", "")
        Dim url As String = VirtualPathUtility.ToAbsolute("~/login.aspx")
        If Not String.IsNullOrEmpty(serverName) Then url &= "?server=" & HttpUtility.UrlEncode(serverName)
        HttpContext.Current.Response.Redirect(url, True)
    End Sub

    ''' <summary>The object that the request's query value names, read through the session's connection; without a
    ''' session the browser goes to the login page, and there is none.</summary>
    Public Function GetQueryObject(name As String) As Object
        Dim connection As RenroTia.adTempus.Client.Scheduler = SessionManagement.GetSession
        If connection Is Nothing Then
            RedirectToLogin()
            Return Nothing
        End If
        Return connection.ReadOnlyDataContext.GetObject(OID.ParseOID(GetQueryString(name, "")))
    End Function

    Public Function GetQueryString(name As String, defaultValue As String) As String
        Return GetQueryString(HttpContext.Current, name, defaultValue)
    End Function

    ''' <summary>The request's query value, or defaultValue when it has none.</summary>
    Public Function GetQueryString(context As HttpContext, name As String, defaultValue As String) As String
        Dim value As String = context.Request.QueryString(name)
        If String.IsNullOrEmpty(value) Then Return defaultValue
        Return value
    End Function

    ''' <summary>The page's address with the values as its query string, each encoded.</summary>
    Public Function BuildPageURL(page As String, ParamArray values As KeyValuePair(Of String, String)()) As String
        If values.Length = 0 Then Return page
        Return page & "?" & String.Join("&", values.Select(Function(v) v.Key & "=" & HttpUtility.UrlEncode(v.Value)))
    End Function

    ''' <summary>Splits a command value "Action:OID" into its action and OID; False when it holds no OID.</summary>
    Public Function GetActionAndOID(value As String, ByRef action As String, ByRef item As OID) As Boolean
        Dim separator As Integer = If(value, "").IndexOf(":"c)
        If separator < 0 Then Return False
        action = value.Substring(0, separator)
        item = OID.ParseOID(value.Substring(separator + 1))
        Return item IsNot Nothing
    End Function

    ''' <summary>A size in bytes as it is shown: "512 bytes", "1.5 KB", "2.3 MB".</summary>
    Public Function FormatFileSize(size As Long) As String
        If size < 1024 Then Return size & " bytes"
        If size < 1024 * 1024 Then Return (size / 1024).ToString("0.#") & " KB"
        Return (size / (1024 * 1024)).ToString("0.#") & " MB"
    End Function
End Module
