' Results of next-run calculation: a run time with the offsets applied, plus per-offset
' candidates; TimeZoneApplied is False for an empty or Nothing list.
Namespace AutomatedTasks
Public Class ScheduleNextOccurence

    Public Property [Date] As DateTime

    Public Property TimeZones As List(Of Long) = New List(Of Long)

    Public ReadOnly Property TimeZoneApplied As Boolean
        Get
            Return TimeZones?.Count > 0
        End Get
    End Property
End Class

Public Class TimeZoneSchedule
    Public Property Offset As Long
    Public Property CurrentTime As Date
End Class
End Namespace
