' Stand-in for the maker's framework (SOLNEVAN.Framework.Common), which no registry serves:
' only the members that the library calls.
Namespace SOLNEVAN.Framework.Common

    Public Class TimeZoneConverter

        ''' <summary>
        ''' The same instant, moved from one UTC offset to the other.
        ''' </summary>
        Public Shared Function ApplyOffset(value As Date, fromOffset As TimeSpan, toOffset As TimeSpan) As Date
            Return value - fromOffset + toOffset
        End Function

        ''' <summary>
        ''' This machine's current UTC offset, in whole hours.
        ''' </summary>
        Public Shared Function GetCurrentTimeZone() As Long
            Return CLng(Math.Truncate(TimeZoneInfo.Local.GetUtcOffset(Date.Now).TotalHours))
        End Function

    End Class

End Namespace
