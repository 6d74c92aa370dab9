' Groups an application, a version and a list of version files into one data contract, serializing
' each member under its attribute's explicit name.
Imports System.Runtime.Serialization

<DataContract(Name:="ApplicationVersionEntity")>
Public Class ApplicationVersionEntity

    <DataMember(Name:="Application")>
    Public Property Application As ApplicationDto

    <DataMember(Name:="ApplicationVersion")>
    Public Property ApplicationVersion As ApplicationVersionDto

    <DataMember(Name:="ApplicationVersionFiles")>
    Public Property ApplicationVersionFiles As List(Of ApplicationVersionFileDto)

End Class
