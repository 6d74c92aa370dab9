''' <summary>
''' Tests the weekly and monthly schedules, each with its next run, due check, first run and
''' description. The weekly schedule runs every Frequency weeks from the last run, optionally on one
''' weekday. The monthly schedule runs on a given Day of every month, or of the listed months only.
''' </summary>
Public Class ScheduleWeeklyTests

    <Fact>
    Public Sub WeeklySchedule_NextRunDueCheckAndDescription()
        Dim schedule As New ScheduleWeekly With {.Frequency = 2, .HourOccurrence = 9, .MinuteOccurrence = 5}
        Dim lastRun As New Date(2026, 12, 11, 9, 5, 0)

        ' Two weeks after Friday the 11th at 09:05 is Friday the 25th at 09:05; Thursday the 24th
        ' is not yet due.
        Assert.Equal(New Date(2026, 12, 25, 9, 5, 0), schedule.GetNextOccurrence(New Date(2026, 12, 15, 8, 0, 0), lastRun))
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 25, 9, 5, 0), lastRun))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 24, 10, 0, 0), lastRun))
        Assert.Equal("Occurs every 2 week(s) at 09:05", schedule.GetScheduleDescription())

        schedule.SpecificDay = DaysOfWeekEnum.Friday
        ' With SpecificDay set to Friday, the day the two-week step already lands on, the result
        ' stays the 25th whether currentDate is before or after 09:05.
        Assert.Equal(New Date(2026, 12, 25, 9, 5, 0), schedule.GetNextOccurrence(New Date(2026, 12, 15, 8, 0, 0), lastRun))
        Assert.Equal(New Date(2026, 12, 25, 9, 5, 0), schedule.GetNextOccurrence(New Date(2026, 12, 15, 10, 0, 0), lastRun))
        Assert.Equal("Occurs every 2 week(s) Friday at 09:05", schedule.GetScheduleDescription())
    End Sub

    <Fact>
    Public Sub NoWeekday_PastThresholdGivesTodayAtRunTime()
        Dim schedule As New ScheduleWeekly With {.HourOccurrence = 9, .MinuteOccurrence = 5}

        ' The last run on the 11th plus the default single week puts the threshold on the 18th. On
        ' Monday the 21st, already past it, both 11:00 and 08:00 give 09:05 that day.
        Assert.Equal(New Date(2026, 12, 21, 9, 5, 0), schedule.GetNextOccurrence(New Date(2026, 12, 21, 11, 0, 0), New Date(2026, 12, 11, 9, 5, 0)))
        Assert.Equal(New Date(2026, 12, 21, 9, 5, 0), schedule.GetNextOccurrence(New Date(2026, 12, 21, 8, 0, 0), New Date(2026, 12, 11, 9, 5, 0)))
    End Sub

    <Fact>
    Public Sub Weekday_WaitsForThatWeekdayOnOrAfterTheThreshold()
        Dim schedule As New ScheduleWeekly With {.SpecificDay = DaysOfWeekEnum.Monday, .HourOccurrence = 9}
        Dim lastRun As New Date(2026, 12, 11, 9, 0, 0)

        ' The threshold is Friday the 18th, and the first Monday on or after it is the 21st, so
        ' Friday itself is not due.
        Assert.Equal(New Date(2026, 12, 21, 9, 0, 0), schedule.GetNextOccurrence(New Date(2026, 12, 15, 10, 0, 0), lastRun))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 18, 10, 0, 0), lastRun))
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 21, 10, 0, 0), lastRun))
    End Sub

    <Fact>
    Public Sub FirstRun_DueAfterRunTime_OnTheWeekdayWhenOneIsSet()
        Dim schedule As New ScheduleWeekly With {.HourOccurrence = 9}

        ' With no last run, the schedule is due from 09:00 on the day tested, but once SpecificDay
        ' is Monday, only Monday the 14th qualifies.
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 15, 9, 0, 0), Nothing))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 15, 8, 59, 0), Nothing))
        schedule.SpecificDay = DaysOfWeekEnum.Monday
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 15, 10, 0, 0), Nothing))
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 14, 10, 0, 0), Nothing))
    End Sub

    <Fact>
    Public Sub FrequencyZero_Refused()
        Dim schedule As New ScheduleWeekly()

        ' The setter refuses 0 and keeps the default of 1.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() schedule.Frequency = 0)
        Assert.Equal(1, schedule.Frequency)
    End Sub

End Class

Public Class ScheduleMonthlyTests

    <Fact>
    Public Sub MonthlySchedule_NextRunDueCheckAndDescription()
        Dim schedule As New ScheduleMonthly With {.Day = 15}
        Dim lastRun As New Date(2025, 12, 15, 6, 0, 0)

        Assert.Equal(New Date(2026, 1, 15, 6, 0, 0), schedule.GetNextOccurrence(New Date(2026, 1, 10, 5, 0, 0), lastRun))
        Assert.Equal(New Date(2026, 1, 15, 6, 0, 0), schedule.GetNextOccurrence(New Date(2026, 1, 10, 7, 0, 0), lastRun))
        Assert.True(schedule.IsEventHappenning(New Date(2026, 1, 15, 6, 0, 0), lastRun))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 1, 15, 5, 59, 0), lastRun))
        ' With the last run a month back, the day after the 15th is no longer due, unlike the
        ' first-run catch-up tested below.
        Assert.False(schedule.IsEventHappenning(New Date(2026, 1, 16, 7, 0, 0), lastRun))
        Assert.Equal("Occurs on the 15th at 06:00", schedule.GetScheduleDescription())

        Dim ranToday As New Date(2026, 1, 15, 6, 0, 0)
        ' A run at 06:00 on the 15th makes the rest of that day not due and pushes the next run to
        ' February 15th.
        Assert.False(schedule.IsEventHappenning(New Date(2026, 1, 15, 9, 0, 0), ranToday))
        Assert.Equal(New Date(2026, 2, 15, 6, 0, 0), schedule.GetNextOccurrence(New Date(2026, 1, 15, 9, 0, 0), ranToday))
        Assert.Equal(New Date(2026, 2, 15, 6, 0, 0), schedule.GetNextOccurrence(New Date(2026, 1, 16, 9, 0, 0), ranToday))

        schedule.SpecificMonths.AddRange({MonthsEnum.March, MonthsEnum.January})
        ' The months were added March first, yet the description lists them as January, March.
        Assert.Equal("Occurs on the 15th of these month(s): January, March at 06:00", schedule.GetScheduleDescription())
    End Sub

    <Fact>
    Public Sub FebruaryClampsTheDayToItsLastDay()
        Dim schedule As New ScheduleMonthly With {.Day = 31}

        ' Day 31 falls back to February's last day: the 28th in 2026 and the 29th in the leap year
        ' 2028.
        Assert.Equal(New Date(2026, 2, 28, 6, 0, 0), schedule.GetNextOccurrence(New Date(2026, 2, 10, 7, 0, 0), New Date(2026, 1, 31, 6, 0, 0)))
        Assert.Equal(New Date(2028, 2, 29, 6, 0, 0), schedule.GetNextOccurrence(New Date(2028, 2, 10, 7, 0, 0), New Date(2028, 1, 31, 6, 0, 0)))
        Assert.True(schedule.IsEventHappenning(New Date(2026, 2, 28, 7, 0, 0), New Date(2026, 1, 31, 6, 0, 0)))
    End Sub

    <Fact>
    Public Sub OnlyListedMonthsCount()
        Dim schedule As New ScheduleMonthly With {.Day = 15}
        schedule.SpecificMonths.Add(MonthsEnum.March)

        ' With only March listed, January's 15th is skipped and the next run is March 15th.
        Assert.Equal(New Date(2026, 3, 15, 6, 0, 0), schedule.GetNextOccurrence(New Date(2026, 1, 20, 7, 0, 0), New Date(2025, 12, 15, 6, 0, 0)))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 1, 20, 7, 0, 0), Nothing))
    End Sub

    <Fact>
    Public Sub FirstRun_CatchesUpFromTheDayToMonthEnd()
        Dim schedule As New ScheduleMonthly With {.Day = 15}

        ' With no history, a date past Day, such as the 20th at 01:00 before the run time, is due,
        ' while the 14th is not.
        Assert.True(schedule.IsEventHappenning(New Date(2026, 1, 20, 1, 0, 0), Nothing))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 1, 14, 7, 0, 0), Nothing))
    End Sub

    <Fact>
    Public Sub DayZero_Throws()
        Dim schedule As New ScheduleMonthly()

        ' A new ScheduleMonthly has Day 0, which the due check rejects.
        Assert.Equal("Day not especified", Assert.Throws(Of Exception)(Function() schedule.IsEventHappenning(Date.Now, Nothing)).Message)
    End Sub

End Class
