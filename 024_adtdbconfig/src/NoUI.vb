''' <summary>
''' Two output devices for the setup steps: NoUI discards every message, while ConsoleOutputDevice
''' writes each one to the console.
''' </summary>
Public Class NoUI
   Implements IOutputDevice

   Protected Converter As DatabaseConverter

   Public Sub LogMessage(ByVal msg As String, ByVal messageType As IOutputDevice.MessageTypeEnum, Optional ByVal ex As System.Exception = Nothing) Implements IOutputDevice.LogMessage

   End Sub
End Class

Public Class ConsoleOutputDevice
   Implements IOutputDevice

   Public Sub LogMessage(ByVal msg As String, ByVal messageType As IOutputDevice.MessageTypeEnum, Optional ByVal ex As System.Exception = Nothing) Implements IOutputDevice.LogMessage
      Dim message As String = msg
      If ex IsNot Nothing Then
         ' The exception's message follows a colon, so "Copy failed" with ex.Message "Timeout"
         ' prints "Copy failed: Timeout".
         message &= ": " & ex.Message
      End If
      Console.WriteLine(message)
   End Sub
End Class
