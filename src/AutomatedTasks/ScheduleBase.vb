Imports SOLNEVAN.Framework.BusinessEntities
Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.Common
Imports System.Linq

Namespace AutomatedTasks

    ''' <summary>
    ''' Base for all schedule kinds: holds the run time (hour and minute) and the time zone context.
    ''' Subclasses decide when a task is due, compute the next date and describe the schedule.
    ''' </summary>
    <DataContract(Name:="ScheduleBase")>
    Public MustInherit Class ScheduleBase
        Implements ISchedule

#Region "Constructors"

        Protected Sub New()
            MyBase.New()

            'default values for HH:mm minimal requirements
            _hourOccurrence = 6
            ' New schedules start at 06:00, so GetTimeSpanOccurrence and GetTodayOcurrence always
            ' have a valid time before the user sets one.
            _minuteOccurrence = 0

        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Schedule Type
        ''' </summary>
        <DataMember(Name:="ScheduleType")>
        Public Property ScheduleType() As ScheduleTypeEnum Implements ISchedule.ScheduleType

        Private _hourOccurrence As Integer
        ''' <summary>
        ''' Gets or Sets the Hour the Task must be executed
        ''' </summary>
        ''' <value>Hour Occurrence between 0-23</value>
        ''' <returns>Value between 0-23, assigned by user</returns>
        <DataMember(Name:="HourOccurrence")>
        Public Property HourOccurrence() As Integer Implements ISchedule.HourOccurrence
            Get
                Return _hourOccurrence
            End Get
            Set(ByVal value As Integer)

                'Validate Hour
                If value < 0 OrElse value > 23 Then
                    ' DataMember sits on the property, so values read during deserialization are
                    ' checked here too.
                    Throw New ArgumentOutOfRangeException("HourOccurrence", "Hour of Occurrence not in valid range (0-23)")
                End If

                Me._hourOccurrence = value

            End Set
        End Property

        Private _minuteOccurrence As Integer
        ''' <summary>
        ''' Gets or Sets the Minute the Task must be executed.
        ''' </summary>
        ''' <value>Minute Occurrence between 0-59</value>
        ''' <returns>Value between 0-59, assigned by user</returns>
        <DataMember(Name:="MinuteOccurrence")>
        Public Property MinuteOccurrence() As Integer Implements ISchedule.MinuteOccurrence
            Get
                Return _minuteOccurrence
            End Get
            Set(ByVal value As Integer)

                'validate
                If value < 0 OrElse value > 59 Then
                    Throw New ArgumentOutOfRangeException("MinuteOccurrence", "Minute of Occurrence not in valid range (0-59)")
                End If

                Me._minuteOccurrence = value

            End Set
        End Property
        ''' <summary>
        ''' The TimeZone Schedule Context
        ''' </summary>
        <DataMember>
        Public Property TimeZone() As ScheduleTimeZoneContext Implements ISchedule.TimeZone
#End Region

        ''' <summary>
        ''' is the event happening right now?
        ''' Determines if an event (task) must be executed
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">last time schedule executed. It can be null if there is no history</param>
        Public MustOverride Function IsEventHappenning(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean Implements ISchedule.IsEventHappenning

        Public Function GetTimeSpanOccurrence() As TimeSpan Implements ISchedule.GetTimeSpanOccurrence
            ' Seconds are always zero. For example, 6 and 30 give 06:30:00.
            Return New TimeSpan(Me.HourOccurrence, Me.MinuteOccurrence, 0)
        End Function

        ''' <summary>
        ''' When is the next occurence of the event?
        ''' Determines the next time the task will be executed.
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">last time schedule executed</param>
        Public MustOverride Function GetNextOccurrence(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date Implements ISchedule.GetNextOccurrence

        ''' <summary>
        ''' Can we calculate next run date right now?
        ''' By default we can calculate it, unless a derived implementation specified otherwise
        ''' </summary>
        Public Overridable Function CanCalculateNextRunDate(ByVal nTaskPerCompany As AutomatedTaskPerCompanyDto) As Boolean Implements ISchedule.CanCalculateNextRunDate

            'usually it can be run the first time, or if we are not running the task today
            If Not nTaskPerCompany.NextRunDate.HasValue OrElse nTaskPerCompany.NextRunDate.Value.Date <> Date.Now.Date Then
                ' Compared with the machine clock (Date.Now), not with a passed-in date. The
                ' result is False only when NextRunDate falls on today's calendar date.
                Return True
            End If

            'all other cases, no we cannot calculate
            Return False

        End Function

        ''' <summary>
        ''' When is the next occurence of the event according to current date and timezone
        ''' Determines the next time the task will be executed.
        ''' </summary>
        Public Overridable Function GetNextOccurrenceTimeZone(ByVal currentDate As Date, ByVal lastOcurrence As Date) As ScheduleNextOccurence Implements ISchedule.GetNextOccurrenceTimeZone

            Return GetNextTimeZoneValidDate(GetNextOccurrence(currentDate, lastOcurrence), currentDate)

        End Function

        ''' <summary>
        ''' When is the next scheduled task today?
        ''' Determines the next time the task will be executed for SPECIFIC schedule (ex daily - specific days)
        ''' </summary>
        ''' <param name="currentDate">Current local date</param>
        ''' <returns>
        ''' New Current Schedule including the current hh:mm
        ''' </returns>
        Protected Overridable Function GetTodayOcurrence(ByVal currentDate As DateTime) As DateTime?
            ' The result is not checked against currentDate's time. At 14:10 with a 06:00
            ' schedule, this returns today at 06:00, which is already past.
            Return currentDate.Date + New TimeSpan(Me.HourOccurrence, Me.MinuteOccurrence, 0)
        End Function

        ''' <summary>
        ''' Converts targetDate from TimeZone.CurrentOffset to each zone in list order. The first
        ''' zone whose converted time is at or after currentDate wins, and its offset is recorded.
        ''' The result depends on list order. If no zone qualifies, targetDate is returned unchanged
        ''' with no zone recorded.
        ''' </summary>
        Protected Function GetNextTimeZoneValidDate(targetDate As Date,
                                                    currentDate As Date) As ScheduleNextOccurence
            Dim d As Date
            Dim nextOccurrence As New ScheduleNextOccurence

            nextOccurrence.Date = targetDate

            If TimeZone Is Nothing OrElse TimeZone.TimeZones.Count = 0 Then
                Return nextOccurrence
            End If

            For Each zone In TimeZone.TimeZones

                d = TimeZoneConverter.ApplyOffset(targetDate, TimeSpan.FromHours(TimeZone.CurrentOffset), TimeSpan.FromHours(zone.Offset))

                If d >= currentDate Then

                    nextOccurrence.Date = d
                    nextOccurrence.TimeZones.Add(zone.Offset)
                    Exit For

                End If

            Next

            Return nextOccurrence

        End Function

        Protected Sub Log(ByVal message As String)
            ' Output goes only to the console.
            Console.WriteLine(message)
        End Sub

        Protected Sub Log(ByVal message As String, ByVal exception As Exception)
            Console.WriteLine($"{message}. Error: {Environment.NewLine} {exception.Message}")
        End Sub


        ''' <summary>
        ''' Description of task schedule for UI readonlylist
        ''' </summary>
        Public MustOverride Function GetScheduleDescription() As String Implements ISchedule.GetScheduleDescription

    End Class

End Namespace
