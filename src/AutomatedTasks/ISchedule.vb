' Declares what a schedule must provide: hour and minute settings, a schedule type and a time-zone
' context, plus methods that test whether an event is due, compute next occurrences and describe
' the schedule.
Namespace AutomatedTasks
Public Interface ISchedule

    Property HourOccurrence As Integer

    Property MinuteOccurrence As Integer

    Property ScheduleType As ScheduleTypeEnum

    Function IsEventHappenning(currentDate As DateTime, lastOccurrence As Nullable(Of DateTime)) As Boolean

    Function GetNextOccurrence(currentDate As DateTime, lastOccurrence As DateTime) As DateTime

    Function GetNextOccurrenceTimeZone(currentDate As DateTime, lastOcurrence As DateTime) As ScheduleNextOccurence

    Function GetScheduleDescription() As String

    Function GetTimeSpanOccurrence() As TimeSpan

    Function CanCalculateNextRunDate(nTaskPerCompany As AutomatedTaskPerCompanyDto) As Boolean

    Property TimeZone As ScheduleTimeZoneContext

End Interface
End Namespace
