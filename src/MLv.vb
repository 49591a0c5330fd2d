''' <summary>
''' Holds the application's shared defaults as Shared members: numeric format strings, sentinel
''' strings and GUIDs, status codes, input patterns, fixed dates, web links and regional formats.
''' Every caller reads one process-wide copy, and any assignment to one of them is seen everywhere.
''' The IIFv family turns values that may be Nothing or DBNull into typed values with a default, and
''' IIFvStrDB and the one-argument IIFvDnBytes turn Nothing into DBNull.Value. DateStamp takes its
''' output format from the nested MLDateStyleConstEnum, and HSNSACFromCategory maps a category code
''' to "SAC" or "HSN". Every shared function rethrows any exception it catches.
''' </summary>
Public Class MLv
    Inherits MLClassInherit


    ''' <summary>
    ''' D1, D2 and D3 are numeric format strings with one, two and three fixed decimals, so
    ''' 3.14159.ToString(D2) gives "3.14" under a culture that uses a period as the decimal
    ''' separator.
    ''' </summary>
    Public Shared Property D1 As String = "0.0"

    Public Shared Property D2 As String = "0.00"

    Public Shared Property D3 As String = "0.000"

    Public Shared Property Toe3d3key As String = "YOUR_CRYPTO_KEY"
    Public Shared Property Default_yyyyMMdd As String = "yyyyMMdd"
    Public Shared Property Default_UI As String = "UI"
    Public Shared Property Default_UI_COL_ALL As String = "ALL"
    Public Shared Property Default_UI_COL_MRS As String = "MRS"
    Public Shared Property Default_UI_COL_TCS As String = "TCS"

    Public Shared Property Default_AllCategory As String = "#AllCategory#"
    Public Shared Property Default_AllSubCategory As String = "#AllSubCategory#"

    Public Shared Property RECORDSEND As String = "#RECORDSEND#"
    Public Shared Property Uncategorized_Value As String = "(Uncategorized)"

    Public Shared Property Default_Value As String = "Default"
    Public Shared Property Default_CurrentCulture As String = "en-US"
    Public Shared Property Default_CurrentCulture_WithoutSign As String = "enUS"
    Public Shared Property Default_CurrentDomain As String = "www.local.com"
    Public Shared Property Default_Topnode As String = "Topnode"
    Public Shared Property Default_IPA As String = "0.0.0.0"
    ''' <summary>
    ''' The largest Long, so any row count compared against it falls within the limit.
    ''' </summary>
    Public Shared Property Default_TopNRec As Long = Long.MaxValue
    Public Shared Property Default_0 As Integer = 0
    Public Shared Property Default_1 As Integer = 1
    Public Shared Property Default_True As Boolean = True
    Public Shared Property Default_False As Boolean = False

    Public Shared Property Default_Null As String = "NULL"
    Public Shared Property Default_UI_Name As String = "UI_Name"
    Public Shared Property Default_FormTemplateName As String = "Default"
    Public Shared Property Default_ColorID As String = "0"
    Public Shared Property Default_a As String = "a"
    Public Shared Property Default_p As String = "p"
    Public Shared Property Default_Pending As String = "Pending"
    Public Shared Property Default_Completed As String = "Completed"

    ''' <summary>
    ''' Default_Minus and Default_Hyphen hold the same character but are separate properties, so
    ''' reassigning one leaves the other unchanged.
    ''' </summary>
    Public Shared Property Default_FS As String = "/"
    Public Shared Property Default_BS As String = "\"
    Public Shared Property Default_Plus As String = "+"
    Public Shared Property Default_Minus As String = "-"
    Public Shared Property Default_Star As String = "*"

    Public Shared Property Default_Dollar As String = "$"

    Public Shared Property Default_Hyphen As String = "-"
    Public Shared Property Default_UnderScore As String = "_"
    Public Shared Property Default_ZenvetroMDB As String = "<<MAAAMBAYPOLCER>>"
    Public Shared Property Default_CompressionPwd As String = "YOUR_COMPRESSION_PASSWORD"
    Public Shared Property Default_DxLookSkinName As String = "DevExpress Style"
    Public Shared Property Default_SPCode As String = "zenvetrostartConfig"
    Public Shared Property Default_Language As String = "en-US"
    Public Shared Property Default_Password_Minimum_Length As Integer = 8
    Public Shared Property Default_MicrosoftUs As String = "MSUS"
    Public Shared Property Default_ZenvetroUs As String = "MLUS"
    ''' <summary>
    ''' GUID_Format is also the value IIFvUnique returns for Nothing or DBNull.
    ''' </summary>
    Public Shared Property GUID_Format As String = "00000000-0000-0000-0000-000000000000"
    Public Shared Property GUIDSQLTableSelTC1Rec As String = "1DEF3ABA-7DA3-46D3-87C6-2F34ADD63C5D"
    Public Shared Property GUIDSQLTableSelAllRec As String = "12345678-1234-1234-1234-123456781234"
    Public Shared Property GUIDSQLTableDelAllRec As String = "42B7C7C7-318C-457F-A2D1-BD9D3B60CF07"
    Public Shared Property GUIDSQLTableCodeExits As String = "EECD055B-5E43-43A8-AB75-7348DE1340BC"

    ''' <summary>
    ''' StatusA and StatusP have the same values as Default_a and Default_p but are independent
    ''' properties.
    ''' </summary>
    Public Shared Property StatusA As String = "a"
    Public Shared Property StatusC As String = "c"
    Public Shared Property StatusP As String = "p"

    Public Shared Property Active As String = "Active"
    Public Shared Property Completed As String = "Completed"
    Public Shared Property Pending As String = "Pending"

    Public Shared Property OK As String = "OK"

    Public Shared Property Cancel As String = "Cancel"

    ''' <summary>
    ''' Each pattern is a character class followed by *, so it also matches an empty string. UserID
    ''' and UserPW list lower-case letters, digits, underscore, at sign and period, while IDSCode
    ''' lists upper-case letters and digits.
    ''' </summary>
    Public Shared Property UserID As String = "[0-9a-z_@.]*"

    Public Shared Property UserPW As String = "[0-9a-z_@.]*"

    Public Shared Property IDSCode As String = "[0-9A-Z]*"

    ''' <summary>
    ''' These are plain shared fields rather than properties. Their text matches the names of the
    ''' two SQL Server login modes.
    ''' </summary>
    Public Shared ServerLoginsWindowsAuth As String = "Windows Authentication"
    Public Shared ServerLoginsServerAuth As String = "SQL Server Authentication"

    Public Shared Property Default_SQLParameter_Rows As String = "@CountRows"

    ''' <summary>
    ''' These four are computed once, when the class's shared members are initialised, and keep that
    ''' day and month until reassigned, whereas TodayStart and TodayEnd recompute on every read.
    ''' ThismonthDate59 uses Date.DaysInMonth, so in a 30-day month it lands on day 30 at 23:59:59.
    ''' </summary>
    Public Shared Property TodayDate0 As Date = New Date(Now.Year, Now.Month, Now.Day, 0, 0, 0)
    Public Shared Property TodayDate59 As Date = New Date(Now.Year, Now.Month, Now.Day, 23, 59, 59)
    Public Shared Property ThismonthDate0 As Date = New Date(Now.Year, Now.Month, 1, 0, 0, 0)
    Public Shared Property ThismonthDate59 As Date = New Date(Now.Year, Now.Month, Date.DaysInMonth(Now.Year, Now.Month), 23, 59, 59)

    Public Shared ReadOnly Property TodayStart As Date
        Get
            Return Date.Today
        End Get
    End Property
    Public Shared ReadOnly Property TodayEnd As Date
        Get
            ' Adding 23 h 59 m 59 s to midnight gives 23:59:59 with zero fractional seconds.
            Return TodayStart.AddHours(23).AddMinutes(59).AddSeconds(59)
        End Get
    End Property


    ''' <summary>
    ''' Date175311 is the lowest value SQL Server's datetime type stores, and Date99991231 lies
    ''' within one second of Date.MaxValue.
    ''' </summary>
    Public Shared Property Date175311 As Date = New Date(1753, 1, 1, 0, 0, 0)
    Public Shared Property Date190011 As Date = New Date(1900, 1, 1, 0, 0, 0)
    Public Shared Property Date197511 As Date = New Date(1975, 1, 1, 0, 0, 0)
    Public Shared Property Date200011 As Date = New Date(2000, 1, 1, 0, 0, 0)
    Public Shared Property Date20991231 As Date = New Date(2099, 12, 31, 23, 59, 59)
    Public Shared Property Date99991231 As Date = New Date(9999, 12, 31, 23, 59, 59)

    ''' <summary>
    ''' The value is rebuilt from its parts down to milliseconds, so the default six-digit fraction
    ''' always ends in 000. For example, a time of 14:05:09.123 ends the string with 140509123000.
    ''' </summary>
    Public Shared Function TimeStamp(Optional ByVal sFormat As String = "yyyyMMddHHmmssffffff") As String
        Try
            Dim _TimeStamp As Date = New Date(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second, Now.Millisecond)
            Return _TimeStamp.ToString(sFormat)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same value as Date175311.
    ''' </summary>
    Public Shared Function MLMinDate() As DateTime
        Try
            Return New Date(1753, 1, 1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' One year earlier than Date99991231, and at midnight rather than 23:59:59.
    ''' </summary>
    Public Shared Function MLMaxDate() As DateTime
        Try
            Return New Date(9998, 12, 31)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same value as Date190011; IIFvDnDatTim returns it in place of missing or unknown dates.
    ''' </summary>
    Public Shared Function MLDefaultDate() As DateTime
        Try
            Return New Date(1900, 1, 1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function MLIndiaIn() As DateTime
        Try
            Return New Date(1947, 8, 15) ' India got independence on 15 August 1947
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Equals Date.MinValue, the value a Date holds when set to Nothing, which IIFvDnDatTim treats
    ''' as unknown.
    ''' </summary>
    Public Shared Function MLUnknownDate() As DateTime
        Try
            Return New Date(1, 1, 1)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each case formats the current local time. "hh" is the 12-hour clock and "tt" the AM/PM
    ''' designator, while "HH" is the 24-hour clock, and "MMM" gives the current culture's
    ''' abbreviated month name.
    ''' </summary>
    Public Shared Function DateStamp(Optional ByVal _MLDateStyleConstEnum As MLDateStyleConstEnum = MLDateStyleConstEnum.ddMMMyyyyhhmmtt) As String
        Try
            Select Case _MLDateStyleConstEnum
                Case MLDateStyleConstEnum.ddMMMyyyy
                    Return DateTime.Now.ToString("dd-MMM-yyyy")
                Case MLDateStyleConstEnum.ddMMMyyyyhhmm
                    Return DateTime.Now.ToString("dd-MMM-yyyy hh:mm")
                Case MLDateStyleConstEnum.ddMMMyyyyhhmmtt
                    Return DateTime.Now.ToString("dd-MMM-yyyy hh:mm tt")
                Case MLDateStyleConstEnum.yyyyMMdd
                    Return DateTime.Now.ToString("yyyyMMdd")
                Case MLDateStyleConstEnum.yyyyMMddHHmm
                    Return DateTime.Now.ToString("yyyyMMddHHmm")
                Case MLDateStyleConstEnum.yyyyMMddHHmmss
                    Return DateTime.Now.ToString("yyyyMMddHHmmss")
                Case MLDateStyleConstEnum.yyyyMMddHHmmssffffff
                    Return DateTime.Now.ToString("yyyyMMddHHmmssffffff")
                Case MLDateStyleConstEnum.yyyyMMMdd_HH
                    Return DateTime.Now.ToString("yyyyMMMdd_HH")
                ' Reached only by enum values outside the defined members, such as one cast from
                ' 99, and returns the same text as the default style.
                Case Else
                    Return DateTime.Now.ToString("dd-MMM-yyyy hh:mm tt")
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Nothing and DBNull give False. Numbers convert as non-zero to True, so 1 gives True and 0
    ''' gives False, and the strings "True" and "False" parse, while text such as "1" raises a
    ''' FormatException.
    ''' </summary>
    Public Shared Function IIFvB(ByVal TrueValsData As Object) As Boolean
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return False
            Return Convert.ToBoolean(TrueValsData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "VBx"
    ''' <summary>
    ''' In VB a string compared with = Nothing is equal when it is Nothing or empty, so both return
    ''' Nothing. Whitespace-only text passes the test and is trimmed to an empty string.
    ''' </summary>
    Public Shared Function IIFv(ByVal TrueValsData As String) As String
        Try
            If TrueValsData = Nothing Then Return Nothing
            Return TrueValsData.ToString.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Nothing or empty input returns the trimmed fallback, so the fallback itself must not be
    ''' Nothing or the Trim call raises an exception.
    ''' </summary>
    Public Shared Function IIFv(ByVal TrueValsData As String, ByVal FalseValsData As String) As String
        Try
            If TrueValsData = Nothing Then Return FalseValsData.ToString.Trim
            Return TrueValsData.ToString.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only Nothing becomes DBNull.Value; an empty string is kept, and the text is not trimmed,
    ''' unlike the IIFv overloads.
    ''' </summary>
    Public Shared Function IIFvStrDB(ByVal TrueValsData As String) As Object
        Try
            If TrueValsData Is Nothing Then Return DBNull.Value
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Any other object goes through ToString and Trim, so a boxed 5D gives "5" and " ab " gives
    ''' "ab".
    ''' </summary>
    Public Shared Function IIFvStr(ByVal TrueValsData As Object) As String
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return String.Empty
            Return TrueValsData.ToString.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Missing values become GUID_Format rather than an empty string.
    ''' </summary>
    Public Shared Function IIFvUnique(ByVal TrueValsData As Object) As String
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return GUID_Format
            Return TrueValsData.ToString.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The fallback is trimmed too and must not be Nothing.
    ''' </summary>
    Public Shared Function IIFvStr(ByVal TrueValsData As Object, ByVal FalseValsData As String) As String
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return FalseValsData.ToString.Trim
            Return TrueValsData.ToString.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '<summary>
    'Check Length
    'Nothing NullOrEmpty
    '</summary>
    Public Shared Function IIFvStr1(ByVal TrueValsData As String) As String
        Try
            ' Nothing and "" both return String.Empty. "  " equals neither, but it reaches Trim
            ' and also comes back empty.
            If TrueValsData = Nothing Or TrueValsData = String.Empty Then Return String.Empty
            Return TrueValsData.ToString.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Nothing or empty input returns the trimmed fallback, so IIFvStr1("", " x ") gives "x".
    ''' </summary>
    Public Shared Function IIFvStr1(ByVal TrueValsData As String, ByVal FalseValsData As String) As String
        Try
            If TrueValsData = Nothing Or TrueValsData = String.Empty Then Return FalseValsData.ToString.Trim
            Return TrueValsData.ToString.Trim
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Missing values give 0. Strings are parsed with the current culture, so "12.5" gives 12.5
    ''' where the period is the decimal separator, and unparsable text raises a FormatException.
    ''' </summary>
    Public Shared Function IIFvDe(ByVal TrueValsData As Object) As Decimal
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return Decimal.Zero
            Return Convert.ToDecimal(TrueValsData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function IIFvDe(ByVal TrueValsData As Object, ByVal FalseValsData As Decimal) As Decimal
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return FalseValsData
            Return Convert.ToDecimal(TrueValsData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same body as the one-argument IIFvIn.
    ''' </summary>
    Public Shared Function IIFvInDBN(ByVal TrueValsData As Object) As Long
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return 0L
            Return Convert.ToInt64(TrueValsData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '<summary>
    'Only Long 
    '</summary>
    Public Shared Function IIFvIn(ByVal TrueValsData As Object) As Long
        Try
            ' Convert.ToInt64 rounds fractional values to the nearest even integer, so 2.5 gives 2
            ' and 3.5 gives 4. Values beyond the Long range raise an OverflowException.
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return 0L
            Return Convert.ToInt64(TrueValsData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function IIFvIn(ByVal TrueValsData As Object, ByVal FalseValsData As Long) As Long
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return FalseValsData
            Return Convert.ToInt64(TrueValsData)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' A zero input returns 0L; any other input is returned as is.
    ''' </summary>
    Public Shared Function IIFvIn1(ByVal TrueValsData As Long) As Long
        Try
            If TrueValsData = 0L Or TrueValsData = 0 Then Return 0L
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Zero counts as missing, so IIFvIn1(0, 7) gives 7 and IIFvIn1(-3, 7) gives -3.
    ''' </summary>
    Public Shared Function IIFvIn1(ByVal TrueValsData As Long, ByVal FalseValsData As Long) As Long
        Try
            If TrueValsData = 0L Or TrueValsData = 0 Then Return FalseValsData
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' A Date compared with Nothing equals Date.MinValue.
    ''' </summary>
    Public Shared Function IIFvDat(ByVal TrueValsData As Date) As Date
        Try
            If TrueValsData = Nothing Then Return Nothing
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only Date.MinValue is replaced by the fallback; every other date, including MLDefaultDate,
    ''' passes through.
    ''' </summary>
    Public Shared Function IIFvDat(ByVal TrueValsData As Date, ByVal FalseValsData As Date) As Date
        Try
            If TrueValsData = Nothing Then Return FalseValsData
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' When called with one argument, VB overload resolution picks this overload over the one with
    ''' an optional parameter, so Nothing becomes DBNull.Value.
    ''' </summary>
    Public Shared Function IIFvDnBytes(ByVal TrueValsData As Byte()) As Object
        Try
            If TrueValsData Is Nothing Then Return DBNull.Value
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Reached only with two arguments, and returns the fallback, which may itself be Nothing, when
    ''' the array is Nothing.
    ''' </summary>
    Public Shared Function IIFvDnBytes(ByVal TrueValsData As Byte(), Optional ByVal FalseValsData As Byte() = Nothing) As Object
        Try
            If TrueValsData Is Nothing Then Return FalseValsData
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Nothing, DBNull and Date.MinValue all become MLDefaultDate. Other values are returned
    ''' unchanged as Object; the comparison with MLUnknownDate is resolved at run time.
    ''' </summary>
    Public Shared Function IIFvDnDatTim(ByVal TrueValsData As Object) As Object
        Try
            If TrueValsData Is DBNull.Value Or TrueValsData Is Nothing Then Return MLDefaultDate()
            If TrueValsData = MLUnknownDate() Then Return MLDefaultDate()
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The comparison uses = on Object operands, so under late binding a value equal to its type's
    ''' default, such as 0 or an empty string, is also replaced by FalseValsData.
    ''' </summary>
    Public Shared Function IIFvDnOb(ByVal TrueValsData As Object, Optional ByVal FalseValsData As Object = Nothing) As Object
        Try
            If TrueValsData = Nothing Then Return FalseValsData
            Return TrueValsData
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region


#Region "WebServicesURLConfig"

    ''' <summary>
    ''' The link entries are shared fields, so callers can reassign them at run time.
    ''' </summary>
    Public Shared MLWS_Zenvetro_Biz As String = "https://www.vendor.example/"

    Public Shared MLWS_Zenvetro_In As String = "https://www.vendor-in.example/"

    Public Shared MLWS_Solleza_Com As String = "https://www.productone.example/"

    Public Shared MLWS_Solleza_in As String = "https://www.productone-in.example/"

    Public Shared MLWS_Evdefen_Com As String = "https://www.producttwo.example/"

    Public Shared MLWS_Evdefen_in As String = "https://www.producttwo-in.example/"

    Public Shared MLWS_Zenvetro_FollowUs_instagram As String = "https://www.instagram.com/vendorexample"

    Public Shared MLWS_Zenvetro_FollowUs_facebook As String = "https://www.facebook.com/vendorexample"

    Public Shared MLWS_Zenvetro_FollowUs_youtube As String = "https://www.youtube.com/vendorexample"

    Public Shared MLWS_Rottweiler_FollowUs_facebook As String = "https://www.facebook.com/productpageexample"

    Public Shared MLWS_HelpGetintouch As String = "https://www.vendor.example/getintouch/"

    Public Shared MLWS_HelpContactHub As String = "mailto:info@vendor.example"

    Public Shared MLWS_HelpSupportCenter As String = "https://support.productone.example/"

    Public Shared MLWS_HelpDownloads As String = "https://support.productone.example/downloads1.aspx"

    Public Shared MLWS_HelpEmail1 As String = "mailto:contact@vendor.example"

    Public Shared MLWS_HelpEmail2 As String = "mailto:support@vendor.example"

    Public Shared MLWS_HelpMobile1 As String = "910000000001"

    Public Shared MLWS_HelpMobile2 As String = "910000000002"

    ''' <summary>
    ''' Ends with a query-string key and an equals sign, so an identifier value is appended
    ''' directly.
    ''' </summary>
    Public Shared MLWS_ActivatationLocation As String = "https://www.productone.example/loc.aspx?PCID="

#End Region

#Region "Date/Currency/TimeFormat"
    ''' <summary>
    ''' A Windows time zone identifier of the kind TimeZoneInfo.FindSystemTimeZoneById accepts.
    ''' </summary>
    Public Shared Property TimeZoneID As String = "India Standard Time"
    Public Shared Property DateFormatS As String = "dd-MMM-yyyy"
    ''' <summary>
    ''' Uses "HH", the 24-hour clock, unlike the 12-hour "hh" styles in DateStamp.
    ''' </summary>
    Public Shared Property DateFormatL As String = "dd-MMM-yyyy HH:mm:ss"
    Public Shared Property DateFormatyMdHms As String = "yyyy-MMM-dd HH:mm:ss"
    Public Shared Property TimeFormat As String = "HH:mm:ss"
    ''' <summary>
    ''' A non-ASCII symbol, so the source file must be saved in an encoding that keeps it.
    ''' </summary>
    Public Shared Property CurrencySy As String = "₹"
    Public Shared Property CurrencyNameS As String = "INR"
    Public Shared Property CurrencyNameL As String = "Indian Rupee"

    Public Shared Property UOMNOS As String = "NOS"
    Public Shared Property UOMPCS As String = "PCS"
    Public Shared Property UOMEACH As String = "EA"

#End Region

#Region "SQLQuery"

#End Region

#Region "MLAppFunc"
    ''' <summary>
    ''' Only one category returns "SAC"; every other value returns "HSN".
    ''' </summary>
    Public Shared Function HSNSACFromCategory(ByVal sCategory As String) As String
        Dim strHSN As New System.Text.StringBuilder
        Try
            Select Case sCategory
                Case "MY47RawMaterials"
                    '1001;"Raw Material"
                    Return "HSN"
                Case "MY47PackingMaterials"
                    '1002 Packing Material
                    Return "HSN"
                Case "MY47Consumables"
                    '1003;"ManuAssets" 'EXCISABLE GOODS available at the time of Aps Scanning
                    Return "HSN"
                Case "MY47SemiFinishedGoods"
                    '1004 SemiFinishedGoods
                    Return "HSN"
                Case "MY47FinishedGoods"
                    '1005 FinishedGoods
                    Return "HSN"
                Case "MY47Foods"
                    Return "HSN"

                ' The only branch that yields "SAC".
                Case "MY47Services"
                    Return "SAC"
                ' Nothing and any unlisted category fall here and get "HSN".
                Case Else
                    Return "HSN"
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region

    ''' <summary>
    ''' Member order sets the underlying values 0 to 7, so ddMMMyyyy is what an unassigned variable
    ''' holds, although DateStamp's optional parameter defaults to ddMMMyyyyhhmmtt.
    ''' </summary>
    Public Enum MLDateStyleConstEnum
        ddMMMyyyy
        ddMMMyyyyhhmm
        ddMMMyyyyhhmmtt
        yyyyMMdd
        yyyyMMddHHmm
        yyyyMMddHHmmss
        yyyyMMddHHmmssffffff
        yyyyMMMdd_HH
    End Enum

End Class
