''' <summary>
''' Holds the settings for one outgoing email: sender, To and CC addresses, subject, body and an
''' HTML flag, plus the SMTP user name, password, SSL switch and port. Each property simply gets or
''' sets its own private field with no validation. An unset string reads as Nothing and an unset
''' Boolean reads as False. The class sends nothing itself and only carries these values.
''' </summary>
Public Class SendEmailsGeneral
    Inherits MLClassInherit
    Private msEmailSender As String
    Private msEmailRecipient As String
    Private msEmailRecipientCC As String
    Private msEmailSubject As String
    Private msEmailBody As String
    Private mbEmailBodyHTML As Boolean
    Private msPassword As String 'Required for gmail.com smtp
    Private msUserName As String  'Required for gmail.com smtp
    Private mbEnableSsl As Boolean 'Required for gmail.com smtp
    ''' <summary>
    ''' The port is kept as text, so it has to be converted to a number wherever a connection is
    ''' opened.
    ''' </summary>
    Private msSMTPPort As String 'Required for gmail.com smtp

    Public Property EmailSender As String
        Get
            Return msEmailSender
        End Get
        Set(value As String)
            msEmailSender = value
        End Set
    End Property
    Public Property EmailRecipient As String
        Get
            Return msEmailRecipient
        End Get
        Set(value As String)
            msEmailRecipient = value
        End Set
    End Property
    ''' <summary>
    ''' Holds a single string, and nothing here splits or checks multiple CC addresses.
    ''' </summary>
    Public Property EmailRecipientCC As String
        Get
            Return msEmailRecipientCC
        End Get
        Set(value As String)
            msEmailRecipientCC = value
        End Set
    End Property
    Public Property EmailSubject As String
        Get
            Return msEmailSubject
        End Get
        Set(value As String)
            msEmailSubject = value
        End Set
    End Property
    Public Property EmailBody As String
        Get
            Return msEmailBody
        End Get
        Set(value As String)
            msEmailBody = value
        End Set
    End Property
    ''' <summary>
    ''' Stores only the flag; nothing here checks whether EmailBody actually contains markup.
    ''' </summary>
    Public Property EmailBodyHTML As Boolean
        Get
            Return mbEmailBodyHTML
        End Get
        Set(value As Boolean)
            mbEmailBodyHTML = value
        End Set
    End Property

    'Required for gmail.com smtp
    Public Property Password As String
        Get
            Return msPassword
        End Get
        Set(value As String)
            msPassword = value
        End Set
    End Property
    'Required for gmail.com smtp
    Public Property UserName As String
        Get
            Return msUserName
        End Get
        Set(value As String)
            msUserName = value
        End Set
    End Property
    Public Property EnableSsl As Boolean
        Get
            Return mbEnableSsl
        End Get
        Set(value As Boolean)
            mbEnableSsl = value
        End Set
    End Property
    Public Property SMTPPort As String
        Get
            Return msSMTPPort
        End Get
        Set(value As String)
            msSMTPPort = value
        End Set
    End Property
End Class
