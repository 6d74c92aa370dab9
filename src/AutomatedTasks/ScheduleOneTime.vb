Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.Common
Imports System.Linq

Namespace AutomatedTasks

    ''' <summary>
    ''' Runs once, at SpecificDate. Afterwards the next occurrence is Date.MaxValue, meaning no
    ''' further runs.
    ''' </summary>
    <DataContract(Name:="ScheduleOneTime")>
    Public Class ScheduleOneTime
        Inherits ScheduleBase

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The execution must run for a specific date/time
        ''' </summary>
        <DataMember(Name:="SpecificDate")>
        Public Property SpecificDate() As Date


        ''' <summary>
        ''' is the event happening right now?
        ''' Determines if an event (task) must be executed
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">Once events have N occurrence as maximum</param>
        Public Overrides Function IsEventHappenning(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean

            ' lastOccurrence is not consulted. The task is due from SpecificDate's time until the
            ' end of that same calendar day.
            If currentDate.Date = Me.SpecificDate.Date AndAlso currentDate >= Me.SpecificDate Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' When is the next occurence of the event?
        ''' Once events happen Only OneTime
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">Once events have N occurrence as maximum</param>
        Public Overrides Function GetNextOccurrence(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date
            'Once event has only ONE occurrence, then it will no repeat
            Return Date.MaxValue
        End Function


        ''' <summary>
        ''' gets next occurreance according to timezone
        ''' </summary>
        Public Overrides Function GetNextOccurrenceTimeZone(currentDate As Date, lastOcurrence As Date) As ScheduleNextOccurence

            Dim nextOccurrence As New ScheduleNextOccurence
            Dim nextOccurrenceLocalTime As Date
            Dim nextOccurrenceTimezone As Date

            Dim timeZoneList As New List(Of TimeZoneSchedule)
            Dim nextTimeZoneSchedule As TimeZoneSchedule

            ' The date always comes from SpecificDate. currentDate only filters out candidates
            ' that are already past.
            nextOccurrenceLocalTime = Me.SpecificDate
            nextOccurrenceTimezone = Me.SpecificDate

            'Setting Local Date for Server
            nextOccurrence.Date = nextOccurrenceTimezone
            Log($"Next Ocurrence: {nextOccurrenceTimezone} - No Time Zone")

            'Checking for timezone settings
            If Me.TimeZone Is Nothing OrElse Me.TimeZone.TimeZones.Count = 0 Then
                Log("There are no timezone configured")
                Return nextOccurrence
            End If

            ' Sorted by ascending offset, so the lowest offset still ahead of currentDate is
            ' chosen. This reassigns the schedule's own list, so the stored order changes too.
            Me.TimeZone.TimeZones = Me.TimeZone.TimeZones.OrderBy(Function(x) x.Offset).ToList

            Try
                For Each zone In Me.TimeZone.TimeZones

                    nextOccurrenceTimezone = TimeZoneConverter.ApplyOffset(nextOccurrenceLocalTime, TimeSpan.FromHours(Me.TimeZone.CurrentOffset), TimeSpan.FromHours(zone.Offset))

                    If nextOccurrenceTimezone >= currentDate Then
                        timeZoneList.Add(New TimeZoneSchedule With {.Offset = zone.Offset, .CurrentTime = nextOccurrenceTimezone})
                        Log($"Next Ocurrence: {nextOccurrenceTimezone} - Time Zone: {zone.Offset}")
                        ' Exit For keeps at most one entry in timeZoneList. The OrderBy below
                        ' therefore picks that single entry.
                        Exit For
                    End If

                Next
            Catch ex As Exception
                ' On failure, the local SpecificDate set above is kept.
                Log("Failed to calculate next ocurrence with timezones", ex)
            End Try

            nextTimeZoneSchedule = timeZoneList.OrderBy(Function(x) x.CurrentTime).FirstOrDefault

            If Not (nextTimeZoneSchedule Is Nothing) Then

                nextOccurrence.Date = nextTimeZoneSchedule.CurrentTime
                nextOccurrence.TimeZones.Add(nextTimeZoneSchedule.Offset)

            End If

            ' Reached when SpecificDate and every zone conversion are already past. Date.MaxValue
            ' with no zones matches GetNextOccurrence, meaning no further runs.
            If (nextOccurrence.Date < currentDate) Then

                'Lets avoid unexecutable TimeZones times
                nextOccurrence.Date = Date.MaxValue
                nextOccurrence.TimeZones.Clear()

            End If

            Return nextOccurrence

        End Function

        ''' <summary>
        ''' Can we calculate next run date?
        ''' </summary>
        Public Overrides Function CanCalculateNextRunDate(ByVal nTaskPerCompany As AutomatedTaskPerCompanyDto) As Boolean

            'only when the date is today or later, it can be calculated
            If Me.SpecificDate.Date >= Date.Now.Date Then
                ' Only the date part is compared, so a SpecificDate earlier today still returns
                ' True.
                Return True
            End If

            Return False

        End Function


        ''' <summary>
        ''' Description of task schedule for UI readonlylist
        ''' </summary>
        Public Overrides Function GetScheduleDescription() As String

            ' "f" gives the full date with short time, formatted in the current culture.
            Return "Occurs on " & Me.SpecificDate.ToString("f")

        End Function


    End Class

End Namespace
