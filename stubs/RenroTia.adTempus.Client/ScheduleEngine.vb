' Stand-in for the scheduler service's engine: it starts the jobs whose schedule triggers fall due. There is no
' service, so the engine runs in the console: its connection to a server primes the cache (Scheduler.PrimeCache,
' which only the console calls), and that starts the engine of the store in the process, on a background thread
' that looks once a second. A job falls due at a time of day of one of its trigger's schedules, on a date that the
' schedule's date schedule selects and the trigger's holiday set does not (Trigger.SatisfiesCriteria). A held job,
' or a disabled trigger, does not run. The store's root keeps the time up to which due jobs were started
' (ScheduledThrough), so two consoles over one store start a due job once; what fell due while no console was
' open is not made up.
Imports System.Threading

Friend NotInheritable Class ScheduleEngine
    Private Shared ReadOnly running As New HashSet(Of String)
    Private ReadOnly scheduler As Scheduler
    Private lastLook As Date = Date.Now

    Private Sub New(scheduler As Scheduler)
        Me.scheduler = scheduler
    End Sub

    ''' <summary>Starts the engine of the scheduler's store, unless it runs in this process already.</summary>
    Friend Shared Sub Start(scheduler As Scheduler)
        SyncLock running
            If Not running.Add(scheduler.Store.Path) Then Return
        End SyncLock
        Dim engine As New ScheduleEngine(scheduler)
        Dim thread As New Thread(AddressOf engine.Run) With {.IsBackground = True, .Name = "Schedule engine"}
        thread.Start()
    End Sub

    Private Sub Run()
        Do
            Thread.Sleep(1000)
            Try
                Look(Date.Now)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is Xml.XmlException
                ' The store was being replaced; the next look takes the span again.
            End Try
        Loop
    End Sub

    ''' <summary>Starts the jobs that fell due after the last look, up to now (whole seconds).</summary>
    Private Sub Look(now As Date)
        Dim until As Date = now.AddTicks(-(now.Ticks Mod TimeSpan.TicksPerSecond))
        Dim from As Date = lastLook.AddTicks(-(lastLook.Ticks Mod TimeSpan.TicksPerSecond))
        If until <= from Then Return
        Dim due As List(Of Job) = DueJobs(from, until)
        lastLook = now
        If due.Count = 0 Then Return
        ' Another console over the store may have started them already.
        Dim taken As Boolean = False
        scheduler.Store.Update(
            Sub(root)
                Dim through As String = root.Attribute("ScheduledThrough")?.Value
                If through IsNot Nothing AndAlso Date.Parse(through, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.RoundtripKind) >= until Then Return
                root.SetAttributeValue("ScheduledThrough", ADTObject.FormatValue(until))
                taken = True
            End Sub)
        If Not taken Then Return
        For Each job As Job In due
            Try
                JobRunner.Start(scheduler, job.OID, New JobExecutionOptions)
            Catch ex As COMException
                ' A job whose queue is held waits for the next time it falls due.
            End Try
        Next
    End Sub

    ''' <summary>The jobs, not held, that one of their enabled schedule triggers makes due in (from, until].</summary>
    Friend Function DueJobs(from As Date, until As Date) As List(Of Job)
        Dim due As New List(Of Job)
        For Each job As Job In scheduler.Query(Of ADTObjects)("Job", Function(record) True)
            If job.Held Then Continue For
            For Each trigger As ScheduleTrigger In job.Triggers.Items.OfType(Of ScheduleTrigger)()
                Dim moment As Date = from.AddSeconds(1)
                Do While trigger.Enabled AndAlso moment <= until AndAlso Not due.Contains(job)
                    If trigger.FallsDue(moment) Then due.Add(job)
                    moment = moment.AddSeconds(1)
                Loop
            Next
        Next
        Return due
    End Function

    ''' <summary>The first time after the moment, within a year, at which the job falls due; DBNull for none.</summary>
    Friend Shared Function NextStart(job As Job, after As Date) As Object
        If job.Held Then Return DBNull.Value
        Dim times As New SortedSet(Of TimeSpan)
        For Each trigger As ScheduleTrigger In job.Triggers.Items.OfType(Of ScheduleTrigger)().Where(Function(t) t.Enabled)
            For Each item As Schedule In trigger.Schedules
                If item.TimeCriterion IsNot Nothing Then times.UnionWith(item.TimeCriterion.Times.Select(AddressOf TimeSpan.Parse))
            Next
        Next
        For day As Integer = 0 To 366
            For Each time As TimeSpan In times
                Dim moment As Date = after.Date.AddDays(day).Add(time)
                If moment > after AndAlso job.Triggers.Items.OfType(Of ScheduleTrigger)().Any(Function(t) t.Enabled AndAlso t.FallsDue(moment)) Then Return moment
            Next
        Next
        Return DBNull.Value
    End Function
End Class
