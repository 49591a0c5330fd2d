Imports System.Net
Imports System.Net.Mail
''' <summary>
''' Collects the sender, recipients, content and login of one e-mail as properties, then sends it
''' through one of two methods that read those properties at call time. Set every property a method
''' reads before calling it, because nothing is validated when a property is assigned.
''' </summary>
Public Class clsEmailViaGmail

    Private msEmailSender As String
    Public Property EmailSender() As String
        Get
            Return msEmailSender
        End Get
        Set(ByVal value As String)
            msEmailSender = value
        End Set
    End Property
    Private msEmailSenderName As String
    Public Property EmailSenderName() As String
        Get
            Return msEmailSenderName
        End Get
        Set(ByVal value As String)
            msEmailSenderName = value
        End Set
    End Property

    Private msEmailReplyTo As String
    Public Property EmailReplyTo() As String
        Get
            Return msEmailReplyTo
        End Get
        Set(ByVal value As String)
            msEmailReplyTo = value
        End Set
    End Property

    Private msEmailRecipient As String
    Public Property EmailRecipient() As String
        Get
            Return msEmailRecipient
        End Get
        Set(ByVal value As String)
            msEmailRecipient = value
        End Set
    End Property

    Private msEmailRecipientCC As String
    Public Property EmailRecipientCC() As String
        Get
            Return msEmailRecipientCC
        End Get
        Set(ByVal value As String)
            msEmailRecipientCC = value
        End Set
    End Property
    Private msEmailRecipientBCC As String
    Public Property EmailRecipientBCC() As String
        Get
            Return msEmailRecipientBCC
        End Get
        Set(ByVal value As String)
            msEmailRecipientBCC = value
        End Set
    End Property
    Private msEmailSubject As String
    Public Property EmailSubject() As String
        Get
            Return msEmailSubject
        End Get
        Set(ByVal value As String)
            msEmailSubject = value
        End Set
    End Property
    Private msEmailBody As String
    Public Property EmailBody() As String
        Get
            Return msEmailBody
        End Get
        Set(ByVal value As String)
            msEmailBody = value
        End Set
    End Property

    ''' <summary>
    ''' Only SendMailViaGmail reads this flag; SendMail2 always marks the body as HTML.
    ''' </summary>
    Private mbEmailBodyHTML As Boolean
    Public Property EmailBodyHTML() As Boolean
        Get
            Return mbEmailBodyHTML
        End Get
        Set(ByVal value As Boolean)
            mbEmailBodyHTML = value
        End Set
    End Property
    Private msPassword As String
    Public Property Password() As String
        Get
            Return msPassword
        End Get
        Set(ByVal value As String)
            msPassword = value
        End Set
    End Property
    ''' <summary>
    ''' UserName and Password form the NetworkCredential that SendMailViaGmail uses to log in to the
    ''' SMTP server.
    ''' </summary>
    Private msUserName As String
    Public Property UserName() As String
        Get
            Return msUserName
        End Get
        Set(ByVal value As String)
            msUserName = value
        End Set
    End Property
    Private mbEnableSsl As Boolean
    Public Property EnableSsl() As Boolean
        Get
            Return mbEnableSsl
        End Get
        Set(ByVal value As Boolean)
            mbEnableSsl = value
        End Set
    End Property
    Private msSMTPPort As String
    Public Property SMTPPort() As String
        Get
            Return msSMTPPort
        End Get
        Set(ByVal value As String)
            msSMTPPort = value
        End Set
    End Property
    ''' <summary>
    ''' Builds the message from the properties and sends it through smtp.gmail.com on port 587 with
    ''' SSL, logged in with UserName and Password. Returns "Success", or the fixed prefix followed
    ''' by the exception message if sending fails. Only the send is inside the Try: a Nothing or
    ''' malformed EmailSender, EmailRecipient or EmailReplyTo throws from the address constructors
    ''' before it, and that exception reaches the caller.
    ''' </summary>
    Public Function SendMailViaGmail() As String
        Dim msg As MailMessage = New MailMessage()
        Dim eMsg As String
        msg.From = New MailAddress(EmailSender, EmailSenderName)
        ' MailAddressCollection.Add accepts a comma-separated list, so EmailRecipient,
        ' EmailRecipientCC and EmailRecipientBCC may each hold several addresses.
        msg.To.Add(EmailRecipient)
        ' CC, BCC and Reply-To are optional; a Nothing or empty value simply leaves that header
        ' out.
        If Not String.IsNullOrEmpty(EmailRecipientCC) Then
            msg.CC.Add(EmailRecipientCC)
        End If
        If Not String.IsNullOrEmpty(EmailRecipientBCC) Then
            msg.Bcc.Add(EmailRecipientBCC)
        End If
        If Not String.IsNullOrEmpty(EmailReplyTo) Then
            msg.ReplyTo = New MailAddress(EmailReplyTo)
        End If
        msg.Subject = EmailSubject
        msg.Body = EmailBody
        msg.IsBodyHtml = EmailBodyHTML
        Dim client As SmtpClient = New SmtpClient
        client.Host = "smtp.gmail.com"
        client.Port = 587
        client.EnableSsl = True

        client.Credentials = New NetworkCredential(UserName, Password)
        Try
            client.Send(msg)
            eMsg = "Success"
        Catch ex As Exception
            eMsg = ("Exception raised while trying to connect to the SMTP server. - " & ex.Message)
        End Try
        Return eMsg
    End Function
    Public Function SendMail2() As String
        'Sender and recipient email addresses
        Dim senderAddress As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(EmailSender.ToString())
        Dim recipientAddress As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(EmailRecipient.ToString())
        Dim mailMessage As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage(senderAddress, recipientAddress)
        Dim sMessage As String
        mailMessage.Subject = EmailSubject
        mailMessage.Body = EmailBody
        mailMessage.IsBodyHtml = True
        Using (mailMessage)
            Dim smtpClient As System.Net.Mail.SmtpClient = New System.Net.Mail.SmtpClient
            smtpClient.DeliveryMethod = System.Net.Mail.SmtpDeliveryMethod.Network
            smtpClient.Host = "127.0.0.1"
            Try
                smtpClient.Send(mailMessage)
                sMessage = "Success"
            Catch ex As Exception
                sMessage = ("Exception raised while trying to connect to the SMTP server. - " & ex.Message)
            End Try
        End Using
        Return sMessage
    End Function
End Class
