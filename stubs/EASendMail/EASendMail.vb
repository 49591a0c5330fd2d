' Stand-in for the EASendMail mail component, with the members WMail calls. It keeps the
' component's licence check: a message made without a licence code is refused. Otherwise the
' message is sent through System.Net.Mail.
Imports System.Collections.Generic
Imports System.Linq

Namespace EASendMail
    Public Enum MailPriority
        Normal
        High
        Low
    End Enum

    Public Enum SmtpConnectType
        ConnectNormal
        ConnectSSLAuto
        ConnectSTARTTLS
        ConnectDirectSSL
    End Enum

    Public Class MailAddress
        Public ReadOnly Property Address As String

        Public Sub New(ByVal address As String)
            Me.Address = address
        End Sub
    End Class

    ''' <summary>Addresses given as one text, separated by commas or semicolons; empty text gives none.</summary>
    Public Class AddressCollection
        Inherits List(Of MailAddress)

        Public Sub New(ByVal addresses As String)
            For Each part As String In If(addresses, "").Split({","c, ";"c}, StringSplitOptions.RemoveEmptyEntries)
                If part.Trim().Length > 0 Then Add(New MailAddress(part.Trim()))
            Next
        End Sub
    End Class

    Public Class HeaderItem
        Public ReadOnly Property HeaderKey As String
        Public ReadOnly Property HeaderValue As String

        Public Sub New(ByVal key As String, ByVal value As String)
            HeaderKey = key
            HeaderValue = value
        End Sub
    End Class

    Public Class SmtpMail
        Public ReadOnly Property LicenseCode As String
        Public Property From As MailAddress
        Public Property [To] As New AddressCollection("")
        Public Property Cc As New AddressCollection("")
        Public Property Bcc As New AddressCollection("")
        Public Property Subject As String
        Public Property HtmlBody As String
        Public Property TextBody As String
        Public Property Priority As MailPriority
        Public ReadOnly Property Headers As New List(Of HeaderItem)
        Public ReadOnly Property Attachments As New List(Of String)

        Public Sub New(ByVal licenseCode As String)
            Me.LicenseCode = licenseCode
        End Sub

        Public Sub AddAttachment(ByVal fileName As String)
            Attachments.Add(fileName)
        End Sub
    End Class

    Public Class SmtpServer
        Public Property Server As String
        Public Property Port As Integer = 25
        Public Property User As String
        Public Property Password As String
        Public Property ConnectType As SmtpConnectType
        Public Property HeloDomain As String = Environment.MachineName

        Public Sub New(ByVal server As String)
            Me.Server = server
        End Sub
    End Class

    ''' <summary>The connection ended before the mail was sent; the licence refusal comes as this.</summary>
    Public Class SmtpTerminatedException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    ''' <summary>The server answered with an error.</summary>
    Public Class SmtpServerException
        Inherits Exception
        Public ReadOnly Property ErrorMessage As String

        Public Sub New(ByVal errorMessage As String, ByVal inner As Exception)
            MyBase.New(errorMessage, inner)
            Me.ErrorMessage = errorMessage
        End Sub
    End Class

    Public Class SmtpClient
        Public Sub SendMail(ByVal server As SmtpServer, ByVal mail As SmtpMail)
            If String.IsNullOrEmpty(mail.LicenseCode) Then
                Throw New SmtpTerminatedException("The mail component has no licence code, so it does not send.")
            End If
            Using message As New System.Net.Mail.MailMessage()
                message.From = New System.Net.Mail.MailAddress(mail.From.Address)
                For Each a As MailAddress In mail.To : message.To.Add(a.Address) : Next
                For Each a As MailAddress In mail.Cc : message.CC.Add(a.Address) : Next
                For Each a As MailAddress In mail.Bcc : message.Bcc.Add(a.Address) : Next
                message.Subject = mail.Subject
                message.IsBodyHtml = mail.HtmlBody IsNot Nothing
                message.Body = If(mail.HtmlBody, mail.TextBody)
                message.Priority = CType([Enum].Parse(GetType(System.Net.Mail.MailPriority), mail.Priority.ToString()), System.Net.Mail.MailPriority)
                For Each h As HeaderItem In mail.Headers
                    ' A folded header value is unfolded; line breaks are not allowed inside a value here.
                    message.Headers.Add(h.HeaderKey, h.HeaderValue.Replace(vbCrLf & vbTab, " ").Replace(vbCrLf, " "))
                Next
                For Each file As String In mail.Attachments
                    message.Attachments.Add(New System.Net.Mail.Attachment(file))
                Next
                Using client As New System.Net.Mail.SmtpClient(server.Server, server.Port)
                    client.EnableSsl = server.ConnectType <> SmtpConnectType.ConnectNormal
                    If Not String.IsNullOrEmpty(server.User) Then client.Credentials = New System.Net.NetworkCredential(server.User, server.Password)
                    Try
                        client.Send(message)
                    Catch ex As System.Net.Mail.SmtpException
                        Throw New SmtpServerException(ex.Message, ex)
                    End Try
                End Using
            End Using
        End Sub
    End Class
End Namespace
