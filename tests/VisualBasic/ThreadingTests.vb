' Drives ThreadClass through a Worker subclass whose flags choose how RunThread ends, then checks
' Start, Wait, IsRunning and Terminate from the test thread. Finished stays Nothing until
' ThreadFinished fires, and after that it holds the wasAborted value.
Imports RenroTia.Threading

Public Class ThreadingTests

    ''' <summary>Runs once, or until told to stop (through Sleep), or forever ignoring a stop, or throws.</summary>
    Private Class Worker
        Inherits ThreadClass
        Public Ran As Boolean, Finished As Boolean?, UntilStopped As Boolean, IgnoreStop As Boolean, Fails As Boolean
        Public Sub New()
            AddHandler ThreadFinished, Sub(wasAborted) Finished = wasAborted
        End Sub
        Protected Overrides Sub RunThread()
            Ran = True
            If Fails Then Throw New InvalidOperationException()
            ' Uses Thread.Sleep rather than the class's Sleep, so a stop request is never seen and
            ' only the forced Terminate ends it.
            Do While IgnoreStop : Threading.Thread.Sleep(20) : Loop
            ' The loop ends only when Sleep returns True, which happens before its 10 s wait is up
            ' once Terminate is called.
            Do While UntilStopped AndAlso Not Sleep(10000) : Loop
        End Sub
    End Class

    <Fact>
    Public Sub StartRunsTheWorkAndWaitSeesItFinish()
        Dim w As New Worker
        w.Start()
        Assert.True(w.Wait(5000))
        Assert.True(w.Ran)
        Assert.False(w.IsRunning())
        Assert.Equal(False, w.Finished)

        Dim failing As New Worker With {.Fails = True}
        failing.Start()
        Assert.True(failing.Wait(5000))
        Assert.Equal(True, failing.Finished)
    End Sub

    <Fact>
    Public Sub TerminateStopsASleepingThreadOrAbortsOneThatIgnoresIt()
        Dim w As New Worker With {.UntilStopped = True}
        w.Start()
        Assert.False(w.Wait(100))
        Assert.True(w.Terminate(5000))
        Assert.Equal(True, w.Finished)

        Dim stubborn As New Worker With {.IgnoreStop = True}
        stubborn.Start()
        Assert.False(stubborn.Terminate(100))
        Assert.True(stubborn.Terminate(100, True))
        Assert.True(stubborn.Wait(5000))
        ' Finished is still Nothing, so the ThreadFinished handler did not run for the forced end.
        Assert.Null(stubborn.Finished)
    End Sub
End Class
