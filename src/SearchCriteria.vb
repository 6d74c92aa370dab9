' One search condition made of a member name, a comparison kind from SearchTypeConstant, and the
' value as a string.
Imports System.Runtime.Serialization

<DataContract(Name:="SearchCriteria")> Public Class SearchCriteria

#Region "PublicProperties"

    <DataMember(Name:="MemberName")> Public Property MemberName As String
    <DataMember(Name:="SearchType")> Public Property SearchType As SearchTypeConstant
    <DataMember(Name:="Value")> Public Property Value As String

#End Region

#Region "Types"

    ''' <summary>
    ''' Values start at 1, so an unset SearchType holds 0, which matches no named member.
    ''' </summary>
    Public Enum SearchTypeConstant
        Equals = 1
        Related = 2
        Greater = 3
        Lower = 4
        Between = 5
        Contains = 6
    End Enum

#End Region

End Class
