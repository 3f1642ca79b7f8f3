' Sends one ICMP echo request to a host and keeps the outcome in fields that the read-only
' properties expose afterwards. PingServer is the only method that writes state. A caller invokes
' it, checks the Boolean result, then reads LastError, LastErrorMessage and ResponseTime for
' details. Each reply's IPStatus is turned into a numeric code and a short English message.
' Exceptions are caught and stored in the same fields, so the method returns instead of throwing.
Imports System.Net.NetworkInformation
Imports System.Text



<System.Runtime.InteropServices.Guid("6ACB02F3-EB71-4061-B835-8DDD2920669A")> _
Public Interface IPinger
    Function PingServer(ByVal url As String, ByVal timeout As Integer) As Boolean
    ReadOnly Property LastError() As Integer
    ReadOnly Property LastErrorMessage() As String
    ReadOnly Property Status() As String
    ReadOnly Property ResponseTime() As Integer
End Interface

<System.Runtime.InteropServices.Guid("FA32CD0E-C518-4A22-918C-D84DD4E933C4")> _
Public Class Pinger
    Implements IPinger

#Region "Private Member Vars"
    ''' <summary>
    ''' Holds the integer value of the last reply's IPStatus. It is 0 after a successful ping, or -1
    ''' when PingServer caught an exception.
    ''' </summary>
    Protected iLastError As Integer = 0
    Protected sLastErrorMessage As String = ""
    Protected sStatus As String = ""
    ''' <summary>
    ''' Round-trip time in milliseconds of the last successful ping. Failed pings leave it
    ''' untouched, so it can still show an earlier result, or 0 if no ping has succeeded yet.
    ''' </summary>
    Protected iResponseTime As Integer = 0
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub
#End Region

#Region "Interface IPinger Properties"
    Public ReadOnly Property ResponseTime() As Integer Implements IPinger.ResponseTime
        Get
            Return iResponseTime
        End Get
    End Property

    Public ReadOnly Property LastError() As Integer Implements IPinger.LastError
        Get
            Return iLastError
        End Get
    End Property

    Public ReadOnly Property LastErrorMessage() As String Implements IPinger.LastErrorMessage
        Get
            Return sLastErrorMessage
        End Get
    End Property

    Public ReadOnly Property Status() As String Implements IPinger.Status
        Get
            Return sStatus
        End Get
    End Property
#End Region

#Region "Interface IPinger Methods"
    ''' <summary>
    ''' Returns True only for an IPStatus.Success reply. The url is passed straight to Ping.Send as
    ''' a host name or address, and timeout is the wait in milliseconds.
    ''' </summary>
    Public Function PingServer(ByVal url As String, ByVal timeout As Integer) As Boolean Implements IPinger.PingServer

        Try
            Dim pingOptions As New PingOptions
            ' With fragmentation forbidden, a path that cannot carry the whole echo packet can
            ' come back as PacketTooBig instead of having the packet split.
            pingOptions.DontFragment = True
            ' The echo payload is this fixed ASCII text, encoded one byte per character.
            Dim sData As String = "aaaaaaaaaaaaaaaaaaaaaaaaaaaaaaaa"
            Dim arBuffer() As Byte = System.Text.Encoding.ASCII.GetBytes(sData)

            ' Using disposes the Ping on every exit, including the early Return True inside the
            ' Select.
            Using ping As New Ping
            Dim reply As PingReply = ping.Send(url, timeout, arBuffer, pingOptions)
            iLastError = reply.Status
            Select Case reply.Status
                Case IPStatus.Success
                    sLastErrorMessage = ""
                    ' CInt narrows the Long RoundtripTime to fit the Integer property.
                    iResponseTime = CInt(reply.RoundtripTime)
                    Return True
                Case IPStatus.BadDestination
                    sLastErrorMessage = "Bad destination"
                Case IPStatus.BadHeader
                    sLastErrorMessage = "Bad header"
                Case IPStatus.BadOption
                    sLastErrorMessage = "Bad option"
                Case IPStatus.BadRoute
                    sLastErrorMessage = "Bad route"
                Case IPStatus.DestinationHostUnreachable
                    sLastErrorMessage = "Host unreachable"
                Case IPStatus.DestinationNetworkUnreachable
                    sLastErrorMessage = "Network unreachable"
                Case IPStatus.DestinationPortUnreachable
                    sLastErrorMessage = "Port unreachable"
                Case IPStatus.DestinationProtocolUnreachable
                    sLastErrorMessage = "Destination prohibited"
                Case IPStatus.DestinationProtocolUnreachable
                    sLastErrorMessage = "Protocol unreachable"
                Case IPStatus.DestinationScopeMismatch
                    sLastErrorMessage = "Scope mismatch"
                Case IPStatus.DestinationUnreachable
                    sLastErrorMessage = "Destination unreachable"
                Case IPStatus.HardwareError
                    sLastErrorMessage = "Hardware error"
                Case IPStatus.NoResources
                    sLastErrorMessage = "No resources"
                Case IPStatus.IcmpError
                    sLastErrorMessage = "ICMP error"
                Case IPStatus.PacketTooBig
                    sLastErrorMessage = "Packet too big"
                Case IPStatus.ParameterProblem
                    sLastErrorMessage = "Parameter problem"
                Case IPStatus.TimedOut
                    sLastErrorMessage = "Request timed out"
                Case IPStatus.TimeExceeded
                    sLastErrorMessage = "Time limit exceeded"
                Case IPStatus.TtlExpired
                    sLastErrorMessage = "TTL expired"
                ' Any status not listed above lands here, and LastError still carries its number.
                Case Else
                    sLastErrorMessage = "Unknown error"
            End Select
            ' Every non-success status reaches this point with LastError and LastErrorMessage
            ' already set.
            Return False
            End Using
        Catch ex As Exception
            ' -1 marks an exception, for example an unresolvable host or a bad argument, rather
            ' than a reply status. The exception text becomes the message.
            iLastError = -1
            sLastErrorMessage = ex.Message
            Return False
        End Try

    End Function
#End Region

End Class
