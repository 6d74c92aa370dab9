' Daily interval schedule: on the weekdays in SpecificDays it runs every Interval minutes between
' StartAt and EndAt. IsEventHappenning decides from the last run alone whether a run is due.
' GetNextOccurrence computes the next server-local run. GetNextOccurrenceTimeZone starts from that
' result and, when time zones are configured, derives a candidate per zone and keeps the earliest.
' GetNextValidDay is the shared helper that jumps to StartAt on a later allowed weekday.
Imports System.Runtime.Serialization

Namespace AutomatedTasks
''' <summary>
''' Schedule daily interval class
''' </summary>
''' <remarks></remarks>
<DataContract()>
Public Class ScheduleDailyInterval
    Inherits ScheduleBase

    Private _SpecificDays As List(Of DaysOfWeekEnum)
    ''' <summary>
    ''' Get or sets sets the list of valid days for the event scheduler
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember(Name:="SpecificDays")>
    Public Property SpecificDays() As List(Of DaysOfWeekEnum)
        Get
            ' Never returns Nothing: the getter creates and keeps an empty list, so an object
            ' deserialized without this member still yields an empty list.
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
    ''' Get or sets the start time for the day
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Public Property StartAt() As TimeSpan
    ''' <summary>
    ''' Get or sets the end time for the day
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Public Property EndAt() As TimeSpan
    ''' <summary>
    ''' Get or sets the interval in minutes
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Public Property Interval() As Integer

    ''' <summary>
    ''' Checks for event occurrence 
    ''' </summary>
    ''' <param name="currentDate">Current date</param>
    ''' <param name="lastOccurrence">Last time the event ocurred</param>
    ''' <returns></returns>
    Public Overrides Function IsEventHappenning(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean
        ' Interval must be positive. With no lastOccurrence a run is always due; otherwise it is
        ' due once Interval minutes have passed. For example, last 10:00 with Interval 15 is due
        ' from 10:15 but not at 10:14. SpecificDays and the StartAt to EndAt window are not
        ' checked here.
        If (Me.Interval <= 0) Then
            Throw New Exception("No interval especified")
        End If


        If (lastOccurrence Is Nothing) Then
            Return True
        Else
            'we are using minutes because this is the smallest supported time value from the UI
            If currentDate >= lastOccurrence.Value.AddMinutes(Me.Interval) Then
                Return True
            Else
                Return False
            End If
        End If


    End Function

    ''' <summary>
    ''' Always moves at least one day ahead and stops on the first day whose weekday is in
    ''' SpecificDays, trying at most eight days. If none matches, it returns the eighth day anyway.
    ''' The time is then replaced by StartAt, so a Friday currentDate with only Monday allowed
    ''' yields that Monday at StartAt.
    ''' </summary>
    Private Function GetNextValidDay(ByVal currentDate As Date) As Date
        Dim nextOccurrence = currentDate
        Dim iterationsCount As Int32 = 0
        Do
            If iterationsCount > 7 Then
                Exit Do
            End If
            nextOccurrence = nextOccurrence.AddDays(1)
            If (Me.SpecificDays.Contains(nextOccurrence.DayOfWeek)) Then
                Exit Do
            End If
            iterationsCount += 1
        Loop

        nextOccurrence = nextOccurrence.Date.Add(StartAt)
        Return nextOccurrence
    End Function

    ''' <summary>
    ''' Calculate the next occurrence
    ''' </summary>
    ''' <param name="currentDate"></param>
    ''' <param name="lastOccurrence"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetNextOccurrence(ByVal currentDate As Date, ByVal lastOccurrence As Date) As DateTime
        If (Me.SpecificDays Is Nothing OrElse Me.SpecificDays.Count = 0) Then
            Throw New Exception("No specific days were specified")
        End If

        Dim bFound As Boolean = False

        Dim tmpResult As Date = currentDate
        ' Same-day attempt, made only when currentDate is not on an earlier day than
        ' lastOccurrence and today is allowed: add Interval, snap up to StartAt if too early, or
        ' reject if past EndAt. With StartAt 08:00, EndAt 17:00 and Interval 30, 07:00 gives
        ' 08:00, 09:10 gives 09:40, and 16:45 gives 17:15, which is rejected.
        If (tmpResult.Date >= lastOccurrence.Date) Then
            If Me.SpecificDays.Contains(tmpResult.DayOfWeek) Then
                tmpResult = tmpResult.AddMinutes(Me.Interval)
                bFound = True

                If (tmpResult.TimeOfDay < StartAt) Then
                    tmpResult = tmpResult.Date.Add(StartAt)
                ElseIf (tmpResult.TimeOfDay > EndAt) Then
                    bFound = False
                End If
            End If
        End If

        If Not bFound Then
            Do
                tmpResult = tmpResult.AddDays(1)
                ' Steps one day at a time until the day is after lastOccurrence's day, is an
                ' allowed weekday and lies after currentDate. The result is that day at StartAt.
                If (tmpResult.Date > lastOccurrence.Date) AndAlso Me.SpecificDays.Contains(tmpResult.DayOfWeek) Then
                    If (tmpResult.Date > currentDate) Then
                        tmpResult = tmpResult.Date.Add(StartAt)
                        bFound = True
                        Exit Do
                    End If
                End If
            Loop
        End If

        Return tmpResult
    End Function
    ''' <summary>
    ''' Get next occurrence with it's time zone
    ''' </summary>
    ''' <param name="currentDate"></param>
    ''' <param name="lastOcurrence"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetNextOccurrenceTimeZone(ByVal currentDate As Date, ByVal lastOcurrence As Date) As ScheduleNextOccurence
        Dim ret = New ScheduleNextOccurence()
        Dim result As Date = currentDate
        Dim timeZoneSchedules As New List(Of TimeZoneSchedule)

        Dim bFound As Boolean
        Dim triesLimit As Integer = 3
        Dim currentTry As Integer = 0
        Dim nextRunDate As Date = Nothing

        ret.TimeZones = New List(Of Long)()
        ' The plain server-local result is computed first. It is returned unchanged, with an empty
        ' TimeZones list, when no zones are configured, and it is the fallback when no zone yields
        ' a candidate.
        nextRunDate = GetNextOccurrence(currentDate, lastOcurrence)

        If (Me.TimeZone Is Nothing OrElse Me.TimeZone.TimeZones Is Nothing OrElse Me.TimeZone.TimeZones.Count = 0) Then
            Log("No timezones")
            ret.Date = nextRunDate
            Return ret
        End If

        ' The per-zone search starts from currentDate rather than nextRunDate. It moves to StartAt
        ' of a later allowed day when today is not allowed.
        If Not Me.SpecificDays.Contains(result.DayOfWeek) Then
            Log($"Moving to a next valid day from <{result.DayOfWeek}>")
            result = GetNextValidDay(result)
        End If

        Do
            Try
                'daily interval triggers on a fixed interval
                timeZoneSchedules.Clear()

                ' While nextRunDate lies on a later day than currentDate and is not before it,
                ' each pass includes it as a candidate tagged with
                ' TimeZoneConverter.GetCurrentTimeZone. Such a pass therefore never ends with zero
                ' candidates.
                If (nextRunDate.Date <> currentDate.Date AndAlso nextRunDate >= currentDate) Then
                    'to reach this schedule the run date should be in the future
                    timeZoneSchedules.Add(New TimeZoneSchedule() With {.Offset = SOLNEVAN.Framework.Common.TimeZoneConverter.GetCurrentTimeZone(), .CurrentTime = nextRunDate})
                End If

                ' At most four passes compute candidates. On the fifth, the loop exits before
                ' anything is recorded, and the Finally leaves bFound False.
                If (currentTry > triesLimit) Then
                    Log("Max number of date calculation detected")
                    Exit Do
                End If
                ' Interval is added only while result is still on currentDate's day. After a jump
                ' to another day, result stays at that day's StartAt.
                If result.Date = currentDate.Date Then
                    result = result.AddMinutes(Me.Interval)
                End If

                Log($"Next Run Date in local server: {result}")

                For Each tz As TimeZoneItem In Me.TimeZone.TimeZones
                    Dim timeZoneResult As Date
                    ' Same-day candidates are converted from each zone's offset to the schedule's
                    ' CurrentOffset and kept only inside StartAt to EndAt. Later-day candidates
                    ' are converted the other way round and always kept. Offsets are interpreted
                    ' as hours.
                    If currentDate.Date = result.Date Then
                        timeZoneResult = SOLNEVAN.Framework.Common.TimeZoneConverter.ApplyOffset(result, TimeSpan.FromHours(tz.Offset), TimeSpan.FromHours(Me.TimeZone.CurrentOffset))
                        If timeZoneResult.TimeOfDay >= Me.StartAt AndAlso timeZoneResult.TimeOfDay <= Me.EndAt Then
                            'Important: we are not adding the next occurrence if the timezone value is outside of the time range
                            timeZoneSchedules.Add(New TimeZoneSchedule() With {.Offset = tz.Offset, .CurrentTime = timeZoneResult})
                        End If
                    Else
                        timeZoneResult = SOLNEVAN.Framework.Common.TimeZoneConverter.ApplyOffset(result, TimeSpan.FromHours(Me.TimeZone.CurrentOffset), TimeSpan.FromHours(tz.Offset))
                        timeZoneSchedules.Add(New TimeZoneSchedule() With {.Offset = tz.Offset, .CurrentTime = timeZoneResult})
                    End If
                Next

                ' With no candidate, the next pass starts from StartAt of the next allowed day.
                If timeZoneSchedules.Count = 0 Then
                    result = GetNextValidDay(result)
                    Continue Do
                Else
                    ' The earliest candidate wins, and its offset is the only one recorded,
                    ' because recording it makes bFound True and ends the loop.
                    Dim nextTimeZoneSchedule = timeZoneSchedules.OrderBy(Function(x) x.CurrentTime).FirstOrDefault
                    ret.Date = nextTimeZoneSchedule.CurrentTime
                    ret.TimeZones.Add(nextTimeZoneSchedule.Offset)
                End If

                'if we reach this point we need to exit the try cycle
            Finally
                bFound = ret.TimeZones.Count > 0
                currentTry += 1
            End Try
        Loop While Not bFound

        ret.TimeZones = ret.TimeZones.Distinct.ToList
        If Not bFound Then
            ret.Date = nextRunDate
        End If
        Return ret
    End Function


    ''' <summary>
    ''' Get schedule description
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetScheduleDescription() As String
        ' Days are listed in the enum's underlying order, separated by commas. For example, days A
        ' and B with Interval 15 give "Occurs on these days: A, B every 15 minute(s).", and with
        ' no days the text is "Occurs every 15 minute(s).". StartAt and EndAt are not mentioned.
        Dim sb As New Text.StringBuilder
        sb.Append("Occurs")
        If Me.SpecificDays IsNot Nothing AndAlso Me.SpecificDays.Count > 0 Then
            sb.Append(" on these days:")
            Dim orderedDays = Me.SpecificDays.OrderBy(Function(d) d).ToArray
            Dim counter As Integer = 1
            For Each day In orderedDays
                sb.Append($" {day.ToString}")
                If counter < orderedDays.Count Then
                    sb.Append(",")
                End If
                counter += 1
            Next
        End If
        sb.Append($" every {Me.Interval} minute(s).")
        Return sb.ToString
    End Function

    ''' <summary>
    ''' A missing NextRunDate, or one before local DateTime.Now, allows recalculation. A future one
    ''' allows it only when the task is not running. Any exception, such as from a Nothing argument,
    ''' yields False.
    ''' </summary>
    Public Overrides Function CanCalculateNextRunDate(nTaskPerCompany As AutomatedTaskPerCompanyDto) As Boolean
        Dim result As Boolean = False

        Try
            If (nTaskPerCompany.NextRunDate Is Nothing OrElse nTaskPerCompany.NextRunDate.Value < DateTime.Now) Then
                result = True
            Else
                If (nTaskPerCompany.IsRunning) Then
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
End Class
End Namespace
