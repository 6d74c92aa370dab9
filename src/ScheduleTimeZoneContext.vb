Imports System.Runtime.Serialization

''' <summary>
''' Context for ScheduleTimeZoneContext
''' </summary>
''' <remarks></remarks>
Public Class ScheduleTimeZoneContext

    ''' <summary>
    ''' Offset to calibrate a TimeZone with time Zone
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CurrentOffset As Long

    ''' <summary>
    ''' Contains the list of time zones
    ''' </summary>
    ''' <remarks></remarks>
    Public Property TimeZones As List(Of TimeZoneItem)


End Class

''' <summary>
''' TimeZone entity
''' </summary>
''' <remarks></remarks>
<DataContract()>
Public Class TimeZoneItem

    ''' <summary>
    ''' Time zone id
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Public Property Id As Long

    ''' <summary>
    ''' Time zone Offset
    ''' </summary>
    ''' <remarks></remarks>
    <DataMember()>
    Public Property Offset As Long

End Class
