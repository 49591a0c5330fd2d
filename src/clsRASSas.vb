''' <summary>
''' Runtime Application Specific Settings(RASS)
''' </summary>
Public Class clsRASSas
    Inherits MLClassInherit

    ''' <summary>
    ''' SAF - System Application Features
    ''' </summary>
    Public dtSAF As DataTable

    '---------------------------------------Start MxCmp-------------------------------
    ''' <summary>
    ''' MxCmp DataTable
    ''' </summary>
    Public MxCmpDT As DataTable

    ''' <summary>
    ''' Source row for SetCompanyVariablesFromDatarow, which reads it as SOLLEZA.RASSas.MxCmpDR. It
    ''' must hold every column that method reads, because a missing column throws before the later
    ''' fields are assigned.
    ''' </summary>
    Public MxCmpDR As DataRow

    ''' <summary>
    ''' 1st column or primary key of MxCmp data table , represents name of the team
    ''' </summary>
    Public MxCmp As String = String.Empty


    ''' <summary>
    ''' Represents title of the MxCmp team
    ''' </summary>
    Public MxCmp_Title As String = "-"


    ''' <summary>
    ''' Represents code of the MxCmp team
    ''' </summary>
    Public MxCmp_Code As String = "-"


    ''' <summary>
    ''' Represents category of the MxCmp team
    ''' </summary>
    Public MxCmp_Category As String = "-"


    ''' <summary>
    ''' Represents sub category of the MxCmp team
    ''' </summary>
    Public MxCmp_SubCategory As String = "-"


    ''' <summary>
    ''' Represents status of the MxCmp team
    ''' </summary>
    Public MxCmp_Status As String = String.Empty

    ''' <summary>
    ''' Represents directory path of the company
    ''' </summary>
    Public MxCmp_Path As String = "-"

    ''' <summary>
    ''' Represents directory path of the company located in windows registry
    ''' </summary>
    Public MxCmp_WinReg As String = "-"

    ''' <summary>
    ''' The address, contact and coordinate fields keep these defaults ("-" and 0.0) because
    ''' SetCompanyVariablesFromDatarow does not assign them.
    ''' </summary>
    Public cmpPostalAddress As String = "-"
    Public cmpPincode As String = "-"
    Public cmpLocality As String = "-"
    Public cmpCity As String = "-"
    Public cmpState As String = "-"
    Public cmpCountry As String = "-"
    Public cmpEmail1 As String = "-"
    Public cmpMobile1 As String = "-"
    Public cmpEmail2 As String = "-"
    Public cmpMobile2 As String = "-"
    Public cmpLandLine As String = "-"
    Public cmpAltitude As Double = 0.0
    Public cmpLongitude As Double = 0.0
    Public cmpLatitude As Double = 0.0

#Region "Company"
    '[Tag_Start][CompanyType]
    Public CompanyType As String = String.Empty

    ''' <summary>
    ''' Example : 1 for Firm
    ''' </summary>
    Public IndustryType As String = String.Empty
    ''' <summary>
    ''' Default only. SetCompanyVariablesFromDatarow replaces it with the trimmed TAXType column, so
    ''' an empty column leaves an empty string, not "GST".
    ''' </summary>
    Public TaxType As String = "GST"

    ''' <summary>
    ''' Numeric GST state code like 03 for Punjab.
    ''' </summary>
    Public GSTSTATE As String = String.Empty
    ''' <summary>
    ''' Filled from the first three '|' parts of GSTSTATE. For example "X|Y|Z" gives S="X", A="Y"
    ''' and N="Z", and parts after the third are ignored. These keep their previous values when
    ''' GSTSTATE is empty or equals MLv.Default_Hyphen.
    ''' </summary>
    Public GSTCodeS As String = String.Empty
    Public GSTCodeA As String = String.Empty
    Public GSTCodeN As String = String.Empty
    '[Tag_End][CompanyType]
    '------------------------------------------------------Company Taxes info-------------------
    '[Tag_Start][CompanyTax]
    Public GSTRegistration As String = String.Empty

    ''' <summary>
    ''' 15 characters alphanumeric Goods and Services Identification Number (GSTN) issued by Central Board of Excise and Customs (CBIC).
    ''' </summary>
    Public GSTIN As String = String.Empty

    ''' <summary>
    ''' 10-characters alphanumeric Permanent Account Number (PAN)
    ''' </summary>
    Public PAN As String = String.Empty


    ''' <summary>
    ''' corporation or organization that have to get TAN for Tax Deducted at Source (TDS). The TAN is a 10-digit alphanumeric number issued by the income tax department.
    ''' </summary>
    Public TAN As String = String.Empty

    ''' <summary>
    ''' Corporate Identity Number (CIN) of the Company
    ''' </summary>
    Public CIN As String = String.Empty

    ''' <summary>
    ''' Govt of Maharashtra Shop Act No of the Company
    ''' </summary>
    Public SHOPACTNO As String = String.Empty

    ''' <summary>
    ''' UDYAM NO of the Company
    ''' </summary>
    Public UDYAMNO As String = String.Empty

    ''' <summary>
    ''' FSSAI of the Company
    ''' </summary>
    Public FSSAI As String = String.Empty

    Public UDYAMREGN As String = String.Empty
    Public SHOPACTN As String = String.Empty


    Public IEC As String = String.Empty
    Public DRUGLICENSE As String = String.Empty


    '[Tag_End][CompanyTax]
#End Region


    ''' <summary>
    ''' Nothing makes these Date.MinValue (01/01/0001) until the company row is loaded, and code
    ''' reading them before then sees that date.
    ''' </summary>
    Public fyBegin As Date = Nothing
    Public boBegin As Date = Nothing


    ''' <summary>
    ''' Each QTYn format and its two masks change together, and only when the row holds an accepted
    ''' format. Otherwise these defaults or earlier values stay.
    ''' </summary>
    Public QTY1Enabled As Boolean = True
    Public QTY1FORMAT As String = "0"
    Public QTY1MASKF As String = "f"
    Public QTY1MASKN As String = "n"
    Public QTY2Enabled As Boolean = False
    Public QTY2FORMAT As String = "0"
    Public QTY2MASKF As String = "f"
    Public QTY2MASKN As String = "n"
    Public QTY3Enabled As Boolean = False
    Public QTY3FORMAT As String = "0"
    Public QTY3MASKF As String = "f"
    Public QTY3MASKN As String = "n"
    ''' <summary>
    ''' Only "n2" or "f2" survive loading, and any other value resets to "n2". With .NET numeric
    ''' formats, 1234.5 shows as "1,234.50" with n2 and "1234.50" with f2, with separators set by
    ''' the culture.
    ''' </summary>
    Public AMTMASK As String = "n2"

    ''' <summary>
    ''' Replaced by the trimmed TSPREFIX column without any check, so an empty or null column yields
    ''' an empty prefix.
    ''' </summary>
    Public TSPREFIX As String = "SGJ"

    '------------------------------------------------- Values of DB columns - MxCmp Table end-------------------------------
    '-----------------------------------------------Methods of MxCmp Table----------------------------------------
    Public Function MxAUGetLevelNameFromLevelNumber(Optional LevelNumber As Integer = 6) As String
        Try
            Dim LevelName As String = "MxCmp"

            If LevelNumber = 1 Then
                LevelName = "PK"
            ElseIf LevelNumber = 2 Then
                LevelName = "ServerName"
            ElseIf LevelNumber = 3 Then
                LevelName = "MxM"
            ElseIf LevelNumber = 4 Then
                LevelName = "MxPP"
            ElseIf LevelNumber = 5 Then
                LevelName = "SPN"
            ElseIf LevelNumber = 6 Then
                LevelName = "MxCmp"
            ElseIf LevelNumber = 7 Then
                LevelName = "MxLOC"
            ElseIf LevelNumber = 8 Then
                LevelName = "MxAU"
            Else
                'When No Level Number Sent
            End If
            Return LevelName
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    'Rass LevelUser Report

    Public Function GetRASSALURepConstFromReportType(ReportType As String) As Integer
        Try
            If ReportType = "Master" Then
                Return 0
            ElseIf ReportType = "Detail" Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 for any name other than the three listed, including Nothing, because the Function
    ''' then ends without a Return.
    ''' </summary>
    Public Function GetMxAuLevelNo(MxAU_Level As String) As Integer
        Try
            Select Case MxAU_Level
                Case "MxCmp"
                    Return 1
                Case "MxLOC"
                    Return 2
                Case "MxAU"
                    Return 3
            End Select

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Reads and writes SOLLEZA.RASSas, not Me, so calling it on any instance changes that object.
    ''' Fields are assigned in order, and an exception leaves the earlier fields updated and the
    ''' later ones at their old values.
    ''' </summary>
    Public Function SetCompanyVariablesFromDatarow()
        Try
            ' DBNull.ToString gives an empty string, so null text columns become "" and replace
            ' the "-" defaults.
            SOLLEZA.RASSas.MxCmp = SOLLEZA.RASSas.MxCmpDR("MxCmp").ToString.Trim 'Coy
            SOLLEZA.RASSas.MxCmp_Title = SOLLEZA.RASSas.MxCmpDR("Title").ToString.Trim
            SOLLEZA.RASSas.MxCmp_Code = SOLLEZA.RASSas.MxCmpDR("CompanyCode").ToString.Trim
            SOLLEZA.RASSas.MxCmp_Category = SOLLEZA.RASSas.MxCmpDR("Category").ToString.Trim
            SOLLEZA.RASSas.MxCmp_SubCategory = SOLLEZA.RASSas.MxCmpDR("SubCategory").ToString.Trim
            SOLLEZA.RASSas.MxCmp_Status = SOLLEZA.RASSas.MxCmpDR("Status").ToString.Trim
            SOLLEZA.RASSas.CompanyType = SOLLEZA.RASSas.MxCmpDR("CompanyType").ToString.Trim
            SOLLEZA.RASSas.IndustryType = SOLLEZA.RASSas.MxCmpDR("IndustryType").ToString.Trim
            SOLLEZA.RASSas.TaxType = SOLLEZA.RASSas.MxCmpDR("TAXType").ToString.Trim


            SOLLEZA.RASSas.GSTRegistration = SOLLEZA.RASSas.MxCmpDR("GSTRegistration").ToString.Trim
            SOLLEZA.RASSas.GSTIN = SOLLEZA.RASSas.MxCmpDR("GSTIN").ToString.Trim


            SOLLEZA.RASSas.GSTSTATE = SOLLEZA.RASSas.MxCmpDR("GSTSTATE").ToString.Trim

            ' A value equal to String.Empty or MLv.Default_Hyphen skips splitting and keeps the
            ' previous GST codes.
            If SOLLEZA.RASSas.GSTSTATE <> String.Empty And SOLLEZA.RASSas.GSTSTATE <> MLv.Default_Hyphen Then
                Dim splitArray() As String = SOLLEZA.RASSas.GSTSTATE.Split("|")

                ' Fewer than three parts throws, so PAN and every field after it are not loaded
                ' for this row.
                If splitArray.Length >= 3 Then
                    SOLLEZA.RASSas.GSTCodeS = splitArray(0).ToString
                    SOLLEZA.RASSas.GSTCodeA = splitArray(1).ToString
                    SOLLEZA.RASSas.GSTCodeN = splitArray(2).ToString
                Else
                    Throw New Exception("GSTSTATE does not contain expected parts separated by '|'")
                End If
            End If

            SOLLEZA.RASSas.PAN = SOLLEZA.RASSas.MxCmpDR("PAN").ToString.Trim
            SOLLEZA.RASSas.TAN = SOLLEZA.RASSas.MxCmpDR("TAN").ToString.Trim
            SOLLEZA.RASSas.CIN = SOLLEZA.RASSas.MxCmpDR("CIN").ToString.Trim
            SOLLEZA.RASSas.SHOPACTNO = SOLLEZA.RASSas.MxCmpDR("SHOPACTNO").ToString.Trim


            SOLLEZA.RASSas.UDYAMNO = SOLLEZA.RASSas.MxCmpDR("UDYAMNO").ToString.Trim

            SOLLEZA.RASSas.FSSAI = SOLLEZA.RASSas.MxCmpDR("FSSAI").ToString.Trim

            SOLLEZA.RASSas.IEC = SOLLEZA.RASSas.MxCmpDR("IEC").ToString.Trim
            SOLLEZA.RASSas.DRUGLICENSE = SOLLEZA.RASSas.MxCmpDR("DRUGLICENSE").ToString.Trim

            ' Convert.ToDateTime and Convert.ToBoolean throw on DBNull, so these columns must not
            ' be null.
            SOLLEZA.RASSas.fyBegin = Convert.ToDateTime(SOLLEZA.RASSas.MxCmpDR("fyBegin"))
            SOLLEZA.RASSas.boBegin = Convert.ToDateTime(SOLLEZA.RASSas.MxCmpDR("boBegin"))
            SOLLEZA.RASSas.QTY1Enabled = Convert.ToBoolean(SOLLEZA.RASSas.MxCmpDR("QTY1Enabled"))
            ' Accepts "0" to "0.0000", that is, zero to four decimals. Anything else keeps the
            ' current format and masks, so they stay consistent with each other.
            If SOLLEZA.RASSas.MxCmpDR("QTY1FORMAT").ToString.Trim = "0" Or SOLLEZA.RASSas.MxCmpDR("QTY1FORMAT").ToString.Trim = "0.0" Or SOLLEZA.RASSas.MxCmpDR("QTY1FORMAT").ToString.Trim = "0.00" Or SOLLEZA.RASSas.MxCmpDR("QTY1FORMAT").ToString.Trim = "0.000" Or SOLLEZA.RASSas.MxCmpDR("QTY1FORMAT").ToString.Trim = "0.0000" Then
                SOLLEZA.RASSas.QTY1FORMAT = SOLLEZA.RASSas.MxCmpDR("QTY1FORMAT").ToString.Trim
                SOLLEZA.RASSas.QTY1MASKF = RunTimeClass.Format2EditMaskF(SOLLEZA.RASSas.QTY1FORMAT)
                SOLLEZA.RASSas.QTY1MASKN = RunTimeClass.Format2EditMaskN(SOLLEZA.RASSas.QTY1FORMAT)
            End If

            SOLLEZA.RASSas.QTY2Enabled = Convert.ToBoolean(SOLLEZA.RASSas.MxCmpDR("QTY2Enabled"))
            If SOLLEZA.RASSas.MxCmpDR("QTY2FORMAT").ToString.Trim = "0" Or SOLLEZA.RASSas.MxCmpDR("QTY2FORMAT").ToString.Trim = "0.0" Or SOLLEZA.RASSas.MxCmpDR("QTY2FORMAT").ToString.Trim = "0.00" Or SOLLEZA.RASSas.MxCmpDR("QTY2FORMAT").ToString.Trim = "0.000" Or SOLLEZA.RASSas.MxCmpDR("QTY2FORMAT").ToString.Trim = "0.0000" Then
                SOLLEZA.RASSas.QTY2FORMAT = SOLLEZA.RASSas.MxCmpDR("QTY2FORMAT").ToString.Trim
                SOLLEZA.RASSas.QTY2MASKF = RunTimeClass.Format2EditMaskF(SOLLEZA.RASSas.QTY2FORMAT)
                SOLLEZA.RASSas.QTY2MASKN = RunTimeClass.Format2EditMaskN(SOLLEZA.RASSas.QTY2FORMAT)
            End If

            SOLLEZA.RASSas.QTY3Enabled = Convert.ToBoolean(SOLLEZA.RASSas.MxCmpDR("QTY3Enabled"))
            ' As for QTY1 and QTY2, accepts "0" to "0.0000". Anything else keeps the
            ' current format and masks.
            If SOLLEZA.RASSas.MxCmpDR("QTY3FORMAT").ToString.Trim = "0" Or SOLLEZA.RASSas.MxCmpDR("QTY3FORMAT").ToString.Trim = "0.0" Or SOLLEZA.RASSas.MxCmpDR("QTY3FORMAT").ToString.Trim = "0.00" Or SOLLEZA.RASSas.MxCmpDR("QTY3FORMAT").ToString.Trim = "0.000" Or SOLLEZA.RASSas.MxCmpDR("QTY3FORMAT").ToString.Trim = "0.0000" Then
                SOLLEZA.RASSas.QTY3FORMAT = SOLLEZA.RASSas.MxCmpDR("QTY3FORMAT").ToString.Trim
                SOLLEZA.RASSas.QTY3MASKF = RunTimeClass.Format2EditMaskF(SOLLEZA.RASSas.QTY3FORMAT)
                SOLLEZA.RASSas.QTY3MASKN = RunTimeClass.Format2EditMaskN(SOLLEZA.RASSas.QTY3FORMAT)
            End If
            If SOLLEZA.RASSas.MxCmpDR("AMTMASK").ToString.Trim = "n2" Or SOLLEZA.RASSas.MxCmpDR("AMTMASK").ToString.Trim = "f2" Then
                SOLLEZA.RASSas.AMTMASK = SOLLEZA.RASSas.MxCmpDR("AMTMASK").ToString.Trim
            Else
                SOLLEZA.RASSas.AMTMASK = "n2"
            End If
            SOLLEZA.RASSas.TSPREFIX = SOLLEZA.RASSas.MxCmpDR("TSPREFIX").ToString.Trim

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    '---------------------------------------End MxCmp-------------------------------

    '---------------------------------------Start MxLOC-------------------------------
    Public MxLOCDT As DataTable
    ''' <summary>
    ''' Source row for SetLocationVariablesFromDatarow, which reads it as SOLLEZA.RASSas.MxLOCDR, so
    ''' it must be set there before the call.
    ''' </summary>
    Public MxLOCDR As DataRow
    ''' <summary>
    ''' Primary Key, MxLOC Represents unique name of location defined by the customer located at a place. 
    ''' </summary>
    Public MxLOC As String = String.Empty

    ''' <summary>
    ''' Location Title
    ''' </summary>
    Public MxLOC_Title As String = "-"

    ''' <summary>
    ''' Represents location code that customer places
    ''' </summary>
    Public MxLOC_Code As String = "-"

    ''' <summary>
    ''' Represents location category like Regional Office, Branch, Warehouse etc.
    ''' </summary>
    Public MxLOC_Category As String = "-"

    ''' <summary>
    ''' Represents  location sub category like Head Office, Local Branch, Mall Office etc.
    ''' </summary>
    Public MxLOC_SubCategory As String = "-"

    ''' <summary>
    ''' Represents status of location like Active/Blocked 
    ''' </summary>
    Public MxLOC_Status As String = String.Empty

    '---------------------------------------End MxLOC-------------------------------
    '---------------------------------------End MxDpt-------------------------------
    ''' <summary>
    ''' Company Department
    ''' </summary>
    Public MxDpt As String = String.Empty

    ''' <summary>
    ''' Represents department title of the customer company
    ''' </summary>
    Public MxDpt_Title As String = "-"

    ''' <summary>
    ''' Represents department code like HRD, M.I.S of the customer company
    ''' </summary>
    Public MxDpt_Code As String = "-"

    ''' <summary>
    ''' Represents department category like Commercial, Domestic Marketing, Mining 
    ''' </summary>
    Public MxDpt_Category As String = "-"

    ''' <summary>
    ''' Rpresents department sub category like Delivery, Accounts, Training, Administration etc.
    ''' </summary>
    Public MxDpt_SubCategory As String = "-"

    ''' <summary>
    ''' Represents department status like Active, Blocked
    ''' </summary>
    Public MxDpt_Status As String = "-"

    Public MxFinYearID As String = String.Empty
    Public MxFinYearIsOpen As Boolean = False
    Public MxAUAtMxLOC As String = String.Empty
    Public MxPPAtMxM As String = String.Empty


    Public Property MxAU_Category_Management As String = "Management"
    Public Property MxAU_Category_Administrator As String = "Administrator"
    Public Property MxAU_Category_Operator As String = "Operator"
    Public Property MxAU_Category_Guest As String = "Guest"

    'User Control RibbonHome
    Public Function SetLocationVariablesFromDatarow()
        Try
            SOLLEZA.RASSas.MxLOC = SOLLEZA.RASSas.MxLOCDR("MxLOC").ToString.Trim
            SOLLEZA.RASSas.MxLOC_Title = SOLLEZA.RASSas.MxLOCDR("Title").ToString.Trim
            SOLLEZA.RASSas.MxLOC_Code = SOLLEZA.RASSas.MxLOCDR("LocationCode").ToString.Trim
            SOLLEZA.RASSas.MxLOC_Category = SOLLEZA.RASSas.MxLOCDR("Category").ToString.Trim
            SOLLEZA.RASSas.MxLOC_SubCategory = SOLLEZA.RASSas.MxLOCDR("SubCategory").ToString.Trim
            SOLLEZA.RASSas.MxLOC_Status = SOLLEZA.RASSas.MxLOCDR("Status").ToString.Trim
            Dim sb As New System.Text.StringBuilder
            With sb
                .AppendLine("Location : " & SOLLEZA.RASSas.MxCmp_Title)
            End With

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '---------------------------------------End MxLOC-------------------------------

    Public Function FeatureIDExist(sFeatureID As String) As Boolean
        Try
            Dim dtSearchedData As DataTable = Nothing
            Dim sb As New System.Text.StringBuilder
            With sb
                ' Single quotes are doubled for DataTable.Select filter syntax, so O'K becomes
                ' FeatureID='O''K'. Without this, a quote would end the literal and break the
                ' expression.
                .Append(String.Format("FeatureID='{0}'", If(sFeatureID, String.Empty).Replace("'", "''")))
            End With

            ' The count check comes first because CopyToDataTable throws on an empty row set.
            If SOLLEZA.RASSas.dtSAF.Select(sb.ToString()).Count > 0 Then
                dtSearchedData = SOLLEZA.RASSas.dtSAF.Select(sb.ToString).CopyToDataTable
                If dtSearchedData.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

            Return False
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
