' Serializable service settings whose constructor fills in a default description, turns the debug
' and metadata flags on, sets an empty certificate serial number and sets the time limits.
Imports System.Runtime.Serialization

<DataContract(Name:="ServiceConfigurationEntity")> Public Class ServiceConfigurationEntity

#Region "Public Properties"

	<DataMember(Name:="ServiceDescription")> Public Property ServiceDescription As String
	<DataMember(Name:="DebugMode")> Public Property DebugMode As Boolean
	<DataMember(Name:="ShowMetadata")> Public Property ShowMetadata As Boolean
	<DataMember(Name:="CertificateSerialNumber")> Public Property CertificateSerialNumber As String
	<DataMember(Name:="SendTimeOut")> Public Property SendTimeOut As TimeSpan
	<DataMember(Name:="ReceiveTimeOut")> Public Property ReceiveTimeOut As TimeSpan
	<DataMember(Name:="InactivitySessionTimeOut")> Public Property InactivitySessionTimeOut As TimeSpan
	<DataMember(Name:="Scheme")> Public Property Scheme As String

#End Region

	''' <summary>
	''' These defaults apply only through New; a DataContractSerializer does not call constructors,
	''' so members missing from its input stay Nothing, False or zero.
	''' </summary>
	Public Sub New()

		ServiceDescription = "SOLNEVAN Service"
		DebugMode = True
		ShowMetadata = True
		CertificateSerialNumber = String.Empty

		' Scheme gets no default here and stays Nothing until it is assigned.
		ReceiveTimeOut = TimeSpan.FromMinutes(5)
		SendTimeOut = TimeSpan.FromMinutes(5)
		InactivitySessionTimeOut = TimeSpan.FromMinutes(10)

	End Sub

End Class
