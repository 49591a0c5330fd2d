''' <summary>
''' Derives display values from an email address by splitting it on "@" and reading only the first
''' two parts. One method masks both parts, and the other maps the domain to a webmail address.
''' </summary>
Public Class EmailMisc
    Inherits MLClassInherit
    Public Shared Function GetEmailCheckHintFromEmailAddress(ByVal sEmailAddress As String) As String
        Dim sEmailCheckHint As String = String.Empty
        Dim sEmail_BeforeEmailTrunc As String = String.Empty
        Dim sEmail_AfterEmailTrunc As String = String.Empty
        Dim sEmail_BeforeDomainTrunc As String = String.Empty
        Dim sEmail_AfterDomainTrunc As String = String.Empty
        Dim sEmail_Domain As String = String.Empty
        ' Any parts after a second "@" are ignored, and input without "@" throws
        ' IndexOutOfRangeException at sEmail(1).
        Dim sEmail As String() = sEmailAddress.Split("@")

        sEmailCheckHint = String.Empty
        sEmail_BeforeEmailTrunc = String.Empty
        sEmail_AfterEmailTrunc = String.Empty
        sEmail_BeforeDomainTrunc = String.Empty
        sEmail_AfterDomainTrunc = String.Empty

        sEmail_BeforeEmailTrunc = Left(sEmail(0), 2)
        sEmail_AfterEmailTrunc = Right(sEmail(0), 2)

        sEmail_BeforeDomainTrunc = Left(sEmail(1), 2)
        sEmail_AfterDomainTrunc = Right(sEmail(1), 2)

        sEmailCheckHint = sEmail_BeforeEmailTrunc + "**********" + sEmail_AfterEmailTrunc + "@" + sEmail_BeforeDomainTrunc + "**" + sEmail_AfterDomainTrunc
        Return sEmailCheckHint
    End Function

    ''' <summary>
    ''' Matches the part after "@" exactly and case-sensitively, and any other domain returns an
    ''' empty string. Input without "@" throws IndexOutOfRangeException.
    ''' </summary>
    Public Shared Function GetEmailCheckLinFromEmailAddress(ByVal sEmailAddress As String) As String
        Dim sEmailCheckLink As String = String.Empty
        Dim sEmail As String() = sEmailAddress.Split("@")
        If sEmail(1) = "gmail.com" Then
            sEmailCheckLink = "http://mail.google.com"
        ElseIf sEmail(1) = "yahoo.com" Then
            sEmailCheckLink = "http://mail.yahoo.com"
        Else
            sEmailCheckLink = String.Empty
        End If
        Return sEmailCheckLink
    End Function
End Class
