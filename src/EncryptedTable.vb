' Serializable contract naming one table and its column names, used in
' ConnectionContext.EncryptedTables.
Imports System.Runtime.Serialization
Imports System.Collections.Generic

<DataContract(Name:="EncryptedTable")>
Public Class EncryptedTable

    <DataMember(Name:="Table")>
    Public Property Table As String

    <DataMember(Name:="Columns")>
    Public Property Columns As List(Of String)

End Class
