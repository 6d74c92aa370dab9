''' <summary>
''' Exercises the daily-interval schedule, which repeats every Interval minutes between StartAt and
''' EndAt on the listed weekdays. It covers the due check, the next run inside, before and after the
''' window, the next run across zones, the errors, and when a next run may be recalculated.
''' </summary>
Public Class ScheduleDailyIntervalTests

    ' Mondays from 08:00 to 17:00, every 30 minutes.
    Private Shared Function MondayWindow() As ScheduleDailyInterval
        ' 2026-12-14 and 2026-12-21 are Mondays, so the dates below are read against this Monday
        ' window.
        Dim schedule As New ScheduleDailyInterval With {.StartAt = New TimeSpan(8, 0, 0), .EndAt = New TimeSpan(17, 0, 0), .Interval = 30}
        schedule.SpecificDays.Add(DaysOfWeekEnum.Monday)
        Return schedule
    End Function

    <Fact>
    Public Sub DailyIntervalSchedule_DueCheckNextRunAndDescription()
        Dim schedule = MondayWindow()
        Dim lastRun As New Date(2026, 12, 14, 16, 30, 0)

        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 14, 16, 40, 0), Nothing))
        ' 16:59 is 29 minutes after the 16:30 run, short of the 30-minute interval; 17:00 makes 30
        ' minutes and still counts, though it equals EndAt.
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 14, 16, 59, 0), lastRun))
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 14, 17, 0, 0), lastRun))
        ' From Saturday the 19th, the next listed day is Monday the 21st, at StartAt.
        Assert.Equal(New Date(2026, 12, 21, 8, 0, 0), schedule.GetNextOccurrence(New Date(2026, 12, 19, 10, 0, 0), lastRun))
        Assert.Equal("Occurs on these days: Monday every 30 minute(s).", schedule.GetScheduleDescription())
    End Sub

    <Fact>
    Public Sub NextRun_InsideTheWindowBeforeStartAtAndAfterEndAt()
        Dim schedule = MondayWindow()
        Dim lastRun As New Date(2026, 12, 14, 16, 30, 0)

        Assert.Equal(New Date(2026, 12, 21, 10, 30, 0), schedule.GetNextOccurrence(New Date(2026, 12, 21, 10, 0, 0), lastRun))
        Assert.Equal(New Date(2026, 12, 21, 8, 0, 0), schedule.GetNextOccurrence(New Date(2026, 12, 21, 7, 0, 0), lastRun))
        Assert.Equal(New Date(2026, 12, 28, 8, 0, 0), schedule.GetNextOccurrence(New Date(2026, 12, 21, 17, 30, 0), lastRun))
        ' 16:50 plus 30 minutes is 17:20, past EndAt, so the run moves to StartAt on the next
        ' Monday rather than to 17:00.
        Assert.Equal(New Date(2026, 12, 28, 8, 0, 0), schedule.GetNextOccurrence(New Date(2026, 12, 21, 16, 50, 0), lastRun))
    End Sub

    <Fact>
    Public Sub IntervalZeroOrNoListedDays_Throw()
        Dim noInterval = MondayWindow()
        noInterval.Interval = 0
        ' An Interval of 0 is rejected with a plain Exception, and a schedule with no listed days
        ' is rejected by GetNextOccurrence.
        Assert.Equal("No interval especified", Assert.Throws(Of Exception)(Function() noInterval.IsEventHappenning(Date.Now, Nothing)).Message)

        Dim noDays As New ScheduleDailyInterval With {.Interval = 30}
        Assert.Equal("No specific days were specified", Assert.Throws(Of Exception)(Function() noDays.GetNextOccurrence(Date.Now, Date.Now)).Message)
    End Sub

    ' The next run falls on currentDate's day, so no server-local candidate (with the machine's own
    ' offset) takes part.
    <Fact>
    Public Sub NextRunAcrossTimeZones_KeepsTheZoneInsideTheWindow()
        Dim schedule = MondayWindow()
        Dim currentDate As New Date(2026, 12, 21, 10, 0, 0), lastRun As New Date(2026, 12, 21, 9, 30, 0)

        Dim plain = schedule.GetNextOccurrenceTimeZone(currentDate, lastRun)
        Assert.Equal(New Date(2026, 12, 21, 10, 30, 0), plain.Date)
        Assert.False(plain.TimeZoneApplied)

        schedule.TimeZone = New ScheduleTimeZoneContext With {.CurrentOffset = 0, .TimeZones = New List(Of TimeZoneItem) From {New TimeZoneItem With {.Offset = 3}, New TimeZoneItem With {.Offset = -1}}}
        Dim nextRun = schedule.GetNextOccurrenceTimeZone(currentDate, lastRun)
        ' Of the two zones, only -1 is reported, with its run at 11:30 inside the Monday window.
        Assert.Equal(New Date(2026, 12, 21, 11, 30, 0), nextRun.Date)
        Assert.Equal({-1L}, nextRun.TimeZones)
    End Sub

    <Fact>
    Public Sub CanCalculateNextRunDate_AFutureNextRunBlocksOnlyWhileRunning()
        Dim schedule = MondayWindow()

        ' With the next run an hour ahead, only IsRunning decides the result.
        Assert.False(schedule.CanCalculateNextRunDate(New AutomatedTaskPerCompanyDto With {.NextRunDate = Date.Now.AddHours(1), .IsRunning = True}))
        Assert.True(schedule.CanCalculateNextRunDate(New AutomatedTaskPerCompanyDto With {.NextRunDate = Date.Now.AddHours(1), .IsRunning = False}))
    End Sub

End Class
