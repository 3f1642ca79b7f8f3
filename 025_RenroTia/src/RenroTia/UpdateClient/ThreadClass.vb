' Runs a subclass's RunThread body on one dedicated thread and lets other threads stop it
' cooperatively. Terminate raises a flag and signals an event, which the body observes through
' ShouldTerminate and Sleep. Terminate then joins with a timeout and can optionally abort the
' thread.
Namespace RenroTia.UpdateClient

Public MustInherit Class ThreadClass

  Public Delegate Sub ThreadFinishedEventHandler(ByVal wasAborted As Boolean)

  Private theThread As Threading.Thread
  Private _shouldTerminate As Boolean = False
  Private resetEvent As New Threading.ManualResetEvent(False)

  Protected Sub New()
    theThread = New Threading.Thread(AddressOf ThreadProc)
  End Sub

  Public Overridable Sub Start()
    If theThread.IsAlive = True Then Return
    theThread.Start()
  End Sub

  Public Overridable Function Terminate(ByVal timeout As Integer, Optional ByVal forceAbort As Boolean = False) As Boolean
    If theThread IsNot Nothing Then
      If theThread.IsAlive = False Then Return True
      _shouldTerminate = True
      resetEvent.Set()
      ' Join waits up to timeout milliseconds; only when the thread has not ended in that time
      ' does forceAbort choose between aborting and returning False.
      If theThread.Join(timeout) = False Then
        If forceAbort = True Then
          theThread.Abort()
          Return True
        Else
          Return False
        End If
      Else
        Return True
      End If
    End If
  End Function

  Public Overridable Function IsRunning() As Boolean
    Return theThread.IsAlive
  End Function

  Private Sub ThreadProc()

    Try
      RunThread()
      ' Reached only when RunThread returns normally; the argument tells handlers whether a stop
      ' had been requested.
      RaiseEvent ThreadFinished(_shouldTerminate)
    Catch ex As Exception
    End Try

  End Sub

  Protected MustOverride Sub RunThread()

  Protected Overridable Function ShouldTerminate() As Boolean
    Return _shouldTerminate
  End Function

  Protected Overridable Function Sleep(ByVal timeout As Integer) As Boolean
    ' True means Terminate signalled the stop, and because the event stays set every later call
    ' also returns at once; False means the full timeout passed.
    Return resetEvent.WaitOne(timeout, False)
  End Function

  Public Event ThreadFinished As ThreadFinishedEventHandler

  Public Overridable Function Wait(ByVal timeout As Integer) As Boolean

    If IsRunning() = False Then Return True
    Return theThread.Join(timeout)

  End Function

End Class

End Namespace
