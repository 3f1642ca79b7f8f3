Imports System.Threading
Imports System.Diagnostics

Public MustInherit Class ThreadClass
	Private theThread As Thread
	Private _shouldTerminate As Boolean = False
	Private resetEvent As New ManualResetEvent(False)

	Protected Sub New()
		' One thread per instance; a finished thread cannot be started again.
		theThread = New Thread(New ThreadStart(AddressOf ThreadProc))
	End Sub

	Protected MustOverride Sub RunThread()
	Public Overridable Sub Start()
		If theThread.IsAlive Then
			Return
		End If

		theThread.Start()
	End Sub
	Public Overridable Function Terminate(timeout As Integer, Optional forceAbort As Boolean = False) As Boolean
		If theThread IsNot Nothing Then
			If Not theThread.IsAlive Then
				Return True
			End If

			_shouldTerminate = True
			' The event is manual-reset and never cleared, so every later Sleep returns at
			' once.
			resetEvent.Set()

			If theThread.Join(timeout) Then
				Return True
			ElseIf forceAbort Then
				theThread.Abort()
				Return True
			End If

			Return False
		End If
	End Function
	Public Overridable Function IsRunning() As Boolean
		Return theThread.IsAlive
	End Function

	Private Sub ThreadProc()
		Try
			RunThread()
			' Runs on the worker thread; if RunThread throws (other than an abort), the Catch raises it with True.
			RaiseEvent ThreadFinished(_shouldTerminate)
		Catch e As ThreadAbortException
			' A forced abort (Terminate with forceAbort) raises no ThreadFinished.
		Catch e As Exception
			'Don't propagate the error to the parent Threads
			Trace.WriteLine(e.ToString())
			Try
				RaiseEvent ThreadFinished(True)
			Catch
			End Try
		End Try
	End Sub
	Protected Overridable Function ShouldTerminate() As Boolean
		Return _shouldTerminate
	End Function
	Protected Overridable Function Sleep(timeout As Integer) As Boolean
		' Returns True as soon as a stop is requested, False once the timeout elapses.
		Return resetEvent.WaitOne(timeout, False)
	End Function

	Public Event ThreadFinished(wasAborted As Boolean)

	Public Overridable Function Wait(timeout As Integer) As Boolean
		If Not IsRunning() Then
			Return True
		End If

		Return theThread.Join(timeout)
	End Function
End Class
