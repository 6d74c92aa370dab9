' Sends one plain-text email over SMTP using the server, sender and credential settings held in
' this object's properties. Those properties must be assigned before SendEmail is called. Each
' call builds a fresh message and client and disposes both, so one instance can serve many sends.
Imports System.Net.Mail

Namespace AutomatedTasks
Public Class EmailHelper

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Returns True only when SmtpClient.Send completes without throwing. On any exception it
    ''' returns False and writes the message and stack trace to errMsg. errMsg is left untouched on
    ''' success, so callers should initialize it.
    ''' </summary>
    Public Function SendEmail(ByVal recipientName As String, ByVal recipientEmail As String, ByVal subject As String, ByVal message As String, ByRef errMsg As String) As Boolean
        Dim result As Boolean = False
        Dim mailMessage As MailMessage = Nothing
        Dim smtpClient As SmtpClient = Nothing
        Try
            mailMessage = New MailMessage()
            With mailMessage
                ' MailAddress throws for a Nothing, empty or malformed address, so a missing
                ' sender or recipient ends in the Catch rather than at send time.
                .From = New MailAddress(_SMTPSenderEmail, _SMTPSenderName)
                .To.Add(New MailAddress(recipientEmail, recipientName))
                .Subject = subject
                .Body = message
                .IsBodyHtml = False
            End With

            smtpClient = New SmtpClient()

            With smtpClient
                ' SmtpClient rejects a port of 0 or below, so an unassigned SMTPPort (0) fails
                ' here and is reported through errMsg.
                .Port = _SMTPPort
                .Host = _SMTPHost
                .DeliveryMethod = SmtpDeliveryMethod.Network
                .EnableSsl = _SMTPUseSSL
            End With

            ' Credentials are attached only when authentication is on and both user and password
            ' are non-empty. Otherwise the send proceeds with no credentials assigned.
            If (_SMTPAuthenticateUser) Then
                If (Not String.IsNullOrEmpty(_SMTPUser) AndAlso Not String.IsNullOrEmpty(_SMTPPassword)) Then
                    smtpClient.Credentials = New System.Net.NetworkCredential(_SMTPUser, _SMTPPassword)
                End If
            End If

            smtpClient.Send(mailMessage)

            result = True
        Catch ex As Exception
            errMsg = String.Format("Error sending email. Message:{0} StackTrace: {1}", ex.Message, ex.StackTrace)
        Finally
            ' Either object may still be Nothing if construction failed, hence the
            ' null-conditional disposal.
            smtpClient?.Dispose()
            mailMessage?.Dispose()
        End Try
        Return result
    End Function
    Private _SMTPHost As String
    Public Property SMTPHost() As String
        Get
            Return _SMTPHost
        End Get
        Set(ByVal value As String)
            _SMTPHost = value
        End Set
    End Property
    Private _SMTPPort As Integer
    Public Property SMTPPort() As Integer
        Get
            Return _SMTPPort
        End Get
        Set(ByVal value As Integer)
            _SMTPPort = value
        End Set
    End Property
    Private _SMTPUser As String
    Public Property SMTPUser() As String
        Get
            Return _SMTPUser
        End Get
        Set(ByVal value As String)
            _SMTPUser = value
        End Set
    End Property
    Private _SMTPPassword As String
    Public Property SMTPPassword() As String
        Get
            Return _SMTPPassword
        End Get
        Set(ByVal value As String)
            _SMTPPassword = value
        End Set
    End Property
    Private _SMTPSenderName As String
    Public Property SMTPSenderName() As String
        Get
            Return _SMTPSenderName
        End Get
        Set(ByVal value As String)
            _SMTPSenderName = value
        End Set
    End Property
    Private _SMTPSenderEmail As String
    Public Property SMTPSenderEmail() As String
        Get
            Return _SMTPSenderEmail
        End Get
        Set(ByVal value As String)
            _SMTPSenderEmail = value
        End Set
    End Property
    Private _SMTPUseSSL As Boolean
    Public Property SMTPUseSSL() As Boolean
        Get
            Return _SMTPUseSSL
        End Get
        Set(ByVal value As Boolean)
            _SMTPUseSSL = value
        End Set
    End Property
    Private _SMTPAuthenticateUser As Boolean
    Public Property SMTPAuthenticateUser() As Boolean
        Get
            Return _SMTPAuthenticateUser
        End Get
        Set(ByVal value As Boolean)
            _SMTPAuthenticateUser = value
        End Set
    End Property


End Class
End Namespace
