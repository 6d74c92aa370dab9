''' <summary>
''' Sends mail through EmailHelper to a throwaway SMTP server on loopback and checks the sender,
''' recipient, subject and body as received. It then shows that a failed send returns False and
''' reports the error through the ByRef errMsg rather than throwing.
''' </summary>
Public Class EmailHelperTests

    <Fact>
    Public Sub SendEmail_DeliversToTheSmtpServer()
        ' A random port avoids clashes with other SMTP listeners or parallel tests, and Using
        ' stops the server at the end.
        Using server = Configuration.Configure().WithAddress(Net.IPAddress.Loopback).WithRandomPort().Build()
            Dim helper As New EmailHelper With {.SMTPHost = "127.0.0.1", .SMTPPort = server.Configuration.Port, .SMTPSenderName = "Scheduler", .SMTPSenderEmail = "scheduler@example.com"}
            Dim errMsg As String = Nothing

            Assert.True(helper.SendEmail("Ops", "ops@example.com", "Task done", "The deposit task ran.", errMsg))
            Assert.Null(errMsg)

            Dim received = server.ReceivedEmail.Single()
            Assert.Equal("scheduler@example.com", received.FromAddress.Address)
            Assert.Equal("ops@example.com", received.ToAddresses.Single().Address)
            Assert.Equal("Task done", received.Subject)
            Assert.Equal("The deposit task ran.", received.MessageParts.Single().BodyData.Trim())
        End Using
    End Sub

    <Fact>
    Public Sub EmptyRecipient_ReturnsFalseWithTheError()
        Dim helper As New EmailHelper With {.SMTPHost = "127.0.0.1", .SMTPPort = 25, .SMTPSenderEmail = "scheduler@example.com"}
        Dim errMsg As String = Nothing

        Assert.False(helper.SendEmail("Ops", "", "Task done", "Body", errMsg))
        ' No server is started for this test; it relies only on the empty recipient making
        ' SendEmail fail and fill errMsg.
        Assert.StartsWith("Error sending email. Message:", errMsg)
    End Sub

End Class
