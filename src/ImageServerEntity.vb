' Serializable pair of an image server record and the company it is grouped with.
Imports System.Runtime.Serialization

<DataContract(Name:="ImageServerEntity")> Public Class ImageServerEntity

#Region "Public Properties"

    <DataMember(Name:="ImageServer")> Public Property ImageServer As ImageServerDto
    <DataMember(Name:="Company")> Public Property Company As CompanyDto

#End Region

End Class
