Module Program

    ' Builds a daily schedule, prints its description and its next run.
    Sub Main()
        Dim schedule As New ScheduleDaily With {.HourOccurrence = 9, .MinuteOccurrence = 30}
        schedule.SpecificDays.AddRange({DaysOfWeekEnum.Monday, DaysOfWeekEnum.Thursday})

        Dim lastRun As New Date(2026, 12, 14, 9, 30, 0)
        Console.WriteLine(schedule.GetScheduleDescription())
        Console.WriteLine($"Last run: {lastRun:yyyy-MM-dd HH:mm}")
        Console.WriteLine($"Next run: {schedule.GetNextOccurrence(Date.Now, lastRun):yyyy-MM-dd HH:mm}")
    End Sub

End Module
