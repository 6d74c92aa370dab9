' Carries a version, its file list and an UpdateAvailable flag in one data contract; the flag
' stays False when the input omits it.
Imports System.Runtime.Serialization

<DataContract(Name:="ApplicationVersionUpdateEntity")>
Public Class ApplicationVersionUpdateEntity

    <DataMember(Name:="ApplicationVersion")>
    Public Property ApplicationVersion As ApplicationVersionDto

    <DataMember(Name:="ApplicationVersionFiles")>
    Public Property ApplicationVersionFiles As List(Of ApplicationVersionFileDto)

    <DataMember(Name:="UpdateAvailable")>
    Public Property UpdateAvailable As Boolean

End Class
