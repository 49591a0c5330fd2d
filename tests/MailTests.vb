''' <summary>
''' Debian's aiosmtpd on 127.0.0.1:25 (the port several routes fix), keeping each message in a maildir.
''' </summary>
Public Class LocalSmtpServer
    Implements IDisposable
    ''' <summary>
    ''' Each fixture gets its own folder; the Mailbox handler files each arriving message under its
    ''' "new" subfolder.
    ''' </summary>
    Public ReadOnly MailDir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
    Private ReadOnly server As Process

    Public Sub New()
        ' The interpreter starts directly, without the shell, so Dispose holds a Process handle it
        ' can kill.
        server = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox {MailDir}") With {.UseShellExecute = False})
        ' Blocks until port 25 accepts connections, so the first test does not race the server's
        ' start.
        SqlServerFixture.WaitFor(25)
    End Sub

    ''' <summary>The raw text of the message that arrived with this subject.</summary>
    Public Function Received(subject As String) As String
        ' Polls 50 times at 100 ms, about five seconds, because delivery is asynchronous; on
        ' timeout it returns Nothing and the caller's Contains then fails.
        For i As Integer = 1 To 50
            ' Matching is on the subject header text anywhere in the message, so every test uses a
            ' distinct subject.
            Dim found = Directory.GetFiles(Path.Combine(MailDir, "new")).Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(t) t.Contains("Subject: " & subject))
            If found IsNot Nothing Then Return found
            Threading.Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
    End Sub
End Class

Public Class MailTests
    Implements IClassFixture(Of LocalSmtpServer)
    Private ReadOnly smtp As LocalSmtpServer

    Public Sub New(server As LocalSmtpServer)
        smtp = server
    End Sub

    ''' <summary>
    ''' Shared settings aim every message at the local server on port 25 without SSL and with an
    ''' HTML body; only provider and subject vary.
    ''' </summary>
    Private Function Mail(provider As String, subject As String) As WMail
        Return New WMail With {.ProviderName = provider, .MailFrom = "shop@example.com", .MailTo = "ana@example.com", .MailSubject = subject, .MailBody = "<b>hi</b>",
            .MailServerOutgoing = "127.0.0.1", .MailServerOutgoingPort = 25, .SSLConnection = False, .BodyHTML = True}
    End Function

    <Fact>
    Public Sub H1_EasmRoutesAnswerWithTheLicenceRefusal()
        ' These three provider routes answer with the licence refusal text instead of sending, and
        ' an unrecognised provider returns Nothing.
        For Each provider As String In {"easm", "apc", "easm_bluehostcpanel"}
            Dim answer As String = Mail(provider, "Licensed " & provider).SendMail()
            Assert.Equal("The mail component's licence code is not valid, so it does not send.", answer)
        Next
        Assert.Null(Mail("unknown", "x").SendMail())
    End Sub

    <Fact>
    Public Sub H1_RelayAndSendEmailDeliver()
        Dim order As String = Path.Combine(smtp.MailDir, "relay-order.txt")
        File.WriteAllText(order, "two pens")
        Dim relay As WMail = Mail("godaddyrelay", "Relay order")
        relay.MailAttachments = order
        ' Success is reported with the resource string, and the raw message must name the
        ' attachment file.
        Assert.Equal(ResXUI.easm_messagesentsuccessfully, relay.SendMail())
        Assert.Contains("To: ana@example.com", smtp.Received("Relay order"))
        Assert.Contains("relay-order.txt", smtp.Received("Relay order"))
        Assert.True(WMail.SendEmail("shop@example.com", "bob@example.com", "Plain note", "text", "", "", Port:=25, EnableSsl:=False, Host:="127.0.0.1"))
        Assert.Contains("bob@example.com", smtp.Received("Plain note"))
        ' The lower bound is inclusive and the upper bound exclusive, giving a six-digit code from
        ' 100000 to 999999.
        Assert.InRange(New WMail().GenerateOTP(100000, 1000000), 100000, 999999)
    End Sub

    <Fact>
    Public Sub H2_SendMail2ReachesTheLocalServer()
        Dim gmail As New clsEmailViaGmail With {.EmailSender = "shop@example.com", .EmailRecipient = "cy@example.com", .EmailSubject = "Local copy", .EmailBody = "body"}
        Assert.Equal("Success", gmail.SendMail2())
        Assert.Contains("cy@example.com", smtp.Received("Local copy"))
    End Sub

    <Fact>
    Public Sub H3_WebRuntimeMailRoutes()
        ' The SMTP port is passed as text, and the unused CC fields and credentials are empty
        ' strings.
        Dim web As New WebRuntime With {.EmailSender = "shop@example.com", .EmailRecipientCC1 = "dee@example.com", .EmailRecipientCC2 = "", .EmailRecipientCC3 = "",
            .EmailSubject = "Runtime one", .EmailBody = "<p>one</p>", .EmailBodyHTML = True, .EmailServerHostOutgoing = "127.0.0.1", .EmailPassword = "", .EmailUserName = "", .EmailSMTPPort = "25"}
        Assert.Equal("Success", web.SendMail_1())
        Assert.Contains("dee@example.com", smtp.Received("Runtime one"))
        web.EmailSubject = "Runtime two"
        Assert.Equal("Success", web.SendMail_2())
        Assert.Contains("dee@example.com", smtp.Received("Runtime two"))
        ' Nothing in the CC fields, instead of empty strings, must still send successfully.
        web.EmailRecipientCC2 = Nothing : web.EmailRecipientCC3 = Nothing : web.EmailSubject = "Runtime three"
        Assert.Equal("Success", web.SendMail_2())
    End Sub
End Class
