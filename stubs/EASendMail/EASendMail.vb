' Stand-in for the EASendMail mail component, with the members WMail calls. It can't tell a real
' licence code from any other, so it refuses every message, whatever code it was made with, and
' sends nothing.
Imports System.Collections.Generic

Namespace EASendMail
    Public Enum MailPriority
        Normal
    End Enum

    Public Enum SmtpConnectType
        ConnectSSLAuto
    End Enum

    Public Class MailAddress
        Public Sub New(ByVal address As String)
        End Sub
    End Class

    Public Class AddressCollection
        Inherits List(Of MailAddress)

        Public Sub New(ByVal addresses As String)
        End Sub
    End Class

    Public Class HeaderItem
        Public Sub New(ByVal key As String, ByVal value As String)
        End Sub
    End Class

    Public Class SmtpMail
        Public Property From As MailAddress
        Public Property [To] As AddressCollection
        Public Property Cc As AddressCollection
        Public Property Bcc As AddressCollection
        Public Property Subject As String
        Public Property HtmlBody As String
        Public Property TextBody As String
        Public Property Priority As MailPriority
        Public ReadOnly Property Headers As New List(Of HeaderItem)

        Public Sub New(ByVal licenseCode As String)
        End Sub

        Public Sub AddAttachment(ByVal fileName As String)
        End Sub
    End Class

    Public Class SmtpServer
        Public Property Port As Integer
        Public Property User As String
        Public Property Password As String
        Public Property ConnectType As SmtpConnectType
        Public Property HeloDomain As String = Environment.MachineName

        Public Sub New(ByVal server As String)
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
    End Class

    Public Class SmtpClient
        ''' <summary>Refuses every message: the licence check stays in force.</summary>
        Public Sub SendMail(ByVal server As SmtpServer, ByVal mail As SmtpMail)
            Throw New SmtpTerminatedException("The mail component's licence code is not valid, so it does not send.")
        End Sub
    End Class
End Namespace
