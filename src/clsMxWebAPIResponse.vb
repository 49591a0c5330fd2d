' Every method builds its request the same way: it appends key=value pairs to a StringBuilder and
' passes the finished body and a page address to WebAPIResponse.GetResponseFromRequest. It then
' shapes the reply. Each call builds the page address by joining a page name onto
' SOLLEZA.RASOnBoard.RASAPISSerial, or onto RASAPISMS for the SMS capture. Those base values are
' therefore read fresh every time, and a base without a trailing slash would run the page name
' into its last path segment. The class keeps no fields, so calls share no state and can run in
' any order.
Imports System.Net
Imports ZENVETRO.CALRATRO.WebAPIResponse
''' <summary>
''' Each method posts a URL-encoded form body to a page under a base address from
''' SOLLEZA.RASOnBoard. It turns the reply into a DataTable, a DataRow or a raw string. Only
''' WebException is caught, and it is rethrown, so every failure still reaches the caller.
''' </summary>
Partial Public Class clsMxWebAPIResponse
    ''' <summary>
    ''' Sends five trimmed values plus the chosen reply format, and the format also decides which
    ''' parser reads the reply. Because of Trim, " ABC " and "ABC" produce the same body. Calling
    ''' ToString on a Nothing argument raises NullReferenceException, which is not a WebException,
    ''' so it leaves the method without passing through the Catch.
    ''' </summary>
    Public Function wer_SerialsInformation(Provider As String, Product As String, AG As String, S As String, K As String, Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                ' Each value is URL-encoded so that a separator inside it cannot split the body.
                ' For example, a Product of "A&B" goes out as "A%26B" and stays one field.
                .Append("Provider=" & System.Web.HttpUtility.UrlEncode(Provider.ToString.Trim))
                .Append("&")
                .Append("Product=" & System.Web.HttpUtility.UrlEncode(Product.ToString.Trim))
                .Append("&")
                .Append("AG=" & System.Web.HttpUtility.UrlEncode(AG.ToString.Trim))
                .Append("&")
                .Append("S=" & System.Web.HttpUtility.UrlEncode(S.ToString.Trim))
                .Append("&")
                .Append("K=" & System.Web.HttpUtility.UrlEncode(K.ToString.Trim))
                .Append("&")
                ' Enum ToString yields the member name, so the body ends with "APIResponse=XML" or
                ' "APIResponse=JSON". The name is not URL-encoded; these member names hold no
                ' reserved characters.
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "si.aspx", _info.ToString)
            ' Only the first table of the parsed DataSet is returned, and any later tables are
            ' dropped. If APIResponse matches neither branch, execution reaches End Function
            ' without a Return and the caller gets Nothing.
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                Return WebAPIResponse.JSON2DT(respost)
            End If
        Catch excep As WebException
            ' The same exception object is thrown again, so callers receive the WebException
            ' itself rather than a wrapper.
            Throw excep
        End Try
    End Function

    ''' <summary>
    ''' Looks up by a single bound user ID against sfu.aspx. It uses the same trimming, format field
    ''' and parser choice as wer_SerialsInformation, and likewise returns Nothing when neither
    ''' format branch matches.
    ''' </summary>
    Public Function wer_SerialFromUserID(BoundByUserID As String, Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("BoundByUserID=" & System.Web.HttpUtility.UrlEncode(BoundByUserID.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sfu.aspx", _info.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                Return WebAPIResponse.JSON2DT(respost)
            End If
        Catch excep As WebException
            Throw excep
        End Try
    End Function

    ''' <summary>
    ''' Posts only S and the format to sig.aspx. wer_aipsSerialsInformation_guru calls the same page
    ''' but uses the key "serial" and sends no format field.
    ''' </summary>
    Public Function wer_SerialsInformation_guru(S As String, Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("S=" & System.Web.HttpUtility.UrlEncode(S.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sig.aspx", _info.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                Return WebAPIResponse.JSON2DT(respost)
            End If
        Catch excep As WebException
            Throw excep
        End Try
    End Function
    ''' <summary>
    ''' Awaits wel_SerialsActiveFeatures with the arguments in the same order and returns its table
    ''' unchanged. There is no Try block here, so any exception from that call reaches the caller
    ''' exactly as thrown.
    ''' </summary>
    Public Async Function wer_SerialsActiveFeatures(sauCustomisation As Boolean, ConnectPro As String, MxPP As String, SPN As String, PlanName As String, MxAU_Category As String, SerialClient As String, Culture_WithoutSign As String, OptionalCommands As String) As Task(Of DataTable)
        Return Await wel_SerialsActiveFeatures(sauCustomisation, ConnectPro, MxPP, SPN, PlanName, MxAU_Category, SerialClient, Culture_WithoutSign, OptionalCommands)
    End Function
    ''' <summary>
    ''' Unlike the methods above, this one does not trim values and sends no APIResponse field. The
    ''' reply is always parsed as XML and reduced to its first table.
    ''' </summary>
    Public Function wer_SerialsActiveModules(MxP As String, MxPP As String, SPN As String, PlanName As String) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("MxP=" & System.Web.HttpUtility.UrlEncode(MxP))
                .Append("&")
                .Append("MxPP=" & System.Web.HttpUtility.UrlEncode(MxPP))
                .Append("&")
                .Append("SPN=" & System.Web.HttpUtility.UrlEncode(SPN))
                .Append("&")
                .Append("PlanName=" & System.Web.HttpUtility.UrlEncode(PlanName))
            End With
            ' The four keys reach sam.aspx in the fixed order MxP, MxPP, SPN, PlanName, each
            ' URL-encoded.
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sam.aspx", _info.ToString)
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function

    ''' <summary>
    ''' Sends AG, S and K untrimmed to sl.aspx. wer_SerialsLicenseQR1 posts to the same page with S
    ''' alone, so that page receives either three fields or one depending on the caller.
    ''' </summary>
    Public Function wer_SerialsLicense(AG As String, S As String, K As String) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("AG=" & System.Web.HttpUtility.UrlEncode(AG))
                .Append("&")
                .Append("S=" & System.Web.HttpUtility.UrlEncode(S))
                .Append("&")
                .Append("K=" & System.Web.HttpUtility.UrlEncode(K))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sl.aspx", _info.ToString)
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function
    ''' <summary>
    ''' Sends a single field to serialquery.aspx, parses the reply as XML and returns only its first
    ''' table.
    ''' </summary>
    Public Function wer_SerialsQuery(S As String) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("S=" & System.Web.HttpUtility.UrlEncode(S))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "serialquery.aspx", _info.ToString)
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function
    ''' <summary>
    ''' The key here is lowercase "serial", not "S", even though the page is the same sig.aspx used
    ''' by wer_SerialsInformation_guru.
    ''' </summary>
    Public Function wer_aipsSerialsInformation_guru(serial As String) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("serial=" & System.Web.HttpUtility.UrlEncode(serial))
            End With

            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sig.aspx", _info.ToString)
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function
    ''' <summary>
    ''' This is the only call routed through RASAPISMS rather than RASAPISSerial. The reply string
    ''' is returned exactly as received, with no parsing.
    ''' </summary>
    Public Function wer_CaptureSMSInsert(SMSBody As String) As String
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("SMSBody=" & System.Web.HttpUtility.UrlEncode(SMSBody))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISMS & "capture1.aspx", _info.ToString)
            Return respost
        Catch excep As WebException
            Throw excep
        End Try
    End Function
    ''' <summary>
    ''' Posts S alone to sl.aspx, the same page as wer_SerialsLicense, and returns the first table
    ''' of the XML reply.
    ''' </summary>
    Public Function wer_SerialsLicenseQR1(S As String) As DataTable
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("S=" & System.Web.HttpUtility.UrlEncode(S))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sl.aspx", _info.ToString)
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function

    ''' <summary>
    ''' Reports one activation, with machine, operating system and location details, to sa.aspx. It
    ''' returns only the first row of the first table in the reply. Several keys differ from the
    ''' parameter names (Computer goes as PC, User as US, OSFullName as OSF), so renaming a
    ''' parameter leaves the body unchanged, while editing a key string changes what the page
    ''' receives.
    ''' </summary>
    Public Function wer_SerialsActivatedUpd(AG As String, A As String, S As String, ID As String, IDT As String,
    Computer As String, User As String,
    SystemFamily As String, SystemManufacturer As String, SystemProductName As String, SystemSKU As String, SystemVersion As String,
    OSFullName As String, OSPlatform As String, OSVersion As String,
    LocalComputerDomainName As String,
    Latitude As Double, Longitude As Double, Altitude As Double, LocAddress As String, LocAddressUserName As String, LocAddressUserPhone As String, LocType As String) As DataRow

        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("AG=" & System.Web.HttpUtility.UrlEncode(AG))
                .Append("&")
                .Append("A=" & System.Web.HttpUtility.UrlEncode(A))
                .Append("&")
                .Append("S=" & System.Web.HttpUtility.UrlEncode(S))
                .Append("&")
                .Append("ID=" & System.Web.HttpUtility.UrlEncode(ID))
                .Append("&")
                .Append("IDT=" & System.Web.HttpUtility.UrlEncode(IDT))
                .Append("&")
                .Append("PC=" & System.Web.HttpUtility.UrlEncode(Computer))
                .Append("&")
                .Append("US=" & System.Web.HttpUtility.UrlEncode(User))
                .Append("&")
                .Append("SYSFAM=" & System.Web.HttpUtility.UrlEncode(SystemFamily))
                .Append("&")
                .Append("SYSMFR=" & System.Web.HttpUtility.UrlEncode(SystemManufacturer))
                .Append("&")
                .Append("SYSPRO=" & System.Web.HttpUtility.UrlEncode(SystemProductName))
                .Append("&")
                .Append("SYSSKU=" & System.Web.HttpUtility.UrlEncode(SystemSKU))
                .Append("&")
                .Append("SYSVER=" & System.Web.HttpUtility.UrlEncode(SystemVersion))
                .Append("&")
                .Append("OSF=" & System.Web.HttpUtility.UrlEncode(OSFullName))
                .Append("&")
                .Append("OSP=" & System.Web.HttpUtility.UrlEncode(OSPlatform))
                .Append("&")
                .Append("OSV=" & System.Web.HttpUtility.UrlEncode(OSVersion))
                .Append("&")
                .Append("LCDN=" & System.Web.HttpUtility.UrlEncode(LocalComputerDomainName))
                .Append("&")
                ' CStr formats the Double with the current culture. Under a dot-decimal culture
                ' 12.5 is sent as "12.5"; under a comma-decimal culture it becomes "12,5", encoded
                ' as "12%2c5". The page receives whichever form the client culture produced.
                .Append("Latitude=" & System.Web.HttpUtility.UrlEncode(CStr(Latitude)))
                .Append("&")
                .Append("Longitude=" & System.Web.HttpUtility.UrlEncode(CStr(Longitude)))
                .Append("&")
                .Append("Altitude=" & System.Web.HttpUtility.UrlEncode(CStr(Altitude)))
                .Append("&")
                .Append("LocAddress=" & System.Web.HttpUtility.UrlEncode(LocAddress))
                .Append("&")
                .Append("LocAddressUserName=" & System.Web.HttpUtility.UrlEncode(LocAddressUserName))
                .Append("&")
                .Append("LocAddressUserPhone=" & System.Web.HttpUtility.UrlEncode(LocAddressUserPhone))
                .Append("&")
                .Append("LocType=" & System.Web.HttpUtility.UrlEncode(LocType))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sa.aspx", _info.ToString)
            ' Rows(0) needs at least one row in the first table. If the table is empty, indexing
            ' throws an exception that is not a WebException, so it passes out of the method
            ' without reaching the Catch.
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0).Rows(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function

    ''' <summary>
    ''' Builds exactly the same body as wer_SerialsActivatedUpd, key for key and in the same order;
    ''' the only difference is the target page, sa2.aspx. A key added or renamed in one method has
    ''' to be copied to the other if both pages are to keep receiving matching bodies.
    ''' </summary>
    Public Function wer_SerialsActivatedUpd2(AG As String, A As String, S As String, ID As String, IDT As String,
    Computer As String, User As String,
    SystemFamily As String, SystemManufacturer As String, SystemProductName As String, SystemSKU As String, SystemVersion As String,
    OSFullName As String, OSPlatform As String, OSVersion As String,
    LocalComputerDomainName As String,
    Latitude As Double, Longitude As Double, Altitude As Double, LocAddress As String, LocAddressUserName As String, LocAddressUserPhone As String, LocType As String) As DataRow

        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("AG=" & System.Web.HttpUtility.UrlEncode(AG))
                .Append("&")
                .Append("A=" & System.Web.HttpUtility.UrlEncode(A))
                .Append("&")
                .Append("S=" & System.Web.HttpUtility.UrlEncode(S))
                .Append("&")
                .Append("ID=" & System.Web.HttpUtility.UrlEncode(ID))
                .Append("&")
                .Append("IDT=" & System.Web.HttpUtility.UrlEncode(IDT))
                .Append("&")
                .Append("PC=" & System.Web.HttpUtility.UrlEncode(Computer))
                .Append("&")
                .Append("US=" & System.Web.HttpUtility.UrlEncode(User))
                .Append("&")
                .Append("SYSFAM=" & System.Web.HttpUtility.UrlEncode(SystemFamily))
                .Append("&")
                .Append("SYSMFR=" & System.Web.HttpUtility.UrlEncode(SystemManufacturer))
                .Append("&")
                .Append("SYSPRO=" & System.Web.HttpUtility.UrlEncode(SystemProductName))
                .Append("&")
                .Append("SYSSKU=" & System.Web.HttpUtility.UrlEncode(SystemSKU))
                .Append("&")
                .Append("SYSVER=" & System.Web.HttpUtility.UrlEncode(SystemVersion))
                .Append("&")
                .Append("OSF=" & System.Web.HttpUtility.UrlEncode(OSFullName))
                .Append("&")
                .Append("OSP=" & System.Web.HttpUtility.UrlEncode(OSPlatform))
                .Append("&")
                .Append("OSV=" & System.Web.HttpUtility.UrlEncode(OSVersion))
                .Append("&")
                .Append("LCDN=" & System.Web.HttpUtility.UrlEncode(LocalComputerDomainName))
                .Append("&")
                .Append("Latitude=" & System.Web.HttpUtility.UrlEncode(CStr(Latitude)))
                .Append("&")
                .Append("Longitude=" & System.Web.HttpUtility.UrlEncode(CStr(Longitude)))
                .Append("&")
                .Append("Altitude=" & System.Web.HttpUtility.UrlEncode(CStr(Altitude)))
                .Append("&")
                .Append("LocAddress=" & System.Web.HttpUtility.UrlEncode(LocAddress))
                .Append("&")
                .Append("LocAddressUserName=" & System.Web.HttpUtility.UrlEncode(LocAddressUserName))
                .Append("&")
                .Append("LocAddressUserPhone=" & System.Web.HttpUtility.UrlEncode(LocAddressUserPhone))
                .Append("&")
                .Append("LocType=" & System.Web.HttpUtility.UrlEncode(LocType))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sa2.aspx", _info.ToString)
            ' Like the sa.aspx variant, this returns only the first row of the first table and
            ' depends on that row existing.
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0).Rows(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function


    ''' <summary>
    ''' Sends an action string and a serial to son.aspx and returns the reply text unparsed, leaving
    ''' its meaning to the caller.
    ''' </summary>
    Public Function wer_SerialsOnlineStatus(appaction As String, serial As String) As String
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("appaction=" & System.Web.HttpUtility.UrlEncode(appaction))
                .Append("&")
                .Append("serial=" & System.Web.HttpUtility.UrlEncode(serial))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "son.aspx", _info.ToString)
            Return respost
        Catch excep As WebException
            Throw excep
        End Try
    End Function
    ''' <summary>
    ''' Has no access modifier; inside a class that makes it Public, like the others. It posts the
    ''' profile fields, password included, each URL-encoded, to sauupdateprofile.aspx, then returns
    ''' the first row of the first table in the XML reply.
    ''' </summary>
    Function wer_SerialsActiveUsersUpdateProfile(MxAU As String, MxAU_Name As String, sauPassword As String, sauPhone As String, sauEmail As String, DOB As Date, Gender As String) As DataRow
        Try
            Dim _info As New System.Text.StringBuilder
            With _info
                .Append("MxAU=" & System.Web.HttpUtility.UrlEncode(MxAU))
                .Append("&")
                .Append("MxAU_Name=" & System.Web.HttpUtility.UrlEncode(MxAU_Name))
                .Append("&")
                .Append("sauPassword=" & System.Web.HttpUtility.UrlEncode(sauPassword))
                .Append("&")
                .Append("sauPhone=" & System.Web.HttpUtility.UrlEncode(sauPhone))
                .Append("&")
                .Append("sauEmail=" & System.Web.HttpUtility.UrlEncode(sauEmail))
                .Append("&")
                ' CStr on a Date follows the current culture's date format and drops the time part
                ' when it is midnight. The same birth date can therefore reach the page as
                ' different text on clients with different regional settings.
                .Append("DOB=" & System.Web.HttpUtility.UrlEncode(CStr(DOB)))
                .Append("&")
                .Append("Gender=" & System.Web.HttpUtility.UrlEncode(Gender))
            End With
            Dim respost As String = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "sauupdateprofile.aspx", _info.ToString)
            Return WebAPIResponse.XmlString2DataSet(respost).Tables(0).Rows(0)
        Catch excep As WebException
            Throw excep
        End Try
    End Function
End Class
