' Data-contract bundle of database connection settings: host, database, credentials, port,
' timeout, encryption and certificate flags, and a billing code. The class only carries these
' values; nothing here builds a connection string from them.
Imports System.Runtime.Serialization

<DataContract(Name:="ConnectionString")> Public Class ConnectionString

#Region "Public Properties"

    <DataMember(Name:="Host")> Public Property Host As String
    <DataMember(Name:="DataBase")> Public Property DataBase As String
    <DataMember(Name:="UserName")> Public Property UserName As String
    <DataMember(Name:="Password")> Public Property Password As String
    ''' <summary>
    ''' ConnectionTimeOut and Port are numeric with no range check and default to 0 when unset.
    ''' </summary>
    <DataMember(Name:="ConnectionTimeOut")> Public Property ConnectionTimeOut As Integer
    <DataMember(Name:="Encrypt")> Public Property Encrypt As Boolean
    <DataMember(Name:="IntegratedSecurity")> Public Property IntegratedSecurity As Boolean
    <DataMember(Name:="TrustServerCertificate")> Public Property TrustServerCertificate As Boolean
    <DataMember(Name:="Port")> Public Property Port As Long
    <DataMember(Name:="BillingCode")> Public Property BillingCode As String

#End Region

End Class
