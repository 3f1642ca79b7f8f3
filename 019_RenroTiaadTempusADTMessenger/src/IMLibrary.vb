' Wraps the IPWorksIM components so that one message can be sent over MSN, Jabber, SNPP, SMPP or
' AIM, with one SendMessage per class behind its own interface. Every class inherits Messenger,
' which holds a per-instance license flag and the last error code and text. SetLicenseKey must
' succeed on an instance first; otherwise SendMessage returns 255 at once. Jabber, SNPP, SMPP and
' AIM each build a new component per call and run synchronously, returning 0 or an error code. MSN
' instead runs a chain of component events (connect, new session, invite, join, send, disconnect)
' and tracks its progress in a status field.
Option Compare Text
Imports System.Threading
Imports nsoftware.IPWorksIM

''' <summary>
''' Shared surface for every protocol interface: license activation plus the code and text of the
''' most recent failure.
''' </summary>
Public Interface IMessenger
    ReadOnly Property LastErrorCode() As Integer
    ReadOnly Property LastErrorMessage() As String
    Function SetLicenseKey(ByVal key As String) As Boolean
End Interface

''' <summary>
''' stNotConnected is the initial value and stSending is set while an MSN send is in flight.
''' stSucceeded and stFailed are set by the event handlers or the catch blocks, and either one ends
''' the blocking wait in MSN.SendMessage.
''' </summary>
Public Enum MSNStatus
    stNotConnected
    stSending
    stSucceeded
    stFailed
End Enum

'**********************************************************************
'*   Base class containing common entries
Public Class Messenger
    Implements IMessenger
    ''' <summary>
    ''' Failures overwrite these values. Only a clean MSN disconnect resets them, so after a
    ''' successful Jabber, SNPP, SMPP or AIM send they still hold the previous failure, if any.
    ''' </summary>
    Protected errorCode As Long = 0
    Protected errorMessage As String = ""
    ''' <summary>
    ''' Per instance, so each messenger object needs its own SetLicenseKey call.
    ''' </summary>
    Private isLicensed As Boolean = False
    Protected Const ipworksLicenseKey As String = "YOUR_IPWORKS_RUNTIME_LICENSE"

    ''' <summary>
    ''' Gate at the top of every SendMessage; on failure it sets code 255 and "Not licensed",
    ''' matching the value the callers return.
    ''' </summary>
    Protected Function CheckLicense() As Boolean
        If isLicensed = False Then
            errorMessage = "Not licensed"
            errorCode = 255
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A non-matching key returns False but does not clear a flag set by an earlier match.
    ''' </summary>
    Public Function SetLicenseKey(ByVal key As String) As Boolean Implements IMessenger.SetLicenseKey
        ' Option Compare Text makes this comparison case-insensitive, so the key matches whatever
        ' the letter case of its hex digits.
        If key = "{8D664D99-3ACF-4D24-9AB3-0AA77C9376BE}" Then
            isLicensed = True
            Return True
        End If
        Return False
    End Function

    Public Overridable ReadOnly Property LastErrorCode() As Integer Implements IMessenger.LastErrorCode
        Get
            Return errorCode
        End Get
    End Property

    Public Overridable ReadOnly Property LastErrorMessage() As String Implements IMessenger.LastErrorMessage
        Get
            Return errorMessage
        End Get
    End Property
End Class

'End base class

'**********************************************************************
'*   MSN
Public Interface IMSN
    Inherits IMessenger
    ''' <summary>
    ''' MSN is the only protocol that also exposes status and blocking control, because its send
    ''' completes through events rather than within the call.
    ''' </summary>
    Function SendMessage(ByVal userID As String, ByVal password As String, ByVal toAddress As String, ByVal message As String, ByVal serverAddress As String, ByVal serverPort As Integer) As Integer
    Function GetStatus() As MSNStatus
    Property UseBlocking() As Boolean
    Property MimeHeader() As String
End Interface

Public Class MSN
    Inherits Messenger
    Implements IMSN

    ''' <summary>
    ''' True by default, so SendMessage waits for a final status unless the caller turns this off.
    ''' </summary>
    Private blocking As Boolean = True
    Private status As MSNStatus = MSNStatus.stNotConnected
    ''' <summary>
    ''' Prepended to every MSN message body in OnSessionJoin. The closing double CRLF leaves a blank
    ''' line between the headers and the text, so a replacement set through MimeHeader must end with
    ''' that blank line too.
    ''' </summary>
    Private messageMimeHeader As String = "MIME-Version: 1.0" & vbCrLf & _
        "Content-Type: text/plain; charset=UTF-8" & vbCrLf & _
        "X-MMS-IM-Format: FN=Microsoft%20Sans%20Serif; CO=000000; CS=0; PF=22" & vbCrLf & vbCrLf


    Public Property MimeHeader() As String Implements IMSN.MimeHeader
        Get
            Return messageMimeHeader
        End Get
        Set(ByVal Value As String)
            messageMimeHeader = Value
        End Set
    End Property

    Public Property UseBlocking() As Boolean Implements IMSN.UseBlocking
        Get
            Return blocking
        End Get
        Set(ByVal Value As Boolean)
            blocking = Value
        End Set
    End Property

    Public Function GetStatus() As MSNStatus Implements IMSN.GetStatus
        Return status
    End Function

    ''' <summary>
    ''' WithEvents attaches the Handles clauses below. Each SendMessage replaces the component, so
    ''' one instance should run one send at a time.
    ''' </summary>
    Private WithEvents Msn1 As nsoftware.IPWorksIM.Msn
    ''' <summary>
    ''' Kept in fields because they are used later by OnNewSession (toAddress) and OnSessionJoin
    ''' (message), not inside SendMessage.
    ''' </summary>
    Private toAddress, message As String

    Public Function SendMessage(ByVal userID As String, ByVal password As String, _
                ByVal _toAddress As String, ByVal _message As String, ByVal serverAddress As String, ByVal serverPort As Integer) As Integer Implements IMSN.SendMessage
        Try
            If CheckLicense() = False Then Return 255
            Msn1 = New nsoftware.IPWorksIM.Msn(ipworksLicenseKey)
            toAddress = _toAddress
            message = _message
            ' An empty server or a port of 0 or less leaves the component's own server and port
            ' settings in place.
            If serverAddress.Length > 0 Then
                Msn1.IMServer = serverAddress
            End If
            If serverPort > 0 Then Msn1.IMPort = serverPort

            ' Set before Connect so that the blocking loop below sees a send in progress until a
            ' handler sets a final state.
            status = MSNStatus.stSending
            Msn1.Connect(userID, password) ' Connect to the IM server and perform authentication checks.
            ' The reply raises OnNewSession, which invites the recipient; their joining raises
            ' OnSessionJoin, which sends the text and disconnects.
            Msn1.RequestNewSession()       ' Notify the IM server that we would like to start a conversation.

            If blocking Then
                ' Polls once a second until a handler sets stSucceeded or stFailed. It then
                ' returns whatever errorCode the handlers left, which is 0 after a clean
                ' disconnect.
                While status = MSNStatus.stNotConnected Or status = MSNStatus.stSending
                    Thread.Sleep(1000)  'let other threads run.
                End While
                Return errorCode
            End If
            ' In non-blocking mode the caller learns the outcome later through GetStatus and
            ' LastErrorCode.
            Return 0
        Catch ex As nsoftware.IPWorksIM.IPWorksIMException
            ' Component errors keep their own code. Disconnect is tried so the connection does not
            ' linger, and a failure while disconnecting is ignored.
            errorCode = ex.Code
            errorMessage = ex.Message
            Try
                Msn1.Disconnect()
            Catch
                'do nothing
            End Try
            status = MSNStatus.stFailed
            Return errorCode
        Catch ex As Exception
            ' Any other exception gets this fixed code and the exception's text; no disconnect is
            ' tried here.
            errorCode = -1073436669   'e_failed - IPWorksIM Errors
            errorMessage = ex.Message
            status = MSNStatus.stFailed
            Return errorCode
        End Try
    End Function

    Private Sub msn1_OnConnected( _
        ByVal sender As Object, _
        ByVal e As nsoftware.IPWorksIM.MsnConnectedEventArgs) Handles Msn1.OnConnected
        ' A zero code means the connection is up, and the session events carry on from there, so
        ' nothing changes on success.
        If e.StatusCode <> 0 Then
            errorCode = e.StatusCode
            errorMessage = e.Description
            status = MSNStatus.stFailed
        End If
    End Sub


    Private Sub msn1_OnDisconnected( _
        ByVal sender As Object, _
        ByVal e As nsoftware.IPWorksIM.MsnDisconnectedEventArgs) Handles Msn1.OnDisconnected
        ' A clean disconnect clears the error fields and counts as success. In OnSessionJoin the
        ' status is then set to stSucceeded again after Disconnect returns.
        If e.StatusCode <> 0 Then
            errorCode = e.StatusCode
            errorMessage = e.Description
            status = MSNStatus.stFailed
        Else
            errorCode = 0
            errorMessage = ""
            status = MSNStatus.stSucceeded
        End If
    End Sub


    Private Sub msn1_OnNewSession( _
        ByVal sender As Object, _
        ByVal e As nsoftware.IPWorksIM.MsnNewSessionEventArgs) Handles Msn1.OnNewSession

        ' The session id from the event ties the invitation to the session that RequestNewSession
        ' opened.
        Msn1.InviteUser(e.SessionId, toAddress)   ' Invite the recipient that was passed to SendMessage.
    End Sub

    Private Sub msn1_OnSessionJoin( _
        ByVal sender As Object, _
        ByVal e As nsoftware.IPWorksIM.MsnSessionJoinEventArgs) Handles Msn1.OnSessionJoin

        ' Header and body are joined directly. If the header lacks its trailing blank line, the
        ' first line of the message merges into the headers.
        Msn1.SendMessage(e.SessionId, messageMimeHeader & message)

        ' After completing the operation then disconnect the MSN connection.
        Msn1.Disconnect()
        status = MSNStatus.stSucceeded
    End Sub


    Private Sub msn1_OnError( _
        ByVal sender As Object, _
        ByVal e As nsoftware.IPWorksIM.MsnErrorEventArgs) Handles Msn1.OnError
        ' Records the component's error and ends the send as failed, which also releases a
        ' blocking SendMessage; a failing Disconnect is ignored.
        errorCode = e.ErrorCode
        errorMessage = e.Description
        status = MSNStatus.stFailed
        Try
            Msn1.Disconnect()
        Catch ex As Exception
            ' do nothing.
        End Try

    End Sub
End Class
'End MSN

'**********************************************************************
'*   Jabber
Public Interface IJabber
    Inherits IMessenger
    Function SendMessage(ByVal userID As String, ByVal resource As String, ByVal password As String, ByVal toAddress As String, ByVal subject As String, ByVal message As String, ByVal serverAddress As String, ByVal serverPort As Integer) As Integer
End Interface

Public Class Jabber
    Inherits Messenger
    Implements IJabber

    ''' <summary>
    ''' The credentials and settings go on component properties, and one SendMessage call performs
    ''' the send. Returning 0 means that call finished without throwing.
    ''' </summary>
    Public Function SendMessage(ByVal userID As String, ByVal resource As String, ByVal password As String, ByVal toAddress As String, ByVal subject As String, ByVal message As String, ByVal serverAddress As String, ByVal serverPort As Integer) As Integer Implements IJabber.SendMessage
        Try
            If CheckLicense() = False Then Return 255
            Dim jabber1 As New nsoftware.IPWorksIM.Jabber(ipworksLicenseKey)
            jabber1.User = userID
            jabber1.Password = password
            If serverAddress.Length > 0 Then jabber1.IMServer = serverAddress
            If serverPort > 0 Then jabber1.IMPort = serverPort
            jabber1.Resource = resource
            ' Sent as a headline-type message, with the subject set just below.
            jabber1.MessageType = nsoftware.IPWorksIM.JabberMessageTypes.mtHeadline
            jabber1.MessageSubject = subject
            jabber1.SendMessage(toAddress, message)
            Return 0
        Catch ex As nsoftware.IPWorksIM.IPWorksIMException
            errorCode = ex.Code
            errorMessage = ex.Message
            Return errorCode
        Catch ex As Exception
            errorCode = -1073436669   'e_failed - IPWorksIM Errors
            errorMessage = ex.Message
            Return errorCode
        End Try
    End Function

End Class
'End Jabber

'**********************************************************************
'*   SNPP
Public Interface ISNPP
    Inherits IMessenger
    Function SendMessage(ByVal userID As String, ByVal toAddress As String, ByVal message As String, _
        ByVal serverAddress As String, ByVal serverPort As Integer, ByVal firewallAddress As String, ByVal firewallPort As Integer, _
        ByVal firewallUserID As String, ByVal firewallPassword As String, ByVal firewallData As String, ByVal firewallType As Integer) As Integer
End Interface

Public Class SNPP
    Inherits Messenger
    Implements ISNPP

    ''' <summary>
    ''' Order matters: firewall and caller settings are set before Connect, then the pager id and
    ''' text are set and Send transmits them before Disconnect.
    ''' </summary>
    Public Function SendMessage(ByVal userID As String, ByVal toAddress As String, ByVal message As String, _
        ByVal serverAddress As String, ByVal serverPort As Integer, ByVal firewallAddress As String, _
        ByVal firewallPort As Integer, _
        ByVal firewallUserID As String, ByVal firewallPassword As String, ByVal firewalLData As String, ByVal firewallType As Integer) As Integer Implements ISNPP.SendMessage
        Try
            If CheckLicense() = False Then Return 255
            Dim snpp1 As New nsoftware.IPWorksIM.Snpp(ipworksLicenseKey)
            If serverAddress.Length > 0 Then snpp1.ServerName = serverAddress
            If serverPort > 0 Then snpp1.ServerPort = serverPort
            snpp1.FirewallHost = firewallAddress
            snpp1.FirewallUser = firewallUserID
            snpp1.FirewallPassword = firewallPassword
            snpp1.FirewallType = firewallType
            snpp1.FirewallData = firewalLData
            snpp1.CallerId = userID
            snpp1.Connect()
            snpp1.PagerId = toAddress
            snpp1.Message = message
            snpp1.Send()
            snpp1.Disconnect()
            Return 0
        Catch ex As nsoftware.IPWorksIM.IPWorksIMException
            errorCode = ex.Code
            errorMessage = ex.Message
            Return errorCode
        Catch ex As Exception
            ' Non-component exceptions get the same fixed code used by the other protocols.
            errorCode = -1073436669   'e_failed - IPWorksIM Errors
            errorMessage = ex.Message
            Return errorCode
        End Try
    End Function

End Class
'End SNPP

'**********************************************************************
'*   SMPP
Public Interface ISMPP
    Inherits IMessenger
    Function SendMessage(ByVal userID As String, ByVal password As String, ByVal toAddress As String, ByVal message As String, _
        ByVal serverAddress As String, ByVal serverPort As Integer, ByVal protocol As Integer, ByVal systemType As String) As Integer
End Interface

Public Class SMPP
    Inherits Messenger
    Implements ISMPP

    ''' <summary>
    ''' Connects with the given credentials, sets the recipient, sends one message and disconnects,
    ''' all in this call.
    ''' </summary>
    Public Function SendMessage(ByVal userID As String, ByVal password As String, ByVal toAddress As String, ByVal message As String, _
        ByVal serverAddress As String, ByVal serverPort As Integer, ByVal protocol As Integer, ByVal systemType As String) As Integer Implements ISMPP.SendMessage
        Try
            If CheckLicense() = False Then Return 255
            Dim smpp1 As New nsoftware.IPWorksIM.Smpp(ipworksLicenseKey)
            If serverAddress.Length > 0 Then smpp1.SMPPServer = serverAddress
            If serverPort > 0 Then smpp1.SMPPPort = serverPort
            ' The protocol version is always fixed to SMPP 3.3, whatever the caller passes.
            smpp1.SMPPVersion = nsoftware.IPWorksIM.SmppSMPPVersions.svSMPP33
            ' The protocol argument is passed straight to ServiceType.
            smpp1.ServiceType = protocol
            ' Length is converted to Boolean, so any non-zero length is True and an empty string
            ' leaves the component's SystemType unchanged.
            If systemType.Length Then smpp1.SystemType = systemType
            smpp1.Connect(userID, password)
            smpp1.Recipient = toAddress
            smpp1.SendMessage(message)
            smpp1.Disconnect()
            Return 0
        Catch ex As nsoftware.IPWorksIM.IPWorksIMException
            errorCode = ex.Code
            errorMessage = ex.Message
            Return errorCode
        Catch ex As Exception
            errorCode = -1073436669   'e_failed - IPWorksIM Errors
            errorMessage = ex.Message
            Return errorCode
        End Try
    End Function
End Class
'End SMPP

'**********************************************************************
'*   AIM
Public Interface IAIM
    Inherits IMessenger
    Function SendMessage(ByVal userID As String, ByVal password As String, ByVal toAddress As String, ByVal message As String, ByVal serverAddress As String, ByVal serverPort As Integer) As Integer
End Interface

Public Class AIM
    Inherits Messenger
    Implements IAIM

    ''' <summary>
    ''' Sets the credentials, optionally overrides the server and port, and sends in one call;
    ''' returns 0 when no exception is thrown.
    ''' </summary>
    Public Function SendMessage(ByVal userID As String, ByVal password As String, ByVal toAddress As String, ByVal message As String, ByVal serverAddress As String, ByVal serverPort As Integer) As Integer Implements IAIM.SendMessage
        Try
            If CheckLicense() = False Then Return 255
            Dim aim1 As New nsoftware.IPWorksIM.Aim(ipworksLicenseKey)

            aim1.User = userID
            aim1.Password = password
            If serverAddress.Length > 0 Then aim1.IMServer = serverAddress
            If serverPort > 0 Then aim1.IMPort = serverPort
            aim1.SendMessage(toAddress, message)

            Return 0
        Catch ex As nsoftware.IPWorksIM.IPWorksIMException
            errorCode = ex.Code
            errorMessage = ex.Message
            Return errorCode
        Catch ex As Exception
            ' Same fixed code as in the other classes for exceptions that are not IPWorksIM
            ' errors.
            errorCode = -1073436669   'e_failed - IPWorksIM Errors
            errorMessage = ex.Message
            Return errorCode
        End Try
    End Function

End Class
'End AIM
