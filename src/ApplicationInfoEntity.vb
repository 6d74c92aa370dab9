' Serializable container that pairs one application record with a list of its version entries for
' data-contract transport.
Imports System.Runtime.Serialization

<DataContract(Name:="ApplicationInfoEntity")> Public Class ApplicationInfoEntity

#Region "Public Properties"

    <DataMember(Name:="Application")> Public Property Application As ApplicationDto
    <DataMember(Name:="ApplicationVersionInfo")> Public Property ApplicationVersionInfo As List(Of ApplicationVersionEntity)

#End Region

End Class
