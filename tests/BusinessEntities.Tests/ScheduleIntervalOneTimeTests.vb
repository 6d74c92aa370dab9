''' <summary>
''' Tests two schedules. The interval schedule runs every Interval units after the last run, in
''' hours when no IntervalType is set. The one-time schedule is due on SpecificDate's day from its
''' time on; its description and recalculation rule are tested too.
''' </summary>
Public Class ScheduleIntervalTests

    <Fact>
    Public Sub IntervalSchedule_MinutesAndHours()
        Dim everyFortyFiveMinutes As New ScheduleInterval With {.Interval = 45, .IntervalType = IntervalTypeEnum.Minutes}
        Dim lastRun As New Date(2026, 12, 15, 10, 0, 0)

        ' 10:00 plus 45 minutes gives 10:45 from 10:20, and the due check turns true exactly at
        ' 10:45.
        Assert.Equal(New Date(2026, 12, 15, 10, 45, 0), everyFortyFiveMinutes.GetNextOccurrence(New Date(2026, 12, 15, 10, 20, 0), lastRun))
        Assert.False(everyFortyFiveMinutes.IsEventHappenning(New Date(2026, 12, 15, 10, 44, 0), lastRun))
        Assert.True(everyFortyFiveMinutes.IsEventHappenning(New Date(2026, 12, 15, 10, 45, 0), lastRun))
        Assert.Equal("Occurs every 45 Minutes", everyFortyFiveMinutes.GetScheduleDescription())

        Dim everyTwoHours As New ScheduleInterval With {.Interval = 2}
        Assert.Equal(New Date(2026, 12, 15, 12, 0, 0), everyTwoHours.GetNextOccurrence(New Date(2026, 12, 15, 11, 0, 0), lastRun))
        Assert.False(everyTwoHours.IsEventHappenning(New Date(2026, 12, 15, 11, 59, 0), lastRun))
        Assert.Equal("Occurs every 2 Hours", everyTwoHours.GetScheduleDescription())
    End Sub

    <Fact>
    Public Sub OverdueGivesCurrentDate_NoHistoryIsDue()
        Dim schedule As New ScheduleInterval With {.Interval = 1}

        ' The last run plus one hour is 11:00, already past at 13:07, so the overdue schedule
        ' gives currentDate itself.
        Assert.Equal(New Date(2026, 12, 15, 13, 7, 0), schedule.GetNextOccurrence(New Date(2026, 12, 15, 13, 7, 0), New Date(2026, 12, 15, 10, 0, 0)))
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 15, 13, 7, 0), Nothing))
    End Sub

    <Fact>
    Public Sub IntervalZero_Throws()
        Dim schedule As New ScheduleInterval()

        ' A new ScheduleInterval has Interval 0, which both methods reject.
        Assert.Equal("No interval especified", Assert.Throws(Of Exception)(Function() schedule.IsEventHappenning(Date.Now, Nothing)).Message)
        Assert.Throws(Of Exception)(Function() schedule.GetNextOccurrence(Date.Now, Date.Now))
    End Sub

End Class

Public Class ScheduleOneTimeTests

    <Fact>
    Public Sub OneTimeSchedule_DueOnItsDayOnly()
        Dim schedule As New ScheduleOneTime With {.SpecificDate = New Date(2026, 12, 20, 10, 0, 0)}

        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 20, 10, 0, 0), Nothing))
        ' Having run at 10:00 on the 20th does not stop the schedule from being due again at 23:00
        ' that day.
        Assert.True(schedule.IsEventHappenning(New Date(2026, 12, 20, 23, 0, 0), New Date(2026, 12, 20, 10, 0, 0)))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 20, 9, 59, 0), Nothing))
        Assert.False(schedule.IsEventHappenning(New Date(2026, 12, 21, 11, 0, 0), Nothing))
        Assert.Equal(Date.MaxValue, schedule.GetNextOccurrence(New Date(2026, 12, 19), New Date(2026, 12, 18)))

        Dim culture = CultureInfo.CurrentCulture
        Try
            ' The invariant culture fixes the day and month names; 2026-12-20 is a Sunday, and
            ' Finally restores the caller's culture.
            CultureInfo.CurrentCulture = CultureInfo.InvariantCulture
            Assert.Equal("Occurs on Sunday, 20 December 2026 10:00", schedule.GetScheduleDescription())
        Finally
            CultureInfo.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub CanCalculateNextRunDate_UntilTheEndOfItsDay()
        Dim task As New AutomatedTaskPerCompanyDto()

        ' A SpecificDate of today at midnight still allows recalculation while yesterday's does
        ' not, so the cutoff is the end of SpecificDate's day.
        Assert.True(New ScheduleOneTime With {.SpecificDate = Date.Today}.CanCalculateNextRunDate(task))
        Assert.True(New ScheduleOneTime With {.SpecificDate = Date.Today.AddDays(3)}.CanCalculateNextRunDate(task))
        Assert.False(New ScheduleOneTime With {.SpecificDate = Date.Today.AddDays(-1)}.CanCalculateNextRunDate(task))
    End Sub

End Class
