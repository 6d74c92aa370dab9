''' <summary>
''' Covers the daily schedule in its two modes: every Frequency days counted from the last run, or
''' on the listed SpecificDays. It tests first runs with no history, the run time of day,
''' StartFromToday, the error when neither mode is set, and CanCalculateNextRunDate.
''' </summary>
Public Class ScheduleDailyTests

    ' The due check reads the clock (Date.Now) for the time of day: a run time and a last run at
    ' 00:00 keep every result below true at any time of day.
    <Fact>
    Public Sub DailySchedule_EveryNDaysAndOnListedWeekdays()
        Dim everyTwoDays As New ScheduleDaily With {.Frequency = 2, .HourOccurrence = 0}
        Dim lastRun As New Date(2026, 12, 14, 0, 0, 0)

        ' Two days after the Monday 00:00 run is Wednesday the 16th, so that day is due and
        ' Tuesday is not; the next run from Tuesday is Wednesday at 00:00.
        Assert.True(everyTwoDays.IsEventHappenning(New Date(2026, 12, 16, 12, 0, 0), lastRun))
        Assert.False(everyTwoDays.IsEventHappenning(New Date(2026, 12, 15, 12, 0, 0), lastRun))
        Assert.Equal(New Date(2026, 12, 16, 0, 0, 0), everyTwoDays.GetNextOccurrence(New Date(2026, 12, 15, 12, 0, 0), lastRun))
        Assert.Equal("Occurs every 2 day(s) at 00:00", everyTwoDays.GetScheduleDescription())

        Dim mondayAndThursday As New ScheduleDaily With {.HourOccurrence = 9, .MinuteOccurrence = 30}
        ' The days are added Thursday first, yet the description lists them as Monday, Thursday.
        mondayAndThursday.SpecificDays.AddRange({DaysOfWeekEnum.Thursday, DaysOfWeekEnum.Monday})

        Assert.Equal(New Date(2026, 12, 17, 9, 30, 0), mondayAndThursday.GetNextOccurrence(New Date(2026, 12, 15, 10, 0, 0), New Date(2026, 12, 14, 9, 30, 0)))
        Assert.Equal("Occurs on these days: Monday, Thursday at 09:30", mondayAndThursday.GetScheduleDescription())
    End Sub

    <Fact>
    Public Sub EveryNDays_DueNowGivesCurrentDate_ElseLastRunPlusNDaysAtRunTime()
        Dim schedule As New ScheduleDaily With {.Frequency = 3, .HourOccurrence = 6, .MinuteOccurrence = 5}
        Dim lastRun As New Date(2026, 12, 12, 6, 5, 0)

        ' The last run on Saturday the 12th at 06:05 makes the 15th due. Before 06:05 that day the
        ' result is 06:05; after it, the result is currentDate itself.
        Assert.Equal(New Date(2026, 12, 15, 6, 5, 0), schedule.GetNextOccurrence(New Date(2026, 12, 15, 6, 0, 0), lastRun))
        Assert.Equal(New Date(2026, 12, 15, 7, 10, 30), schedule.GetNextOccurrence(New Date(2026, 12, 15, 7, 10, 30), lastRun))
        ' On the 17th, two days past the due day, the result is that day's 06:05, not a date
        ' counted on from the last run.
        Assert.Equal(New Date(2026, 12, 17, 6, 5, 0), schedule.GetNextOccurrence(New Date(2026, 12, 17, 6, 0, 0), lastRun))
    End Sub

    <Fact>
    Public Sub FirstRun_DueOnlyOnListedWeekday()
        Dim schedule As New ScheduleDaily With {.HourOccurrence = 0}
        schedule.SpecificDays.Add(DaysOfWeekEnum.Tuesday)

        ' With no last run, only a listed weekday is due: Tuesday the 15th is, Wednesday the 16th
        ' is not, while a Frequency of 1 makes Wednesday due.
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 15), Nothing))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 16), Nothing))
        Assert.True(New ScheduleDaily With {.Frequency = 1, .HourOccurrence = 0}.IsEventHappenning(New Date(2026, 12, 16), Nothing))
    End Sub

    <Fact>
    Public Sub ListedWeekdays_DueOnlyOnALaterListedDayThanTheLastRun()
        Dim schedule As New ScheduleDaily With {.HourOccurrence = 0}
        schedule.SpecificDays.Add(DaysOfWeekEnum.Tuesday)
        Dim lastRun As New Date(2026, 12, 8, 0, 0, 0)

        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 15, 12, 0, 0), lastRun))
        ' Tuesday the 8th is the last run's own day and Wednesday the 16th is not listed, so
        ' neither is due.
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 8, 12, 0, 0), lastRun))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 16, 12, 0, 0), lastRun))
    End Sub

    <Fact>
    Public Sub ListedWeekdays_TodayGivesTodayBeforeAndAfterRunTime_StartFromTodayKeepsTodayOnTheDayOfTheLastRun()
        Dim schedule As New ScheduleDaily With {.HourOccurrence = 9, .MinuteOccurrence = 30}
        schedule.SpecificDays.AddRange({DaysOfWeekEnum.Monday, DaysOfWeekEnum.Thursday})

        ' On Thursday, a listed day after the Monday run, both 10:00 and 08:00 give 09:30 that
        ' day, even though at 10:00 that time has passed.
        Assert.Equal(New Date(2026, 12, 17, 9, 30, 0), schedule.GetNextOccurrence(New Date(2026, 12, 17, 10, 0, 0), New Date(2026, 12, 14, 9, 30, 0)))
        Assert.Equal(New Date(2026, 12, 17, 9, 30, 0), schedule.GetNextOccurrence(New Date(2026, 12, 17, 8, 0, 0), New Date(2026, 12, 14, 9, 30, 0)))

        Dim created As New Date(2026, 12, 17, 8, 0, 0)
        ' When the last run is today, the next run skips to Monday the 21st; StartFromToday keeps
        ' today's 09:30 instead.
        Assert.Equal(New Date(2026, 12, 21, 9, 30, 0), schedule.GetNextOccurrence(created, created))
        schedule.StartFromToday = True
        Assert.Equal(New Date(2026, 12, 17, 9, 30, 0), schedule.GetNextOccurrence(created, created))
    End Sub

    <Fact>
    Public Sub NeitherFrequencyNorWeekdays_Throws()
        Dim schedule As New ScheduleDaily()

        Assert.Equal("Neither days interval nor specific days are specified", Assert.Throws(Of Exception)(Function() schedule.IsEventHappenning(Date.Now, Nothing)).Message)
        Assert.Throws(Of Exception)(Function() schedule.GetNextOccurrence(Date.Now, Date.Now))
    End Sub

    <Fact>
    Public Sub CanCalculateNextRunDate_FalseOnlyForANextRunTodayWhileRunning()
        Dim schedule As New ScheduleDaily With {.Frequency = 1}

        ' Only a next run today while the task is running blocks recalculation; a next run two
        ' days ahead does not, and a missing task gives False.
        Assert.False(schedule.CanCalculateNextRunDate(New AutomatedTaskPerCompanyDto With {.NextRunDate = Date.Now, .IsRunning = True}))
        Assert.True(schedule.CanCalculateNextRunDate(New AutomatedTaskPerCompanyDto With {.NextRunDate = Date.Now, .IsRunning = False}))
        Assert.True(schedule.CanCalculateNextRunDate(New AutomatedTaskPerCompanyDto With {.NextRunDate = Date.Now.AddDays(2), .IsRunning = True}))
        Assert.False(schedule.CanCalculateNextRunDate(Nothing))
    End Sub

End Class
