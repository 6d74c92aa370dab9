' Lists the schedule kinds for automated tasks, serialized by data contract under the name
' ScheduleType with fixed integer values.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

Namespace AutomatedTasks

#Region "Enumérations"

    <DataContract(Name:="ScheduleType")>
    Public Enum ScheduleTypeEnum As Integer

        ''' <summary>
        ''' Numbering starts at 1, so an unset value of 0 matches no member.
        ''' </summary>
        <EnumMember>
        Daily = 1
        <EnumMember>
        Weekly = 2
        <EnumMember>
        Monthly = 3
        <EnumMember>
        Interval = 4
        <EnumMember>
        OneTime = 5
        <EnumMember>
        DailyInteval = 6

    End Enum

#End Region

End Namespace
