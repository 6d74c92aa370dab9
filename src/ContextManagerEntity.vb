' Gathers one company with its lists of data servers, image servers, configuration services and
' back-door entries into a single data contract; every member is Overridable and stays Nothing
' until assigned or deserialized.
Imports SOLNEVAN.ContextManager.Services.BusinessEntities.AutomatedTasks
Imports System.Runtime.Serialization

<DataContract(Name:="ContextManagerEntity")>
Public Class ContextManagerEntity

    <DataMember(Name:="Company")>
    Public Overridable Property Company As CompanyDto

    <DataMember(Name:="DataServer")>
    Public Overridable Property DataServer As List(Of DataServerDto)

    <DataMember(Name:="ImageServer")>
    Public Overridable Property ImageServer As List(Of ImageServerDto)

    <DataMember(Name:="ConfigurationService")>
    Public Overridable Property ConfigurationService As List(Of ConfigurationServiceDto)

    <DataMember(Name:="BackDoor")>
    Public Overridable Property BackDoor As List(Of BackDoorDto)

End Class
