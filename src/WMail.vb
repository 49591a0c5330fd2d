' Sends e-mail over SMTP through either the EASendMail library or System.Net.Mail, and produces
' random numeric one-time codes. The instance properties hold one message's addresses, server,
' port, credentials, body and attachment list, and SendMail picks a shared sender from
' ProviderName and passes those properties to it, so they must be set before calling it.
' SendMail_easm and SendMail_godaddyrelay report the outcome as a string, either a resource
' success text or an exception message, instead of throwing. SendEmail returns True or lets
' exceptions propagate. SendMail_easm_bluehostcpanel and the three Via functions only forward to
' those senders.
Option Infer Off

Imports System.Net
Imports System.Net.Mail
Imports EASendMail

Public Class WMail

#Region "Declarations - Fields"

    ''' <summary>
    ''' Compared case-sensitively in SendMail, so only the exact lowercase keys listed there send
    ''' anything.
    ''' </summary>
    Public Property ProviderName As String = String.Empty
    Public Property ProviderAPIKey As String = String.Empty

    Public Property MailCampaign As String = String.Empty
    Public Property MailRoute As String = String.Empty
    ''' <summary>
    ''' Not read by any sender in this class.
    ''' </summary>
    Public Property MailUnicode As Integer = 0

    Public Property TemplateFile As String = String.Empty
    Public Property TemplateName As String = String.Empty
    Public Property TemplateApproved As String = String.Empty

    Public Property BodyHTML As Boolean = False
    Public Property SSLConnection As Boolean = True

    Public Property MailFrom As String = String.Empty
    ''' <summary>
    ''' Display names are read only on the godaddyrelay route, and each pairs with the single
    ''' address in the property just above it.
    ''' </summary>
    Public Property MailFromDisplayName As String = String.Empty
    Public Property MailTo As String = String.Empty
    Public Property MailToDisplayName As String = String.Empty
    Public Property MailToCC As String = String.Empty
    Public Property MailToCCDisplayName As String = String.Empty
    Public Property MailToBCC As String = String.Empty
    Public Property MailToBCCDisplayName As String = String.Empty

    Public Property MailToBCC1 As String = String.Empty
    Public Property MailToBCC2 As String = String.Empty
    Public Property MailToBCC3 As String = String.Empty
    Public Property MailToBCC4 As String = String.Empty

    Public Property MailSubject As String = String.Empty
    Public Property MailBody As String = String.Empty
    ''' <summary>
    ''' Holds comma-separated file paths, and Nothing or an empty string means no attachments.
    ''' </summary>
    Public Property MailAttachments As String = Nothing

    ''' <summary>
    ''' Has no initializer, so it is 0 unless set, and SendMail passes it explicitly, so the
    ''' senders' optional default of 25 never applies on that path.
    ''' </summary>
    Public Property MailServerOutgoingPort As Integer
    Public Property MailServerIncomingPort As Integer

    Public Property MailServerIncoming As String = String.Empty
    Public Property MailServerOutgoing As String = String.Empty

    Public Property UserName As String = String.Empty
    Public Property Password As String = String.Empty

    Public Property PostURI As String = String.Empty
    Public Property PostData As String = String.Empty
    Public Property PostResponse As String = String.Empty

    Public Property ScheduleDateTime As DateTime

    Public Enum SendEmailServiceProviderEnumConst
        Gmail

    End Enum

#End Region

#Region "Declarations - Methods"

    ''' <summary>
    ''' Returns a value in the half-open range [Min, Max) using cryptographic randomness. For
    ''' example, Min 1000 and Max 10000 give Range 9000 and a result from 1000 to 9999, and Min
    ''' equal to Max returns Min.
    ''' </summary>
    Public Function GenerateOTP(ByVal Min As Integer, ByVal Max As Integer) As Integer

        Dim Numeric As Integer

        Try
            If Min > Max Then
                Throw New ArgumentOutOfRangeException("Min")
            End If
            Numeric = Min
            If Max > Min Then
                ' Eight bytes are drawn so that BitConverter can read them as one UInt64.
                Dim RandomBytes(7) As Byte
                Using Generator As New System.Security.Cryptography.RNGCryptoServiceProvider()
                    Generator.GetBytes(RandomBytes)
                End Using
                ' The subtraction is done in Long so that Max minus Min cannot overflow Integer,
                ' for example when Min is Integer.MinValue.
                Dim Range As ULong = CULng(CLng(Max) - CLng(Min))
                ' The Mod result is below Range, so adding it back to Min stays within Integer
                ' range and CInt does not overflow.
                Numeric = CInt(CLng(Min) + CLng(BitConverter.ToUInt64(RandomBytes, 0) Mod Range))
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Numeric

    End Function

    Public Function SendMail() As String

        Dim sResult As String

        Try

            ' Any other ProviderName, including an empty one, matches no Case, so sResult stays
            ' Nothing and SendMail returns Nothing without sending.
            Select Case Me.ProviderName

                ' "apc" and "easm" take the identical EASendMail path.
                Case "apc"
                    sResult = SendMail_easm(Me.MailFrom, Me.MailTo, Me.MailToCC, Me.MailToBCC, _
                  Me.MailServerOutgoing, Me.UserName, Me.Password, Me.MailSubject, Me.MailBody, Me.BodyHTML, Me.SSLConnection, Me.MailAttachments, Me.MailServerOutgoingPort)

                Case "easm"
                    sResult = SendMail_easm(Me.MailFrom, Me.MailTo, Me.MailToCC, Me.MailToBCC, _
                  Me.MailServerOutgoing, Me.UserName, Me.Password, Me.MailSubject, Me.MailBody, Me.BodyHTML, Me.SSLConnection, Me.MailAttachments, Me.MailServerOutgoingPort)

                Case "godaddyrelay"
                    ' This is the only route that forwards the display-name properties.
                    sResult = SendMail_godaddyrelay(Me.MailFrom, Me.MailFromDisplayName, Me.MailTo, Me.MailToDisplayName, Me.MailToCC, Me.MailToCCDisplayName, Me.MailToBCC, Me.MailToBCCDisplayName, _
                  Me.MailServerOutgoing, Me.UserName, Me.Password, Me.MailSubject, Me.MailBody, Me.BodyHTML, Me.SSLConnection, Me.MailAttachments, Me.MailServerOutgoingPort)

                Case "easm_bluehostcpanel"
                    sResult = SendMail_easm_bluehostcpanel(Me.MailFrom, Me.MailTo, Me.MailToCC, Me.MailToBCC, _
                  Me.MailServerOutgoing, Me.UserName, Me.Password, Me.MailSubject, Me.MailBody, Me.BodyHTML, Me.SSLConnection, Me.MailAttachments, Me.MailServerOutgoingPort)

            End Select

        Catch ex As Exception
            Throw ex
        End Try

        Return sResult

    End Function

    ''' <summary>
    ''' Builds an EASendMail message and server from the arguments and sends it. Every exception is
    ''' caught and its message returned, so a caller detects success only by comparing the result
    ''' with ResXUI.easm_messagesentsuccessfully.
    ''' </summary>
    Public Shared Function SendMail_easm(sFrom As String, sTo As String, sCc As String, sBcc As String, _
                                         sServer As String, sUserName As String, sPassword As String, _
                                         sSubject As String, _
                                         sBodyText As String, bBodyHTML As Boolean, bSSLConnection As Boolean, _
                                         Optional Attachments As String = Nothing, Optional iPortOutgoing As Integer = 25) As String

        Dim sResult As String = Nothing
        ' The mail object is built with the library license key taken from the resources.
        Dim objSmtpMail As New SmtpMail(ResXUI.easm_lickey)
        Dim objSmtpClient As New EASendMail.SmtpClient


        Try

            objSmtpMail.From = New EASendMail.MailAddress(sFrom)
            ' AddressCollection takes each field as one string, so a field can hold several
            ' addresses in one list.
            objSmtpMail.To = New AddressCollection(sTo)
            objSmtpMail.Cc = New AddressCollection(sCc)
            objSmtpMail.Bcc = New AddressCollection(sBcc)

            objSmtpMail.Subject = sSubject

            If bBodyHTML Then
                objSmtpMail.HtmlBody = sBodyText
            Else
                objSmtpMail.TextBody = sBodyText
            End If

            ' In Visual Basic, comparing a String with Nothing by = is also true for an empty
            ' string, so both skip attachments.
            If Not (Attachments = Nothing) Then
                Dim splittedAttachments As String()
                splittedAttachments = Split(Attachments, ",")
                Dim aAttachment As Integer = 0
                Dim xAttachment As Integer = splittedAttachments.Length - 1
                'AddingAttachment in the mailMessage
                For aAttachment = 0 To xAttachment
                    objSmtpMail.AddAttachment(splittedAttachments(aAttachment))
                Next
            End If

            Dim oServer As New SmtpServer(sServer)

            ' Authentication is set only when both values are non-empty. Because And does not
            ' short-circuit, a Nothing user name or password throws here, and the final Catch
            ' returns that message.
            If sUserName.Length > 0 And sPassword.Length > 0 Then
                oServer.User = sUserName
                oServer.Password = sPassword
            End If

            ' When the flag is False, ConnectType is left at the library's default.
            If bSSLConnection Then
                oServer.ConnectType = SmtpConnectType.ConnectSSLAuto
            End If

            oServer.Port = iPortOutgoing

            'sending email using delivery header
            Dim MyCultureInfo As New Globalization.CultureInfo("en-US")
            Dim sMostRecent As String = System.DateTime.Now.ToString("ddd, dd MMM yyyy HH:mm:ss zzz", MyCultureInfo)
            ' Removes the colon from the zzz offset, so that "+05:30" becomes "+0530", the form
            ' used in mail date headers.
            sMostRecent = sMostRecent.Remove(sMostRecent.Length - 3, 1)
            Dim sReceived As String = String.Format("from {0} ([127.0.0.1]) by {0} ([127.0.0.1]) with SMTPSVC;" & vbCrLf & vbTab & " {1}", oServer.HeloDomain, sMostRecent)

            ' Index 0 places this Received line before every other header of the message.
            objSmtpMail.Headers.Insert(0, New HeaderItem("Received", sReceived))
            objSmtpMail.Priority = EASendMail.MailPriority.Normal

            objSmtpClient.SendMail(oServer, objSmtpMail)
            sResult = ResXUI.easm_messagesentsuccessfully

        Catch ep As SmtpTerminatedException
            ' The Catch clauses run in order, from the most specific library exceptions to the
            ' general one, and each returns only the error text.
            sResult = ep.Message
        Catch es As SmtpServerException
            sResult = es.ErrorMessage
        Catch ex1 As System.Net.Sockets.SocketException
            sResult = ex1.Message
        Catch ex2 As System.ComponentModel.Win32Exception
            sResult = ex2.Message
        Catch ex As Exception
            sResult = ex.Message
        End Try

        Return sResult

    End Function

    ''' <summary>
    ''' Sends one message through System.Net.Mail to one To address and at most one CC and one BCC
    ''' address, each with a display name. The body is always marked as HTML, and any exception
    ''' comes back as its message.
    ''' </summary>
    Public Shared Function SendMail_godaddyrelay(sFrom As String, sMailFromDisplayName As String, sTo As String, sToDisplaName As String, sCc As String, sCcDisplaName As String, sBcc As String, sBccDisplaName As String, _
                                         sServer As String, sUserName As String, sPassword As String, _
                                         sSubject As String,
                                         sBodyText As String, bBodyHTML As Boolean, bSSLConnection As Boolean,
                                         Optional Attachments As String = Nothing, Optional iPortOutgoing As Integer = 25) As String

        Dim client As System.Net.Mail.SmtpClient
        Dim mail As System.Net.Mail.MailMessage
        Dim sResult As String

        Try
            mail = New System.Net.Mail.MailMessage()

            With mail

                .From = New System.Net.Mail.MailAddress(sFrom, sMailFromDisplayName)
                .To.Add(New System.Net.Mail.MailAddress(sTo, sToDisplaName))
                ' String.IsNullOrEmpty also accepts Nothing, so a missing CC or BCC is skipped
                ' instead of throwing.
                If Not String.IsNullOrEmpty(sCc) Then
                    .CC.Add(New System.Net.Mail.MailAddress(sCc, sCcDisplaName))
                End If
                If Not String.IsNullOrEmpty(sBcc) Then
                    .Bcc.Add(New System.Net.Mail.MailAddress(sBcc, sBccDisplaName))
                End If
                .Subject = sSubject
                .IsBodyHtml = True
                .Body = sBodyText
                ' Paths are split on commas and passed as they are, as in SendMail_easm.
                If Not String.IsNullOrEmpty(Attachments) Then
                    For Each sAttachment As String In Split(Attachments, ",")
                        .Attachments.Add(New System.Net.Mail.Attachment(sAttachment))
                    Next
                End If
            End With

            client = New System.Net.Mail.SmtpClient(sServer, iPortOutgoing)
            ' Credentials are attached only when both values are present, so otherwise the client
            ' connects without explicit credentials.
            If Not String.IsNullOrEmpty(sUserName) And Not String.IsNullOrEmpty(sPassword) Then
                client.Credentials = New NetworkCredential(sUserName, sPassword)
            End If
            client.Send(mail)
            sResult = ResXUI.easm_messagesentsuccessfully

        Catch ex As Exception
            sResult = ex.Message
        End Try

        ' Return result
        Return sResult

    End Function

    ''' <summary>
    ''' Forwards all arguments unchanged to SendMail_easm and returns that result.
    ''' </summary>
    Public Shared Function SendMail_easm_bluehostcpanel(sFrom As String, sTo As String, sCc As String, sBcc As String, _
                                       sServer As String, sUserName As String, sPassword As String, _
                                       sSubject As String, _
                                       sBodyText As String, bBodyHTML As Boolean, bSSLConnection As Boolean, _
                                       Optional Attachments As String = Nothing, Optional iPortOutgoing As Integer = 25) As String

        Dim sResult As String

        Try
            sResult = SendMail_easm(sFrom, sTo, sCc, sBcc, sServer, sUserName, sPassword, sSubject, sBodyText, bBodyHTML, bSSLConnection, Attachments, iPortOutgoing)
        Catch ex As Exception
            sResult = ex.Message
        End Try

        Return sResult

    End Function

    ''' <summary>
    ''' Sends a plain-text message with at most one attachment path. It returns True on success,
    ''' rethrows SmtpException, and lets other exceptions such as a bad address format propagate
    ''' uncaught.
    ''' </summary>
    Public Shared Function SendEmail(From As String, [To] As String, Subject As String, Body As String, _
                                UserName As String, Password As String, _
                                Optional Attachment As String = Nothing, _
                                Optional UseDefaultCredentials As Boolean = False, _
                                Optional Port As Short = 587, _
                                Optional EnableSsl As Boolean = True, _
                                Optional Host As String = "smtp.gmail.com") As Boolean

        Dim Smtp As System.Net.Mail.SmtpClient
        Dim Message As System.Net.Mail.MailMessage

        Try

            Smtp = New System.Net.Mail.SmtpClient
            Message = New System.Net.Mail.MailMessage

            With Smtp
                ' UseDefaultCredentials is set first because its setter replaces Credentials. The
                ' NetworkCredential assigned next is therefore what the client ends up holding,
                ' even when the flag is True.
                .UseDefaultCredentials = UseDefaultCredentials
                .Credentials = New NetworkCredential(UserName, Password)
                .Port = Port
                .EnableSsl = EnableSsl
                .Host = Host
            End With

            Message = New System.Net.Mail.MailMessage
            With Message
                .From = New System.Net.Mail.MailAddress(From)
                ' The string overload of Add parses a comma-separated list, so several recipients
                ' can be passed in one argument.
                .To.Add([To])
                .Subject = Subject
                .IsBodyHtml = False

                ' Only a Nothing check is made here, so an empty string is passed on as a path.
                If Not Attachment Is Nothing Then
                    .Attachments.Add(New System.Net.Mail.Attachment(Attachment))
                End If

                .Body = Body

            End With

            Smtp.Send(Message)
            Return True

        Catch ex As System.Net.Mail.SmtpException
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Differs from SendEmail only in name, since its defaults match SendEmail's own.
    ''' </summary>
    Public Shared Function SendEmailViaGoogle(From As String, [To] As String, Subject As String, Body As String, _
                                UserName As String, Password As String, _
                                Optional Attachment As String = Nothing, _
                                Optional UseDefaultCredentials As Boolean = False, _
                                Optional Port As Short = 587, _
                                Optional EnableSsl As Boolean = True, _
                                Optional Host As String = "smtp.gmail.com") As Boolean

        Return SendEmail(From, [To], Subject, Body, UserName, Password, Attachment, UseDefaultCredentials, Port, _
                         EnableSsl, Host)

    End Function

    ''' <summary>
    ''' The only change from SendEmail is the default Host, and the port 587 and SSL defaults stay
    ''' the same.
    ''' </summary>
    Public Shared Function SendEmailViaYahoo(From As String, [To] As String, Subject As String, Body As String, _
                                UserName As String, Password As String, _
                                Optional Attachment As String = Nothing, _
                                Optional UseDefaultCredentials As Boolean = False, _
                                Optional Port As Short = 587, _
                                Optional EnableSsl As Boolean = True, _
                                Optional Host As String = "smtp.mail.yahoo.com") As Boolean

        Return SendEmail(From, [To], Subject, Body, UserName, Password, Attachment, UseDefaultCredentials, Port, _
                         EnableSsl, Host)

    End Function

    ''' <summary>
    ''' Like the Yahoo wrapper, only the default Host differs, and every argument is forwarded to
    ''' SendEmail in order.
    ''' </summary>
    Public Shared Function SendEmailViaHotmail(From As String, [To] As String, Subject As String, Body As String, _
                                UserName As String, Password As String, _
                                Optional Attachment As String = Nothing, _
                                Optional UseDefaultCredentials As Boolean = False, _
                                Optional Port As Short = 587, _
                                Optional EnableSsl As Boolean = True, _
                                Optional Host As String = "smtp.live.com") As Boolean

        Return SendEmail(From, [To], Subject, Body, UserName, Password, Attachment, UseDefaultCredentials, Port, _
                         EnableSsl, Host)

    End Function

#End Region


End Class
