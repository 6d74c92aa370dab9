' Serializable search request made of a record count, a type name given as text, and a list of
' criteria.
Imports System.Runtime.Serialization

<DataContract(Name:="FindExpression")> Public Class FindExpression

#Region "PublicProperties"

    <DataMember(Name:="Records")> Public Property Records As Long
    <DataMember(Name:="EType")> Public Property EType As String
    ''' <summary>
    ''' New instances start with an empty criteria list rather than Nothing.
    ''' </summary>
    <DataMember(Name:="SearchParameters")> Public Property SearchParameters As New List(Of SearchCriteria)

#End Region

End Class
