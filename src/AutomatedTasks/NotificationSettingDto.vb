' Data contract carrying SMTP connection settings plus one recipient name and address. Its first
' eight members correspond one to one with EmailHelper's properties, and the recipient pair
' corresponds to SendEmail's recipient arguments, though nothing here copies values across. It has
' plain properties only, with no validation.
Imports System.Runtime.Serialization

Namespace AutomatedTasks
<DataContract(Name:="NotificationSettingDto")>
Public Class NotificationSettingDto

    Private _SMTPHost As String
    ''' <summary>
    ''' Every member except SMTPUser and SMTPPassword is required, so a payload missing any of them
    ''' fails to deserialize. The two credentials may be absent, matching EmailHelper, which uses
    ''' them only when SMTPAuthenticateUser is True and both are non-empty.
    ''' </summary>
    <DataMember(Name:="SMTPHost", IsRequired:=True)>
    Public Property SMTPHost() As String
        Get
            Return _SMTPHost
        End Get
        Set(ByVal value As String)
            _SMTPHost = value
        End Set
    End Property
    Private _SMTPPort As Integer
    ''' <summary>
    ''' An Integer with no range check. A value of 0 passes deserialization here but is rejected by
    ''' SmtpClient when assigned as a port.
    ''' </summary>
    <DataMember(Name:="SMTPPort", IsRequired:=True)>
    Public Property SMTPPort() As Integer
        Get
            Return _SMTPPort
        End Get
        Set(ByVal value As Integer)
            _SMTPPort = value
        End Set
    End Property
    Private _SMTPUser As String
    <DataMember(Name:="SMTPUser", IsRequired:=False)>
    Public Property SMTPUser() As String
        Get
            Return _SMTPUser
        End Get
        Set(ByVal value As String)
            _SMTPUser = value
        End Set
    End Property
    Private _SMTPPassword As String
    <DataMember(Name:="SMTPPassword", IsRequired:=False)>
    Public Property SMTPPassword() As String
        Get
            Return _SMTPPassword
        End Get
        Set(ByVal value As String)
            _SMTPPassword = value
        End Set
    End Property
    Private _SMTPSenderName As String
    <DataMember(Name:="SMTPSenderName", IsRequired:=True)>
    Public Property SMTPSenderName() As String
        Get
            Return _SMTPSenderName
        End Get
        Set(ByVal value As String)
            _SMTPSenderName = value
        End Set
    End Property
    Private _SMTPSenderEmail As String
    <DataMember(Name:="SMTPSenderEmail", IsRequired:=True)>
    Public Property SMTPSenderEmail() As String
        Get
            Return _SMTPSenderEmail
        End Get
        Set(ByVal value As String)
            _SMTPSenderEmail = value
        End Set
    End Property
    Private _SMTPUseSSL As Boolean
    ''' <summary>
    ''' SMTPUseSSL and SMTPAuthenticateUser are required Booleans, so a False value must be sent
    ''' explicitly rather than left out.
    ''' </summary>
    <DataMember(Name:="SMTPUseSSL", IsRequired:=True)>
    Public Property SMTPUseSSL() As Boolean
        Get
            Return _SMTPUseSSL
        End Get
        Set(ByVal value As Boolean)
            _SMTPUseSSL = value
        End Set
    End Property
    Private _SMTPAuthenticateUser As Boolean
    <DataMember(Name:="SMTPAuthenticateUser", IsRequired:=True)>
    Public Property SMTPAuthenticateUser() As Boolean
        Get
            Return _SMTPAuthenticateUser
        End Get
        Set(ByVal value As Boolean)
            _SMTPAuthenticateUser = value
        End Set
    End Property

    Private _SMTPRecipientEmail As String
    ''' <summary>
    ''' SMTPRecipientEmail and SMTPRecipientName hold a single recipient, with no list form.
    ''' </summary>
    <DataMember(Name:="SMTPRecipientEmail", IsRequired:=True)>
    Public Property SMTPRecipientEmail() As String
        Get
            Return _SMTPRecipientEmail
        End Get
        Set(ByVal value As String)
            _SMTPRecipientEmail = value
        End Set
    End Property

    Private _SMTPRecipientName As String
    <DataMember(Name:="SMTPRecipientName", IsRequired:=True)>
    Public Property SMTPRecipientName() As String
        Get
            Return _SMTPRecipientName
        End Get
        Set(ByVal value As String)
            _SMTPRecipientName = value
        End Set
    End Property
End Class
End Namespace
