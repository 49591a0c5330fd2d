''' <summary>
''' Maps each MLLicKeysConstEnum member to a fixed key string through a Select Case. SmartXLS2387
''' returns Nothing rather than text, so callers must handle a null result. Any integer cast to the
''' enum that matches no member falls to Case Else and gets "INVALID LICKEY". The Try only catches
''' and rethrows, so no exception is swallowed here.
''' </summary>
Public Class MLLicKeys
    Public Enum MLLicKeysConstEnum
        DTG_Spreadsheet_2500 = 0
        SmartXLS2387 = 1
        EACompression_2002 = 2
        EACompression35_2007 = 3
        EAGetMail31 = 4
        EASendMail70 = 5
        CDATAExcel = 6
        MSBing = 7
    End Enum
    Public Shared Function GetLicKey(ByVal LicKeysConstEnum As MLLicKeysConstEnum) As String
        Try

            Select Case LicKeysConstEnum
                Case MLLicKeysConstEnum.DTG_Spreadsheet_2500
                    Return "YOUR-DTG-SPREADSHEET-LICENSE-KEY"
                Case MLLicKeysConstEnum.SmartXLS2387
                    Return Nothing
                Case MLLicKeysConstEnum.EACompression_2002
                    Return "YOUR-EACOMPRESSION-LICENSE-KEY"
                Case MLLicKeysConstEnum.EACompression35_2007
                    Return "YOUR-EACOMPRESSION-LICENSE-KEY"
                Case MLLicKeysConstEnum.EAGetMail31
                    Return "YOUR-EAGETMAIL-LICENSE-KEY"
                Case MLLicKeysConstEnum.EASendMail70
                    Return "YOUR-EASENDMAIL-LICENSE-KEY"
                Case MLLicKeysConstEnum.MSBing
                    Return "YOUR-BING-MAPS-KEY"
                Case MLLicKeysConstEnum.CDATAExcel
                    Return "YOUR-CDATA-EXCEL-RUNTIME-KEY"
                Case Else
                    Return "INVALID LICKEY"
            End Select

        Catch ex As System.Exception
            Throw ex
        End Try
    End Function
End Class
