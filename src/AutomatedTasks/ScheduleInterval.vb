Imports System.Runtime.Serialization
Imports SOLNEVAN.Framework.Common

Namespace AutomatedTasks

    ''' <summary>
    ''' Repeats every Interval minutes or hours, counted from the last run. HourOccurrence and
    ''' MinuteOccurrence are not used.
    ''' </summary>
    <DataContract(Name:="ScheduleInterval")>
    Public Class ScheduleInterval
        Inherits ScheduleBase

#Region "Constructor"

        Sub New()
            MyBase.New()
        End Sub

#End Region

        Private _Interval As Integer = 0
        ''' <summary>
        ''' The execution happens Minutes/Hours having certain interval
        ''' </summary>
        <DataMember(Name:="Interval")>
        Public Property Interval() As Integer
            Get
                Return _Interval
            End Get
            Set(ByVal value As Integer)
                _Interval = value
            End Set
        End Property

        ''' <summary>
        ''' Stored and exposed as Integer. Values other than Minutes or Hours leave the tolerance at
        ''' 0 minutes in both calculations.
        ''' </summary>
        Private _IntervalType As IntervalTypeEnum = IntervalTypeEnum.Hours
        ''' <summary>
        ''' sets the interval type as MINUTES or HOURS
        ''' </summary>
        <DataMember(Name:="IntervalType")>
        Public Property IntervalType() As Integer
            Get
                Return _IntervalType
            End Get
            Set(ByVal value As Integer)
                _IntervalType = value
            End Set
        End Property

        ''' <summary>
        ''' is the event happening right now?
        ''' Determines if an event (task) must be executed (N interval approach)
        ''' </summary>
        ''' <param name="currentDate">local date</param>
        ''' <param name="lastOccurrence">Once events have N occurrence as maximum</param>
        Public Overrides Function IsEventHappenning(ByVal currentDate As Date, ByVal lastOccurrence As Date?) As Boolean

            Dim minutesTolerance As Integer = 0

            ' The default Interval of 0 throws, so a positive value must be set before use.
            If Me.Interval <= 0 Then
                Throw New Exception("No interval especified")
            End If

            If Me.IntervalType = IntervalTypeEnum.Minutes Then
                minutesTolerance = Me.Interval
            ElseIf Me.IntervalType = IntervalTypeEnum.Hours Then
                ' For example, an Interval of 2 hours gives 120 minutes.
                minutesTolerance = 60 * Me.Interval
            End If

            If Not lastOccurrence.HasValue Then
                ' With no history, the task is due immediately.
                Return True
            End If

            If currentDate >= lastOccurrence.Value.AddMinutes(minutesTolerance) Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' When is the next occurence of the event?
        ''' Determines the next time the task will be executed.
        ''' </summary>
        ''' <param name="currentDate">current date</param>
        ''' <param name="lastOccurrence">date of last occurrence recorded for the task execution</param>
        Public Overrides Function GetNextOccurrence(ByVal currentDate As Date, ByVal lastOccurrence As Date) As Date

            Dim minutesTolerance As Integer = 0

            If Me.Interval <= 0 Then
                Throw New Exception("No interval especified")
            End If

            If Me.IntervalType = IntervalTypeEnum.Minutes Then
                minutesTolerance = Me.Interval
            ElseIf Me.IntervalType = IntervalTypeEnum.Hours Then
                minutesTolerance = 60 * Me.Interval
            End If

            ' The next run is the last run plus the interval if that is still ahead; an overdue
            ' run comes back as currentDate. For example, a last run at 10:00 every 45 minutes
            ' gives 10:45 when it is 10:20, and 11:00 when it is 11:00.
            If currentDate < lastOccurrence.AddMinutes(minutesTolerance) Then
                Return lastOccurrence.AddMinutes(minutesTolerance)
            End If

            Return currentDate

        End Function

        ''' <summary>
        ''' Description of task schedule for UI readonlylist
        ''' </summary>
        Public Overrides Function GetScheduleDescription() As String

            ' Enum.GetName returns Nothing for an undefined value, which leaves the unit blank in
            ' the text.
            Dim typeName As String = [Enum].GetName(GetType(IntervalTypeEnum), _IntervalType)

            Return $"Occurs every {Interval} {typeName}"

        End Function

    End Class

End Namespace
