' Serializable contract that carries a company's numeric ID and its name.
Imports System.Runtime.Serialization

<DataContract(Name:="CompanyCMWP")>
Public Class CompanyCMWP

    <DataMember(Name:="ID")>
    Public Property ID As Long

    <DataMember(Name:="Name")>
    Public Property Name As String
End Class
