Imports System.Text
Imports System.Runtime.Serialization

Namespace AutomatedTasks

    ''' <summary>
    ''' Monthly type of schedule
    ''' </summary>
    ''' <remarks></remarks>
    <DataContract(Name:="ScheduleMonthly")> _
     Public Class ScheduleMonthly

        Inherits ScheduleBase


#Region "Public Properties"
        ''' <summary>
        ''' Zero means unset. IsEventHappenning throws while Day is zero or negative. In February,
        ''' values past the month's last day are moved back to that last day.
        ''' </summary>
        Private _Day As Integer = 0
        ''' <summary>
        ''' Month day
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DataMember(Name:="Day")>
        Public Property Day() As Integer
            Get
                Return _Day
            End Get
            Set(ByVal value As Integer)
                _Day = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing and an empty list both mean every month is allowed. The getter replaces Nothing
        ''' with a new empty list, so it never returns Nothing and callers can add to the result
        ''' directly.
        ''' </summary>
        Private _SpecificMonths As List(Of MonthsEnum)
        ''' <summary>
        ''' Containts the list of valid monts for the schedule
        ''' If the list is empty then there are not restriction for months
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DataMember(Name:="SpecificMonths")> _
      Public Property SpecificMonths() As List(Of MonthsEnum)
            Get
                If _SpecificMonths Is Nothing Then
                    _SpecificMonths = New List(Of MonthsEnum)
                End If

                Return _SpecificMonths
            End Get
            Set(ByVal value As List(Of MonthsEnum))
                _SpecificMonths = value
            End Set
        End Property
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Validate if a schedule event is happening on this very specific moment or not
        ''' </summary>
        ''' <param name="currentDate">Current date moment</param>
        ''' <param name="lastOccurrence">Last time the task was executed.  Lastoccurrence must be nullable</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function IsEventHappenning(ByVal currentDate As Date, ByVal lastOccurrence As Nullable(Of Date)) As Boolean

            ' With no last run, the job is due on any day from Day to month end in an allowed
            ' month, at any time of day. After a run, it is due only on Day itself, once the
            ' scheduled time is reached, and only on a date after the last run's date. Dates are
            ' compared as yyyyMMdd integers, which ignores the time part.
            Dim validMonths As List(Of MonthsEnum)
            Dim validDay As Integer = Me.Day
            'Day must be entered
            If Not Me.Day > 0 Then
                Throw New Exception("Day not especified")
            End If

            If Me.SpecificMonths Is Nothing OrElse Me.SpecificMonths.Count = 0 Then
                ' An empty selection expands to all twelve months, so the checks below need no
                ' special case.
                validMonths = New List(Of MonthsEnum) From {MonthsEnum.January, MonthsEnum.February, MonthsEnum.April, MonthsEnum.March, MonthsEnum.May, MonthsEnum.June, MonthsEnum.July, MonthsEnum.August,
                    MonthsEnum.September, MonthsEnum.October, MonthsEnum.November, MonthsEnum.December}
            Else
                validMonths = SpecificMonths
            End If

            ' Only February is clamped: Day 29, 30 or 31 becomes 28, or 29 in a leap year.
            If currentDate.Month = MonthsEnum.February AndAlso Me.Day > GetLastDayOfMonth(currentDate) Then
                validDay = GetLastDayOfMonth(currentDate)
            End If

            'If is the first time
            If Not lastOccurrence.HasValue Then
                If validMonths.Contains(currentDate.Month) Then
                    ' A first run may catch up, so any later day of the month also qualifies.
                    If currentDate.Day >= validDay Then

                        Return True
                    End If
                End If
            End If

            'If the current date is greather than the lastoccurrence
            If lastOccurrence.HasValue AndAlso Convert.ToInt32(currentDate.ToString("yyyyMMdd")) > Convert.ToInt32(lastOccurrence.Value.ToString("yyyyMMdd")) _
                AndAlso validMonths.Contains(currentDate.Month) AndAlso currentDate.Day = validDay AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(GetTimeSpanOccurrence().TotalSeconds)) Then
                Return True
            End If


            Return False
        End Function

        ''' <summary>
        ''' Gets the next event occurrence from a date
        ''' </summary>
        ''' <param name="currentDate">Especify the calculation basis.  It can be an Occurence</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetNextOccurrence(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date
            ' Walks forward one day at a time from currentDate. It stops at a day that is strictly
            ' after the last run's date, in an allowed month, on the clamped day, and
            ' passing the time test. The result is that day at HourOccurrence:MinuteOccurrence
            ' with zero seconds.
            Dim validMonths As List(Of MonthsEnum)
            Dim validDay As Integer = Me.Day

            Dim nextOccurrence As Date = currentDate
            Dim nextOccurrenceFound As Boolean = False

            'Detect valid valid months
            If Me.SpecificMonths Is Nothing OrElse Me.SpecificMonths.Count = 0 Then
                validMonths = New List(Of MonthsEnum) From {MonthsEnum.January, MonthsEnum.February, MonthsEnum.April, MonthsEnum.March, MonthsEnum.May, MonthsEnum.June, MonthsEnum.July, MonthsEnum.August,
                    MonthsEnum.September, MonthsEnum.October, MonthsEnum.November, MonthsEnum.December}
            Else
                validMonths = Me.SpecificMonths
            End If

            If currentDate.Month = MonthsEnum.February AndAlso Me.Day > GetLastDayOfMonth(currentDate) Then
                validDay = GetLastDayOfMonth(currentDate)
            End If


            ' yyyyMMdd puts year, then month, then day, so integer order matches calendar order,
            ' and eight digits fit in Int32. Times are compared in whole seconds, so fractions of
            ' a second never decide the test.
            If (Convert.ToInt32(currentDate.ToString("yyyyMMdd")) > Convert.ToInt32(lastOccurrence.ToString("yyyyMMdd")) AndAlso validMonths.Contains(currentDate.Month) _
                  AndAlso currentDate.Day = validDay AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds))) Then
                nextOccurrence = currentDate
                nextOccurrenceFound = True
            End If

            Do While Not nextOccurrenceFound

                ' Each later day is tested at the scheduled time of day.
                currentDate = currentDate.Date.AddDays(1).Add(Me.GetTimeSpanOccurrence())
                ' Reset on each step because the walk can move into or out of February, and the
                ' clamp has to follow the month.
                validDay = Me.Day
                If currentDate.Month = MonthsEnum.February AndAlso Me.Day > GetLastDayOfMonth(currentDate) Then
                    validDay = GetLastDayOfMonth(currentDate)
                End If

                If (Convert.ToInt32(currentDate.ToString("yyyyMMdd")) > Convert.ToInt32(lastOccurrence.ToString("yyyyMMdd")) AndAlso validMonths.Contains(currentDate.Month) _
                       AndAlso currentDate.Day = validDay AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds))) Then
                    nextOccurrence = currentDate
                    nextOccurrenceFound = True
                End If

            Loop

            ' Drops the candidate's own time so the result always lands exactly on the scheduled
            ' minute.
            nextOccurrence = New Date(nextOccurrence.Year, nextOccurrence.Month, nextOccurrence.Day, Me.HourOccurrence, Me.MinuteOccurrence, 0)

            Return nextOccurrence
        End Function

        ''' <summary>
        ''' Gets the object info
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetScheduleDescription() As String

            ' Builds text such as "Occurs on the 15th of these month(s): A, B at 09:05". With no
            ' months selected, the month part is left out.
            Dim scheduleDescription As New StringBuilder
            scheduleDescription.Append("Occurs")

            scheduleDescription.Append(String.Format(" on the {0}th", Me.Day))
            If Me.SpecificMonths IsNot Nothing AndAlso Me.SpecificMonths.Count > 0 Then
                scheduleDescription.Append(" of these month(s):")
                ' Sorted by enum value so the text does not depend on the order in which months
                ' were added.
                Dim sortedMonths = Me.SpecificMonths.OrderBy(Function(c) c).ToArray
                Dim i = 1
                For Each item In sortedMonths
                    scheduleDescription.Append(String.Format(" {0}", item.ToString))
                    ' A comma follows every month except the last.
                    If i < sortedMonths.Count Then
                        scheduleDescription.Append(",")
                    End If
                    i += 1
                Next
            End If

            scheduleDescription.Append(String.Format(" at {0}:{1}", HourOccurrence.ToString.PadLeft(2, "0"c), MinuteOccurrence.ToString.PadLeft(2, "0"c)))

            Return scheduleDescription.ToString
        End Function

        ''' <summary>
        ''' Gets the last day of the month
        ''' </summary>
        ''' <param name="currentDate"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetLastDayOfMonth(ByVal currentDate As Date) As Integer
            ' Returns the number of days in currentDate's month as the day before the first of the
            ' next month. Month and year both come from AddMonths(1), so December rolls into
            ' January of the following year. A leap-year February gives 29; other Februaries give
            ' 28.
            Dim nextMonth As Integer = currentDate.AddMonths(1).Month
            Dim nextMonthYear As Integer = currentDate.AddMonths(1).Year

            Dim firstDayOfNextMonth As Date = New Date(nextMonthYear, nextMonth, 1)

            Return firstDayOfNextMonth.AddDays(-1).Day
        End Function
#End Region

    End Class

    ''' <summary>
    ''' Weekly type of schedule
    ''' </summary>
    ''' <remarks>The day of week is calculated from the first execution</remarks>
    <DataContract(Name:="ScheduleWeekly")> _
    Public Class ScheduleWeekly
        Inherits ScheduleBase


#Region "Public Properties"


        ''' <summary>
        ''' Weeks between runs; the setter rejects zero and negatives. DataContractSerializer
        ''' creates objects without running field initializers, so the default of 1 applies only to
        ''' objects made with New. A deserialized object gets its value through the setter only when
        ''' the data carries one.
        ''' </summary>
        Private _Frequency As Integer = 1 'In weeks
        ''' <summary>
        ''' Defines the weeks interval to calculate the next occurency
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks>Cannot get, nor set a value less or equal than ZERO</remarks>
        <DataMember(Name:="Frequency")>
        Public Property Frequency() As Integer
            Get
                Return _Frequency
            End Get
            Set(ByVal value As Integer)
                If value <= 0 Then
                    Throw New ArgumentOutOfRangeException("Frequency", "Frequency must be greater than 0")
                End If
                _Frequency = value
            End Set
        End Property

        ''' <summary>
        ''' None means no weekday filter, so the job runs every Frequency weeks counted from the
        ''' last run. Otherwise the value is compared as an integer with DayOfWeek, so each member
        ''' must carry the same number as the System.DayOfWeek it stands for; a value outside 0 to 6
        ''' never matches.
        ''' </summary>
        Private _SpecificDay As DaysOfWeekEnum = DaysOfWeekEnum.None
        ''' <summary>
        ''' Triggers task on the day defined on this property
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <DataMember(Name:="SpecificDay")> _
         Public Property SpecificDay() As DaysOfWeekEnum
            Get
                Return _SpecificDay
            End Get
            Set(ByVal value As DaysOfWeekEnum)
                _SpecificDay = value
            End Set
        End Property
#End Region

#Region "Public Methods"

        ''' <summary>
        ''' First run: due once the scheduled time of day is reached, and only on the chosen weekday
        ''' when one is set. Later runs: the calendar date must be at least Frequency × 7 days after
        ''' the last run's date, plus the weekday and time conditions. For example, Frequency 2
        ''' means 14 days.
        ''' </summary>
        Public Overrides Function IsEventHappenning(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean

            'When the task was not executed
            If Not lastOccurrence.HasValue Then
                If Me.SpecificDay = DaysOfWeekEnum.None AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds)) Then
                    Return True
                ElseIf Me.SpecificDay <> DaysOfWeekEnum.None AndAlso Convert.ToInt32(currentDate.DayOfWeek) = Convert.ToInt32(Me.SpecificDay) _
                    AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds)) Then
                    Return True
                End If
            End If


            'When the task has been executed
            If lastOccurrence.HasValue Then
                ' When a weekday is set and the threshold date falls on a different weekday, the
                ' run waits for the next matching weekday on or after the threshold.
                If Me.SpecificDay = DaysOfWeekEnum.None AndAlso Convert.ToInt32(currentDate.ToString("yyyyMMdd")) >= Convert.ToInt32(lastOccurrence.Value.AddDays(Me.Frequency * 7).ToString("yyyyMMdd")) _
                    AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds)) Then
                    Return True

                ElseIf Me.SpecificDay <> DaysOfWeekEnum.None AndAlso currentDate.DayOfWeek = Me.SpecificDay _
                    AndAlso Convert.ToInt32(currentDate.ToString("yyyyMMdd")) >= Convert.ToInt32(lastOccurrence.Value.AddDays(Me.Frequency * 7).ToString("yyyyMMdd")) _
                    AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds)) Then
                    Return True

                End If
            End If

            Return False

        End Function


        ''' <summary>
        ''' Gets the next event occurrence from a date
        ''' </summary>
        ''' <param name="currentDate">Especify the calculation basis.  It can be an Occurence</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides Function GetNextOccurrence(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date

            ' Chooses the path by SpecificDay. Both paths return a date at
            ' HourOccurrence:MinuteOccurrence with zero seconds.
            If Me.SpecificDay = DaysOfWeekEnum.None Then
                Return GetNextOccurrenceWithFrequency(currentDate, lastOccurrence)

            Else
                Return GetNextOccurrenceWithSpecificDay(currentDate, lastOccurrence)

            End If
        End Function

        ''' <summary>
        ''' Produces text such as "Occurs every 2 week(s) at 09:05", with the SpecificDay name
        ''' placed before " at" when one is set.
        ''' </summary>
        Public Overrides Function GetScheduleDescription() As String
            Dim scheduleDescription As New StringBuilder
            scheduleDescription.Append(String.Format("Occurs every {0} week(s)", Me.Frequency))
            If Me.SpecificDay <> DaysOfWeekEnum.None Then
                scheduleDescription.Append(" "c).Append(SpecificDay.ToString)
            End If
            scheduleDescription.Append(String.Format(" at {0}:{1}", HourOccurrence.ToString.PadLeft(2, "0"c), MinuteOccurrence.ToString.PadLeft(2, "0"c)))

            Return scheduleDescription.ToString
        End Function

#End Region

#Region "Private methods"

        ''' <summary>
        ''' Calculates a datetime the next event will occur if no specific day is set
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetNextOccurrenceWithFrequency(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date

            ' Returns today at the scheduled time once the threshold date (last run + Frequency ×
            ' 7 days) is reached, before or after that time of day. Otherwise returns the threshold
            ' date itself at the scheduled time.
            Dim nextOccurrence As Date

            If Convert.ToInt32(currentDate.ToString("yyyyMMdd")) >= Convert.ToInt32(lastOccurrence.AddDays(Me.Frequency * 7).ToString("yyyyMMdd")) Then
                nextOccurrence = New Date(currentDate.Year, currentDate.Month, currentDate.Day, Me.HourOccurrence, Me.MinuteOccurrence, 0)
            Else
                nextOccurrence = New Date(lastOccurrence.AddDays(Me.Frequency * 7).Year, lastOccurrence.AddDays(Me.Frequency * 7).Month, lastOccurrence.AddDays(Me.Frequency * 7).Day, Me.HourOccurrence, Me.MinuteOccurrence, 0)
            End If


            Return nextOccurrence
        End Function


        ''' <summary>
        ''' Calculates a datetime the next event will occur if a specific day is set
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetNextOccurrenceWithSpecificDay(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date

            ' Walks forward one day at a time until a day on or after the threshold date falls on
            ' SpecificDay and passes the time test. As in the monthly schedule, each later day is
            ' tested at the scheduled time of day.
            Dim nextOccurrence As Date = currentDate
            Dim nextOccurrenceFound As Boolean = False


            If Convert.ToInt32(currentDate.ToString("yyyyMMdd")) >= Convert.ToInt32(lastOccurrence.AddDays(Me.Frequency * 7).ToString("yyyyMMdd")) _
                AndAlso Convert.ToInt32(currentDate.DayOfWeek) = Convert.ToInt32(Me.SpecificDay) _
                AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds)) Then
                nextOccurrence = currentDate
                nextOccurrenceFound = True
            End If

            Do While Not nextOccurrenceFound
                currentDate = currentDate.Date.AddDays(1).Add(Me.GetTimeSpanOccurrence())

                If Convert.ToInt32(currentDate.ToString("yyyyMMdd")) >= Convert.ToInt32(lastOccurrence.AddDays(Me.Frequency * 7).ToString("yyyyMMdd")) _
                    AndAlso Convert.ToInt32(currentDate.DayOfWeek) = Convert.ToInt32(Me.SpecificDay) _
                    AndAlso CInt(Math.Floor(currentDate.TimeOfDay.TotalSeconds)) >= CInt(Math.Floor(Me.GetTimeSpanOccurrence().TotalSeconds)) Then
                    nextOccurrence = currentDate
                    nextOccurrenceFound = True
                End If
            Loop

            nextOccurrence = New Date(nextOccurrence.Year, nextOccurrence.Month, nextOccurrence.Day, Me.HourOccurrence, Me.MinuteOccurrence, 0)

            Return nextOccurrence
        End Function

#End Region

    End Class

End Namespace
