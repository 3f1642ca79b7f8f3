' Checks for updates in the background: after an initial delay it asks UpdateManager for updates
' to each known product and caches any set returned, then waits before the next pass. The waits go
' through the base Sleep, so a Terminate call cuts them short and the loop exits at its next
' ShouldTerminate check.
Imports RenroTia.UpdateClient
Namespace RenroTia.UpdateClient

Public Class UpdateEngine
    Inherits ThreadClass

    Private Const Second As Integer = 1000
    Private Const Minute As Integer = 60 * Second
    Private Const Hour As Integer = 60 * Minute


    Private Const SleepMinutes As Integer = 120
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodInfo.GetCurrentMethod().DeclaringType)
    Private updateManager As New UpdateManager()

    Protected Overrides Sub RunThread()

        log.Info("Processing thread starting")

        log.Debug("Waiting 5 minutes before first check")
        ' 5 * Minute is 300,000 ms; the return value is ignored because the While condition
        ' rechecks the stop flag anyway.
        Sleep(5 * Minute)

        log.Info("Starting loop")

        While (ShouldTerminate() = False)
            Try

                GetUpdates()

                log.Debug("Sleeping " & SleepMinutes & " minutes")
                ' 120 * 60,000 = 7,200,000 ms, two hours between passes.
                Sleep(SleepMinutes * Minute)
            Catch ex As Threading.ThreadAbortException
                ' The runtime raises the abort again at the end of this Catch block, so the loop
                ' does not go round another time after it.
                log.Info("Shutting down")
            Catch ex As Exception
                log.Error("Unhandled exception caught; continuing", ex)
            End Try
        End While

        log.Info("Shut down")


    End Sub

    Private Sub GetUpdates()

        Dim options As New CheckOptions()
        options.ForceCheck = False
        options.UseCached = False
        options.ClientType = CheckOptions.ClientTypeEnum.System
        Try
            log.Debug("GetUpdates")
            For Each itm In updateManager.Products
                ' Checked before each product so a stop request ends the pass before the next
                ' update check starts.
                If (ShouldTerminate()) Then
                    Return
                End If
                Dim product As Product = itm.Value
                log.Debug("Processing product " & product.ProductCode)
                Dim updates As UpdateSet = updateManager.GetUpdates(product, options)
                If (updates Is Nothing) Then
                    log.Debug("No updates returned for product")
                    Continue For
                End If
                log.Debug("Got updates; saving")
                Try
                    product.CacheUpdate(updates)
                Catch ex As Exception
                    log.Error("Failed to cache updates", ex)
                End Try
           Next
        Catch ex As Exception
            log.Error("GetUpdates failed", ex)
        End Try


    End Sub

End Class

End Namespace
