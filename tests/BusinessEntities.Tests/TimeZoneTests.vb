' Every zone offset here is chosen so that a zone wins over the server-local candidate, whose
' offset is the machine's own: no result depends on the machine's time zone.
Public Class TimeZoneTests

    ''' <summary>
    ''' Each zone gets its offset as its Id too, and CurrentOffset is 0, so the moved times below
    ''' are the run time plus the zone's offset in hours.
    ''' </summary>
    Private Shared Function Zones(ParamArray offsets As Long()) As ScheduleTimeZoneContext
        Return New ScheduleTimeZoneContext With {.CurrentOffset = 0, .TimeZones = offsets.Select(Function(o) New TimeZoneItem With {.Id = o, .Offset = o}).ToList()}
    End Function

    <Fact>
    Public Sub NextRunAcrossTimeZones_DailyAndOneTime()
        Dim daily As New ScheduleDaily With {.HourOccurrence = 6, .TimeZone = Zones(3, -2)}
        daily.SpecificDays.Add(DaysOfWeekEnum.Tuesday)

        Dim nextRun = daily.GetNextOccurrenceTimeZone(New Date(2026, 12, 15, 5, 0, 0), New Date(2026, 12, 8, 6, 0, 0))
        ' From Tuesday 05:00, offset 3 moves the 06:00 run to 09:00, still ahead, while -2 gives
        ' 04:00, already past, so only 3 is applied.
        Assert.Equal(New Date(2026, 12, 15, 9, 0, 0), nextRun.Date)
        Assert.True(nextRun.TimeZoneApplied)
        Assert.Equal({3L}, nextRun.TimeZones)

        Dim oneTime As New ScheduleOneTime With {.SpecificDate = New Date(2026, 12, 20, 10, 0, 0), .TimeZone = Zones(1, -5)}
        nextRun = oneTime.GetNextOccurrenceTimeZone(New Date(2026, 12, 20, 6, 0, 0), New Date(2026, 12, 1))
        ' The one-time run at 10:00 becomes 11:00 under offset 1, while -5 would give 05:00,
        ' before the 06:00 currentDate.
        Assert.Equal(New Date(2026, 12, 20, 11, 0, 0), nextRun.Date)
        Assert.Equal({1L}, nextRun.TimeZones)
    End Sub

    <Fact>
    Public Sub NoZones_GivesThePlainNextRun()
        Dim daily As New ScheduleDaily With {.HourOccurrence = 6}
        daily.SpecificDays.Add(DaysOfWeekEnum.Tuesday)
        Dim nextRun = daily.GetNextOccurrenceTimeZone(New Date(2026, 12, 15, 5, 0, 0), New Date(2026, 12, 8, 6, 0, 0))
        Assert.Equal(New Date(2026, 12, 15, 6, 0, 0), nextRun.Date)
        Assert.False(nextRun.TimeZoneApplied)

        ' An empty zone list behaves like having no TimeZone: the plain 06:00 comes back.
        daily.TimeZone = Zones()
        Assert.Equal(New Date(2026, 12, 15, 6, 0, 0), daily.GetNextOccurrenceTimeZone(New Date(2026, 12, 15, 5, 0, 0), New Date(2026, 12, 8, 6, 0, 0)).Date)

        Dim oneTime As New ScheduleOneTime With {.SpecificDate = New Date(2026, 12, 20, 10, 0, 0)}
        Assert.Equal(New Date(2026, 12, 20, 10, 0, 0), oneTime.GetNextOccurrenceTimeZone(New Date(2026, 12, 20, 6, 0, 0), New Date(2026, 12, 1)).Date)
    End Sub

    <Fact>
    Public Sub Daily_NoZoneLeftToday_MovesToTheNextListedDay()
        Dim daily As New ScheduleDaily With {.HourOccurrence = 6, .TimeZone = Zones(3, -2)}
        daily.SpecificDays.Add(DaysOfWeekEnum.Tuesday)

        Dim nextRun = daily.GetNextOccurrenceTimeZone(New Date(2026, 12, 15, 10, 0, 0), New Date(2026, 12, 8, 6, 0, 0))
        ' At 10:00, both 09:00 and 04:00 are past, so the run moves to the next Tuesday, the 22nd,
        ' at 04:00 under offset -2.
        Assert.Equal(New Date(2026, 12, 22, 4, 0, 0), nextRun.Date)
        Assert.Equal({-2L}, nextRun.TimeZones)
    End Sub

    <Fact>
    Public Sub OneTime_EveryZonePast_GivesNoFurtherRun()
        Dim oneTime As New ScheduleOneTime With {.SpecificDate = New Date(2026, 12, 20, 10, 0, 0), .TimeZone = Zones(1, -5)}

        Dim nextRun = oneTime.GetNextOccurrenceTimeZone(New Date(2026, 12, 20, 12, 0, 0), New Date(2026, 12, 1))
        ' At 12:00, both 11:00 and 05:00 have passed, and a one-time schedule has no later day, so
        ' Date.MaxValue comes back with no zone applied.
        Assert.Equal(Date.MaxValue, nextRun.Date)
        Assert.False(nextRun.TimeZoneApplied)
    End Sub

    <Fact>
    Public Sub DailyEveryNDays_AppliesTheZonesToItsNextRun()
        Dim daily As New ScheduleDaily With {.Frequency = 2, .HourOccurrence = 6, .TimeZone = Zones(3, -2)}

        Dim nextRun = daily.GetNextOccurrenceTimeZone(New Date(2026, 12, 15, 5, 0, 0), New Date(2026, 12, 14, 6, 0, 0))
        ' The every-2-days run falls on the 16th, and offset 3 moves it to 09:00.
        Assert.Equal(New Date(2026, 12, 16, 9, 0, 0), nextRun.Date)
        Assert.Equal({3L}, nextRun.TimeZones)
    End Sub

    <Fact>
    Public Sub OtherSchedules_FirstZoneStillAheadWins()
        Dim weekly As New ScheduleWeekly With {.HourOccurrence = 9, .TimeZone = Zones(-3, 2, 5)}

        Dim nextRun = weekly.GetNextOccurrenceTimeZone(New Date(2026, 12, 18, 8, 0, 0), New Date(2026, 12, 11, 9, 0, 0))
        ' At Friday 08:00, -3 gives 06:00, already past; 2 is the first listed zone still ahead,
        ' at 11:00, and wins over 5's 14:00.
        Assert.Equal(New Date(2026, 12, 18, 11, 0, 0), nextRun.Date)
        Assert.Equal({2L}, nextRun.TimeZones)
    End Sub

End Class
