Imports System.Linq
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.Common

Namespace AutomatedTasks

    ''' <summary>
    ''' Two modes: every Frequency days, or on the weekdays in SpecificDays. When both are set,
    ''' Frequency wins in IsEventHappenning, GetNextOccurrence and GetNextOccurrenceTimeZone.
    ''' </summary>
    <DataContract(Name:="ScheduleDaily")>
    Public Class ScheduleDaily
        Inherits ScheduleBase

#Region "Constructor"

        Sub New()
            MyBase.New()
        End Sub

#End Region

        ''' <summary>
        ''' The execution happens each n-number of days
        ''' </summary>
        <DataMember(Name:="Frequency")>
        Public Property Frequency() As Integer?

        Private _SpecificDays As List(Of DaysOfWeekEnum)
        ''' <summary>
        ''' The execution must run for each a list of specific days
        ''' </summary>
        <DataMember(Name:="SpecificDays")>
        Public Property SpecificDays() As List(Of DaysOfWeekEnum)
            Get
                ' The getter never returns Nothing; an empty list is created on first read.
                If _SpecificDays Is Nothing Then
                    _SpecificDays = New List(Of DaysOfWeekEnum)
                End If
                Return _SpecificDays
            End Get
            Set(ByVal value As List(Of DaysOfWeekEnum))
                _SpecificDays = value
            End Set
        End Property

        ''' <summary>
        ''' Start date from today or from last occurrence, important to determine when to start calculating the next run date
        ''' </summary>
        <DataMember(Name:="StartFromToday")>
        Public Property StartFromToday() As Boolean

        ''' <summary>
        ''' is the event happening right now?
        ''' Determines if an event (task) must be executed
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">Once events have N occurrence as maximum</param>
        Public Overrides Function IsEventHappenning(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean

            If Me.Frequency.HasValue Then
                Return IsEventOccurringWithFrequency(currentDate, lastOccurrence)
            ElseIf Not Me.SpecificDays Is Nothing AndAlso Me.SpecificDays.Count > 0 Then
                Return IsEventOccurringWithSpecificDays(currentDate, lastOccurrence)
            Else
                ' Either Frequency or at least one weekday is required.
                Throw New Exception("Neither days interval nor specific days are specified")
            End If

        End Function

        ''' <summary>
        ''' When is the next occurence of the event?
        ''' Determines the next time the task will be executed.
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">Once events have N occurrence as maximum</param>
        Public Overrides Function GetNextOccurrence(currentDate As Date, lastOccurrence As Date) As Date

            If Me.Frequency.HasValue Then
                Return GetNextOccurrenceWithFrequency(currentDate, lastOccurrence)
            ElseIf Not Me.SpecificDays Is Nothing AndAlso Me.SpecificDays.Count > 0 Then
                Return GetNextOccurrenceWithSpecificDays(currentDate, lastOccurrence)
            Else
                Throw New Exception("Neither days interval nor specific days are specified")
            End If

        End Function

        ''' <summary>
        ''' When is the next scheduled task today?
        ''' Determines the next time the task will be executed
        ''' </summary>
        ''' <param name="currentDate"> First Check Date</param>
        ''' <returns>
        ''' New Current Schedule including the current hh:mm
        ''' </returns>
        Protected Overrides Function GetTodayOcurrence(currentDate As DateTime) As DateTime?
            Dim nextRunDate As DateTime? = Nothing

            ' The cast relies on DaysOfWeekEnum values matching System.DayOfWeek numbering.
            ' Returns Nothing on a weekday that is not listed.
            If Me.SpecificDays.Contains(CType(currentDate.DayOfWeek, DaysOfWeekEnum)) Then
                nextRunDate = New DateTime(currentDate.Year, currentDate.Month, currentDate.Day, HourOccurrence, MinuteOccurrence, 0)
            End If

            Return nextRunDate
        End Function

        ''' <summary>
        ''' gets next occurrence date and time zone
        ''' </summary>
        Public Overrides Function GetNextOccurrenceTimeZone(currentDate As Date, lastOcurrence As Date) As ScheduleNextOccurence

            Dim nextOccurrence As New ScheduleNextOccurence

            Dim nextOccurrenceLocalTime As Date = currentDate
            Dim timeZoneList As New List(Of TimeZoneSchedule)
            Dim timeZoneListHasItems As Boolean
            Dim maxNumberOfDays As Integer = 0
            ' Each loop pass counts as one, including passes that end in Continue Do. Passes with
            ' counter 0 through 3 run, so at most four candidate days are tried.
            Dim maxNumberOfDaysTolerance As Integer = 3 'in case we need to advance some days for the next occurrence
            Dim nextTimeZoneSchedule As TimeZoneSchedule

            'Setting Local Date for Server
            nextOccurrence.TimeZones = New List(Of Long)

            ' If there is no time zone context or no zone list, the plain server-local calculation
            ' is used.
            If Me.TimeZone?.TimeZones Is Nothing OrElse Me.TimeZone.TimeZones.Count = 0 Then
                Log("No timezones")
                nextOccurrence.Date = GetNextOccurrence(currentDate, lastOcurrence)
                Return nextOccurrence
            End If

            ' Every Frequency days: the zones apply to the plain next run, as in the base class.
            If Me.Frequency.HasValue Then
                Return MyBase.GetNextOccurrenceTimeZone(currentDate, lastOcurrence)
            End If

            Me.TimeZone.TimeZones = Me.TimeZone.TimeZones.OrderBy(Function(x) x.Offset).ToList

            'calculates the next valid day for the current week or next week
            If Not Me.SpecificDays.Contains(CType(nextOccurrenceLocalTime.DayOfWeek, DaysOfWeekEnum)) Then

                Log($"Moving to a next valid day from <{nextOccurrenceLocalTime.DayOfWeek}>")
                ' Moves to the next listed weekday, with the time set to hh:mm.
                nextOccurrenceLocalTime = GetNextValidDay(nextOccurrenceLocalTime)

            Else

                ' Today is listed, so today at hh:mm is the candidate even if that time is already
                ' past. The zone loop below decides whether it still qualifies.
                nextOccurrenceLocalTime = nextOccurrenceLocalTime.Date + New TimeSpan(HourOccurrence, MinuteOccurrence, 0)

            End If

            Do

                Try

                    timeZoneList.Clear()

                    ' For a candidate on a later day, the server-local time is added as a fallback
                    ' entry with the server's own offset. For today it is left out, so only zone
                    ' conversions count.
                    If (Me.GetTodayOcurrence(nextOccurrenceLocalTime).Value.Date <> currentDate.Date) Then
                        timeZoneList.Add(New TimeZoneSchedule With {.Offset = TimeZoneConverter.GetCurrentTimeZone(), .CurrentTime = Me.GetTodayOcurrence(nextOccurrenceLocalTime).Value})
                    End If

                    ' Exit Do leaves nextOccurrence.TimeZones empty, which sends control to the
                    ' plain calculation after the loop.
                    If maxNumberOfDays > maxNumberOfDaysTolerance Then
                        Log("Max number of date calculation detected")
                        Exit Do
                    End If

                    Log($"Next Run Date in local server: {nextOccurrenceLocalTime}")

                    For Each zone In Me.TimeZone.TimeZones

                        ' Zones are sorted by ascending offset. The first conversion at or after
                        ' currentDate is kept, and the rest are skipped.
                        Dim zoneOccurrence As Date = TimeZoneConverter.ApplyOffset(nextOccurrenceLocalTime, TimeSpan.FromHours(Me.TimeZone.CurrentOffset), TimeSpan.FromHours(zone.Offset))

                        If zoneOccurrence >= currentDate Then
                            timeZoneList.Add(New TimeZoneSchedule With {.Offset = zone.Offset, .CurrentTime = zoneOccurrence})
                            Exit For
                        End If

                    Next

                    ' Today produced no usable time in any zone, so the candidate moves to the
                    ' next listed weekday.
                    If timeZoneList.Count = 0 Then
                        nextOccurrenceLocalTime = GetNextValidDay(nextOccurrenceLocalTime)
                        Continue Do
                    End If

                    ' There are at most two entries, the local fallback and one zone, and the
                    ' earlier one wins.
                    nextTimeZoneSchedule = timeZoneList.OrderBy(Function(x) x.CurrentTime).FirstOrDefault
                    nextOccurrence.Date = nextTimeZoneSchedule.CurrentTime
                    nextOccurrence.TimeZones.Add(nextTimeZoneSchedule.Offset)

                Finally
                    ' Finally also runs on Continue Do and Exit Do. The loop ends only once a zone
                    ' offset has been recorded.
                    timeZoneListHasItems = (nextOccurrence.TimeZones.Count > 0)
                    maxNumberOfDays += 1
                End Try

            Loop Until timeZoneListHasItems

            'Last validation, in case the next ocurrence couldn't consider the timezone calculation
            If Not timeZoneListHasItems Then
                ' Only reached when the tolerance check above exited the loop.
                nextOccurrence.Date = Me.GetNextOccurrence(currentDate, lastOcurrence)
            End If

            Return nextOccurrence

        End Function


        ''' <summary>
        ''' Always advances at least one day and checks up to eight following days. For example,
        ''' Friday 10:00 with only Monday listed at 06:00 gives Monday 06:00. With no listed days,
        ''' it returns the date eight days later at hh:mm.
        ''' </summary>
        Private Function GetNextValidDay(currentDate As Date) As Date

            Dim nextValidDay As Date = currentDate
            Dim maxNumberOfDays As Integer = 0
            Dim maxNumberOfDaysTolerance As Integer = 7

            Do While (True)

                'advancing one day
                nextValidDay = nextValidDay.AddDays(1)

                If Me.SpecificDays.Contains(CType(nextValidDay.DayOfWeek, DaysOfWeekEnum)) Then
                    Exit Do 'we found a valid day
                End If

                maxNumberOfDays += 1

                If (maxNumberOfDays > maxNumberOfDaysTolerance) Then
                    Exit Do
                End If

            Loop

            'bringing back the original hh:mm since we change the date to a next valid day
            nextValidDay = nextValidDay.Date + New TimeSpan(HourOccurrence, MinuteOccurrence, 0)

            Return nextValidDay

        End Function


        ''' <summary>
        ''' Description of task schedule for UI readonlylist
        ''' </summary>
        Public Overrides Function GetScheduleDescription() As String

            Dim sb As New System.Text.StringBuilder

            sb.Append("Occurs")

            'frequency
            If Me.Frequency.HasValue Then
                sb.Append($" every {Me.Frequency.Value} day(s)")
            End If

            'Specific Weeks
            If Not Me.SpecificDays Is Nothing AndAlso Me.SpecificDays.Count > 0 Then

                sb.Append($" on these days:")

                ' Days are listed in enum order, not in the order they were stored. For example:
                ' "Occurs on these days: Monday, Friday at 06:00".
                Dim orderedDays As DaysOfWeekEnum() = (From d As DaysOfWeekEnum In Me.SpecificDays Order By d).ToArray
                Dim counter As Integer = 1

                For Each day In orderedDays
                    sb.Append($" {day.ToString()}")

                    'add comma except the last register
                    If counter < orderedDays.Count Then
                        sb.Append(",")
                    End If

                    'increment
                    counter += 1

                Next

            End If

            ' Zero-padded, so hour 6 and minute 5 show as "06:05".
            sb.Append($" at {Me.HourOccurrence.ToString.PadLeft(2, "0")}:{Me.MinuteOccurrence.ToString.PadLeft(2, "0")}")

            Return sb.ToString

        End Function

        ''' <summary>
        ''' Can we calculate next run date?
        ''' CanCalculateNextRunDate if NextRunDate is empty or if today is not running
        ''' </summary>
        Public Overrides Function CanCalculateNextRunDate(ByVal nTaskPerCompany As AutomatedTaskPerCompanyDto) As Boolean

            ' Unlike the base class, a NextRunDate of today still allows calculation unless the
            ' task is running. Any exception, including a null argument, yields False.
            Dim result As Boolean = False

            Try

                'usually it can be run the first time, or if we are not running the task today
                If Not nTaskPerCompany.NextRunDate.HasValue OrElse nTaskPerCompany.NextRunDate.Value.Date <> Date.Now.Date Then

                    result = True

                Else

                    'it is running right now
                    If nTaskPerCompany.IsRunning Then
                        result = False
                    Else
                        result = True
                    End If

                End If

            Catch ex As Exception
                result = False
            End Try

            Return result

        End Function

#Region "Private Methods"

        ''' <summary>
        ''' is the event happening right now?
        ''' Determines if an event (task) must be executed (N interval approach)
        ''' Best solution while working with multiple time zones
        ''' </summary>
        ''' <param name="currentDate">local date</param>
        ''' <param name="lastOccurrence">date of last occurrence recorded for the task execution</param>
        ''' <returns>logic if the task must be executed</returns>
        Private Function IsEventOccurringWithFrequency(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean
            ' With no history, only the time of day is checked, on any date. That time comes from
            ' Date.Now, not from currentDate.
            If lastOccurrence.HasValue = False Then

                If (CInt(Math.Floor(Date.Now.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence.TotalSeconds))) Then
                    Return True
                Else
                    Return False
                End If

            Else

                ' yyyyMMdd read as an integer sorts in calendar order, so this compares days only.
                ' The time part uses the last run's time, not hh:mm. For example, a last run at
                ' 06:02 with Frequency 2 is due two calendar days later once the clock reaches
                ' 06:02.
                If (CInt(currentDate.ToString("yyyyMMdd")) >= CInt(lastOccurrence.Value.AddDays(Me.Frequency.Value).ToString("yyyyMMdd"))) AndAlso
                        (CInt(Math.Floor(Date.Now.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(lastOccurrence.Value.TimeOfDay.TotalSeconds))) Then
                    Return True
                Else
                    Return False
                End If

            End If
        End Function

        ''' <summary>
        ''' Verifying if the task must be triggerred, according to specific days of the week
        ''' Determines if an event (task) must be executed
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">Once events have N occurrence as maximum</param>
        Private Function IsEventOccurringWithSpecificDays(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean

            'still validating if we specify days but we need validation vs history
            If Not lastOccurrence.HasValue Then
                If Me.SpecificDays.Contains(CType(currentDate.DayOfWeek, DaysOfWeekEnum)) AndAlso
                    CInt(Math.Floor(Date.Now.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence.TotalSeconds)) Then
                    Return True
                Else
                    Return False
                End If
            End If

            ' Due only on a listed weekday that is a strictly later calendar day than the last
            ' run, once the clock reaches the last run's time of day.
            If Me.SpecificDays.Contains(CType(currentDate.DayOfWeek, DaysOfWeekEnum)) AndAlso
                    CInt(currentDate.ToString("yyyyMMdd")) > CInt(lastOccurrence.Value.ToString("yyyyMMdd")) AndAlso
                    CInt(Math.Floor(Date.Now.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(lastOccurrence.Value.TimeOfDay.TotalSeconds)) Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Gets the next occurrence of Daily Schedule using days tolerance methods (Frequency)
        ''' </summary>
        ''' <param name="currentDate">current local date</param>
        ''' <param name="lastOccurrence">last occurrence in local date</param>
        ''' <returns>returns new Datetime marking the next occurrence</returns>
        Private Function GetNextOccurrenceWithFrequency(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date


            ' When due, currentDate itself is returned, seconds included. Past the due day but
            ' before hh:mm, today at hh:mm. Otherwise the result is the last run plus Frequency
            ' days at hh:mm. For example, a last run on day D with Frequency 3 gives D+3 at 06:00.
            If CInt(currentDate.ToString("yyyyMMdd")) >= CInt(lastOccurrence.AddDays(Me.Frequency.Value).ToString("yyyyMMdd")) AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence.TotalSeconds)) Then
                Return currentDate
            ElseIf CInt(currentDate.ToString("yyyyMMdd")) > CInt(lastOccurrence.AddDays(Me.Frequency.Value).ToString("yyyyMMdd")) Then
                Return currentDate.Date + Me.GetTimeSpanOccurrence
            Else
                Return New Date(lastOccurrence.AddDays(Me.Frequency.Value).Year, lastOccurrence.AddDays(Me.Frequency.Value).Month, lastOccurrence.AddDays(Me.Frequency.Value).Day, Me.HourOccurrence, Me.MinuteOccurrence, 0)
            End If

        End Function

        ''' <summary>
        ''' Gets the next occurrence of Daily Schedule using specific list of days option
        ''' </summary>
        ''' <param name="currentDate">Current local date</param>
        ''' <param name="lastOccurrence">Last occurrence in local date</param>
        ''' <returns>returns the date marking the next occurrence</returns>
        Private Function GetNextOccurrenceWithSpecificDays(currentDate As Date, lastOccurrence As Date) As Date

            Dim nextOcurrenceDate As Date = currentDate
            Dim returnLocalDate As Boolean = False
            Dim currentDateAux As Date = currentDate

            ' Today qualifies if it is a later day than the last run and is listed, before or
            ' after hh:mm. Its time is reset to hh:mm below.
            If currentDateAux.Date > lastOccurrence.Date AndAlso Me.SpecificDays.Contains(CType(currentDateAux.DayOfWeek, DaysOfWeekEnum)) Then

                nextOcurrenceDate = currentDateAux
                returnLocalDate = True

            End If

            'StartFromToday -  deals with previous applications to the schedule
            If Me.StartFromToday Then
                ' Only when currentDate equals lastOccurrence to the tick and is still before
                ' today's hh:mm. In that case today at hh:mm is kept.
                If currentDateAux.Ticks = lastOccurrence.Ticks Then
                    If currentDateAux.Ticks < New Date(currentDateAux.Year, currentDateAux.Month, currentDateAux.Day, Me.HourOccurrence, Me.MinuteOccurrence, 0).Ticks Then
                        returnLocalDate = True
                    End If
                End If
            End If

            ' Advances one day at a time. At least one listed weekday is required, or this loop
            ' never ends; GetNextOccurrence checks for that before calling.
            Do While returnLocalDate = False

                currentDateAux = currentDateAux.AddDays(1)

                If currentDateAux.Date > lastOccurrence.Date AndAlso Me.SpecificDays.Contains(CType(currentDateAux.DayOfWeek, DaysOfWeekEnum)) Then

                    ' currentDateAux.Date is midnight, so only days after currentDate's calendar
                    ' day qualify here.
                    If currentDateAux.Date > currentDate Then
                        nextOcurrenceDate = currentDateAux
                        returnLocalDate = True
                    End If

                End If

            Loop

            ' The time is replaced by hh:mm with zero seconds.
            nextOcurrenceDate = New Date(nextOcurrenceDate.Year, nextOcurrenceDate.Month, nextOcurrenceDate.Day, Me.HourOccurrence, Me.MinuteOccurrence, 0)

            Return nextOcurrenceDate

        End Function

#End Region

    End Class

End Namespace
