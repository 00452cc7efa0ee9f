Imports Calranex.Utility

Public Class EmailNotificationsTests

    ''' <summary>The SMTP stand-in started by stubs/start-standins.sh writes every message it accepts here.</summary>
    Public Const strMailLog As String = "/tmp/BulkPWEdit-smtp.log"

    Public Shared Function MailLogText() As String
        ' The pause gives the SMTP server started for the tests time to write the message it
        ' accepted before the log is read.
        Threading.Thread.Sleep(300)
        Return IO.File.ReadAllText(strMailLog)
    End Function

    <Fact>
    Public Sub SendMailDeliversToTheSmtpServer()
        Dim strError As String = ""
        Dim strSubject As String = "Test " & Guid.NewGuid().ToString("N")
        Assert.True(EmailNotifications.SendMail("127.0.0.1", "mailer", "pw", 25, "jsmith@example.test", strSubject, "Your PIN is 482915", "admin@example.test", "", strError, False, False), strError)
        Dim strLog As String = MailLogText()
        ' Searches backwards from the unique subject to the nearest MESSAGE FOLLOWS marker, so
        ' only this test's message is checked and not earlier ones in the shared log.
        Dim strMessage As String = strLog.Substring(strLog.LastIndexOf("MESSAGE FOLLOWS", strLog.IndexOf(strSubject)))
        Assert.Contains("482915", strMessage)
        Assert.Contains("jsmith@example.test", strMessage)
        Assert.Contains("admin@example.test", strMessage)
    End Sub

    <Fact>
    Public Sub SendMailToAClosedPortReturnsTheReason()
        Dim strError As String = ""
        ' Nothing listens on port 9 here, so the send must fail and fill strError with a non-empty
        ' reason.
        Assert.False(EmailNotifications.SendMail("127.0.0.1", "", "", 9, "jsmith@example.test", "s", "b", "admin@example.test", "", strError, False, False))
        Assert.NotEqual("", strError)
    End Sub

End Class
