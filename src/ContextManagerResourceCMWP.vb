' Serializable contract wrapping a list of CompanyCMWP entries as Companies.
Imports System.Runtime.Serialization
Imports System.Collections.Generic

<DataContract(Name:="CompanyCMWP")>
Public Class ContextManagerResourceCMWP

    <DataMember(Name:="Companies")>
    Public Property Companies As List(Of CompanyCMWP)

End Class
