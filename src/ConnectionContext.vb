' Serializable bundle of a company's connection settings: several connection strings, the data,
' image and internet server descriptors, every image server, and the encrypted tables. It holds no
' logic, and the lists stay Nothing until they are assigned or filled by deserialization.
Imports System.Runtime.Serialization
Imports System.Collections.Generic

<DataContract(Name:="ConnectionContext")>
Public Class ConnectionContext

    <DataMember(Name:="Company")>
    Public Property Company As CompanyDto

    <DataMember(Name:="ContextManagerConnection")>
    Public Property ContextManagerConnection As String

    ''' <summary>
    ''' The wire name DataServerConnection differs from the property name, so a rename must keep the
    ''' Name argument.
    ''' </summary>
    <DataMember(Name:="DataServerConnection")>
    Public Property DataConnection As String

    <DataMember(Name:="ReportingConnection")>
    Public Property ReportingConnection As String

    ''' <summary>
    ''' Serialized as ImageServerConnection, not under the property name.
    ''' </summary>
    <DataMember(Name:="ImageServerConnection")>
    Public Property ImageConnection As String

    <DataMember(Name:="ReportingImageConnection")>
    Public Property ReportingImageConnection As String

    <DataMember(Name:="InternetDataConnection")>
    Public Property InternetDataConnection As String

    <DataMember(Name:="DataServer")>
    Public Property DataServer As DataServerDto

    <DataMember(Name:="DefaultImageServer")>
    Public Property DefaultImageServer As ImageServerDto

    <DataMember(Name:="InternetServer")>
    Public Property InternetServer As InternetServerDto

    <DataMember(Name:="ImageServers")>
    Public Property ImageServers As List(Of ImageServerDto)

    <DataMember(Name:="EncryptedTables")>
    Public Property EncryptedTables As List(Of EncryptedTable)

End Class
