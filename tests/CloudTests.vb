Imports System.Drawing

''' <summary>
''' Every test class in the "SqlServer" collection shares one SqlServerFixture, and xUnit does not
''' run classes of one collection in parallel with each other.
''' </summary>
<Collection("SqlServer")>
Public Class CloudTests
    ''' <summary>
    ''' Supplies the connection string, the cloud base URL and the Exec and Scalar helpers that
    ''' every test below uses.
    ''' </summary>
    Private ReadOnly sql As SqlServerFixture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test first replaces the global
    ''' modSOLLEZA.SOLLEZA with a fresh clsSOLLEZA. The With block points every endpoint at a path
    ''' under the fixture's CloudUrl. The WebAPIInstance stub posts under RASDATASYNC and the Utils
    ''' stub posts to RASAPIS.
    ''' </summary>
    Public Sub New(fixture As SqlServerFixture)
        sql = fixture
        modSOLLEZA.SOLLEZA = New clsSOLLEZA With {.CS = sql.ConnectionString}
        With modSOLLEZA.SOLLEZA.RASOnBoard
            .RASAPIS = sql.CloudUrl & "apis/"
            .RASAPISSerial = sql.CloudUrl & "apis/serial/"
            .RASAPISMS = sql.CloudUrl & "apis/sms/"
            .RASXMLDATA = sql.CloudUrl & "xmldata/"
            .RASDATASYNC = sql.CloudUrl & "DataSync/"
        End With
    End Sub

    ''' <summary>
    ''' ThrowsAny accepts any exception type, including derived ones. The message must contain the
    ''' fixed refusal phrase and each listed field name. Calls given no fields check only the
    ''' phrase.
    ''' </summary>
    Private Shared Sub Refused(serialCall As Action, ParamArray fields As String())
        Dim ex As Exception = Assert.ThrowsAny(Of Exception)(serialCall)
        Assert.Contains("Refused: the licence server", ex.Message)
        For Each field As String In fields
            Assert.Contains(field, ex.Message)
        Next
    End Sub

    <Fact>
    Public Sub J1_LicenceServerRefusesEverySerialCall()
        Dim mx As New clsMxWebAPIResponse()
        Refused(Sub() mx.wer_SerialsInformation("P", "Prod", "AG", "S1", "K1"), "fields Provider, Product, AG, S, K, APIResponse")
        Refused(Sub() mx.wer_SerialFromUserID("ana"), "fields BoundByUserID, APIResponse")
        Refused(Sub() mx.wer_SerialsInformation_guru("S1"), "fields S, APIResponse")
        Refused(Sub() mx.wer_aipsSerialsInformation_guru("S1"))
        Refused(Sub() mx.wer_SerialsActiveModules("P", "PP", "SPN", "Plan"))
        Refused(Sub() mx.wer_SerialsLicense("AG", "S1", "K1"))
        Refused(Sub() mx.wer_SerialsLicenseQR1("S1"))
        Refused(Sub() mx.wer_SerialsQuery("S1"))
        Refused(Sub() mx.wer_SerialsOnlineStatus("start", "S1"))
        Refused(Sub() mx.wer_SerialsActiveUsersUpdateProfile("U", "Ana", "pw", "1", "a@x", New Date(2000, 1, 1), "F"))
        Refused(Sub() mx.wer_SerialsActivatedUpd("AG", "A", "S1", "ID", "IDT", "PC", "US", "F", "M", "P", "SKU", "V", "OS", "Unix", "6", "dom", 1, 2, 3, "addr", "n", "p", "t"))
        Refused(Sub() mx.wer_SerialsActivatedUpd2("AG", "A", "S1", "ID", "IDT", "PC", "US", "F", "M", "P", "SKU", "V", "OS", "Unix", "6", "dom", 1, 2, 3, "addr", "n", "p", "t"))
        ' Wait() makes the asynchronous calls fail inside the delegate, so ThrowsAny sees the
        ' failure instead of an unobserved task.
        Refused(Sub() mx.wer_SerialsActiveFeatures(True, "C", "PP", "SPN", "Plan", "Operator", "Client", "enUS", "").Wait(), "Culture_WithoutSign")
        Refused(Sub() clsMxWebAPIResponse.MxWebAPI_Request_ldxlde(True, "C", "PP", "SPN", "Plan", "Operator", "Client", New Globalization.CultureInfo("en-US"), "").Wait())
    End Sub

    <Fact>
    Public Sub J2_ReferenceDataOverHttp()
        ' Both tables are emptied first, so the counts below are exact: two serial rows in two
        ' categories, and one city.
        sql.Exec("DELETE FROM aipsSerials12; DELETE FROM WorldCities", "MLDNDat")
        sql.Exec("INSERT INTO aipsSerials12 (PK_aipsSerials12, Category, SPN, Code, Title) VALUES (UUID(), 'Books', 'P1', 'B1', 'Novel'), (UUID(), 'Toys', 'P1', 'T1', 'Kite')", "MLDNDat")
        sql.Exec("INSERT INTO WorldCities (PK_WorldCities, Country, State, City, Locality) VALUES (UUID(), 'India', 'Goa', 'Panaji', 'Miramar')", "MLDNDat")
        Dim mldat As New clsMLDATWebAPIResponse()
        Assert.Equal("Novel", mldat.wer_aipsSerials12_Category_SelectRecords("Books").Rows(0)("Title"))
        ' The same query asked for in JSON format must give the same column shape as the default
        ' format.
        Assert.Equal("Kite", mldat.wer_aipsSerials12_Category_SelectRecords("Toys", APIResponse:=WebAPIResponse.MLWebAPIResponseConstEnum.JSON).Rows(0)("Title"))
        Assert.Equal(2, mldat.wer_aipsSerials12_SelectRecords().Rows.Count)
        ' Books and Toys are the only distinct categories, hence 2.
        Assert.Equal(2, mldat.wer_aipsSerials12_Category_SelectRecordsDistinct().Rows.Count)
        Assert.Equal(2, mldat.wer_AnyTable_SelectRecords("aipsSerials12").Rows.Count)
        Assert.Equal("B1", mldat.wer_AnyCommand_SelectRecords("SELECT Code FROM aipsSerials12 WHERE Title = 'Novel'").Rows(0)("Code"))
        ' The value is compared as text, so the test does not depend on which numeric type the
        ' server gives the expression 1+1.
        Assert.Equal("2", mldat.wer_AnyCommand_SelectRecords("SELECT 1+1 AS Two").Rows(0)("Two").ToString())
        ' The WorldCities calls narrow country, then state, then city, then locality, each taking
        ' the earlier levels as filters.
        Assert.Equal("India", mldat.wer_WorldCitiesCountry().Rows(0)("Country"))
        Assert.Equal("Goa", mldat.wer_WorldCitiesState("India").Rows(0)("State"))
        Assert.Equal("Panaji", mldat.wer_WorldCitiesCity("India", "Goa").Rows(0)("City"))
        Assert.Equal("Miramar", mldat.wer_WorldCitiesLocality("India", "Goa", "Panaji").Rows(0)("Locality"))
    End Sub

    <Fact>
    Public Async Function J3_SqlOverHttp() As Task
        ' The table is created only if missing, then refilled with two fixed keys so that each
        ' lookup has exactly one match.
        sql.Exec("CREATE TABLE IF NOT EXISTS Notes (PK_Notes CHAR(36) PRIMARY KEY, Body NVARCHAR(100))")
        sql.Exec("DELETE FROM Notes; INSERT INTO Notes VALUES ('70000000-0000-0000-0000-000000000001', N'first'), ('70000000-0000-0000-0000-000000000002', N'second')")
        Dim json As DataTable = Await DataSync.GetDataTableByPrimaryKeyAsync("SELECT Body FROM Notes WHERE PK_Notes = '70000000-0000-0000-0000-000000000002'")
        Assert.Equal("second", json.Rows(0)("Body"))
        ' XML output with ORDER BY Body must give both rows in the order first, second.
        Dim xml As DataTable = Await DataSync.GetDataTableStrAsync("SELECT Body FROM Notes ORDER BY Body", OUTPUT:=WebAPIResponse.MLWebAPIResponseConstEnum.XML)
        Assert.Equal({"first", "second"}, xml.AsEnumerable().Select(Function(r) r("Body").ToString()))
        ' Default output answers with plain text, which comes back as a one-column table named
        ' Response holding the count "2".
        Dim text As DataTable = Await DataSync.GetDataTableStrAsync("SELECT COUNT(*) FROM Notes", OUTPUT:=WebAPIResponse.MLWebAPIResponseConstEnum.Default)
        Assert.Equal("2", text.Rows(0)("Response"))
    End Function

    <Fact>
    Public Async Function J4_SystemLogReachesTheServiceApi() As Task
        ' The returned id is the CloudServiceCalls row recorded for the call. CInt both checks
        ' that it is numeric and builds the lookup query.
        Dim id As String = Await DataSync.InsertSystemLog("row", "import.csv", "CLIENT-9", "00000000-0000-0000-0000-0000000000aa", "127.0.0.1", "PC-1", "LCDN", "ana", "box",
                                                          "family", "maker", "product", "sku", "1.0", "Debian", "Unix", "12")
        Dim stored As String = sql.Scalar("SELECT Parameters FROM CloudServiceCalls WHERE Id = " & CInt(id))
        ' Parameters is stored as JSON. The third argument must travel as ToUI and the second as
        ' FileNameImport.
        Assert.Contains("""ToUI"":""CLIENT-9""", stored)
        Assert.Contains("""FileNameImport"":""import.csv""", stored)
        Assert.Equal("ZENVETRO.CALRATRO6000.Services.Logs.SystemLog_InsertUser", sql.Scalar("SELECT ServiceName FROM CloudServiceCalls WHERE Id = " & CInt(id)))
    End Function

    <Fact>
    Public Sub J5_SessionStateAndEndpoints()
        ' Setting RASCloudServer to "Cloud.Example" must yield the lower-case host
        ' "ras.cloud.example" in every derived endpoint.
        Dim onboard As New clsRASOnBoard With {.RASCloudServer = "Cloud.Example"}
        Assert.Equal("https://ras.cloud.example/apis/serial/", onboard.RASAPISSerial)
        Assert.Equal("https://ras.cloud.example/DataSync/", onboard.RASDATASYNC)
        Assert.Equal("6f1d2a3c-8e4b-4c7a-9b1e-2d5f7a9c0e13", onboard.MyGUID())
        ' An image converted to Base64 as PNG and back must keep its 3-pixel width.
        Using square As New Bitmap(3, 3)
            Assert.Equal(3, onboard.ConvertBase64ToImage(onboard.ConvertImageToBase64(square, Imaging.ImageFormat.Png)).Width)
        End Using
        ' A random company key keeps this row apart from rows of earlier runs, since
        ' aipsSerialsActiveCompany is never emptied here.
        Dim company As String = Guid.NewGuid().ToString()
        sql.Exec($"INSERT INTO aipsSerialsActiveCompany (PK_aipsSerialsActiveCompany, MxCmp, CompanyCode, Title, GSTIN, fyBegin, boBegin, QTY1FORMAT, AMTMASK) VALUES (UUID(), '{company}', 'C9', 'Nine Ltd', '27AAAAA0000A1Z5', '2024-04-01', '2024-04-01', '0.000', 'f2')")
        With modSOLLEZA.SOLLEZA.RASSas
            ' MxCmpDR must be set before SetCompanyVariablesFromDatarow, which copies that row's
            ' columns into the RASSas properties checked below.
            .MxCmpDR = New clsTridentSQLServerData().prs_aipsSerialsActiveCompany_Login(company).Rows(0)
            .SetCompanyVariablesFromDatarow()
            Assert.Equal("Nine Ltd", .MxCmp_Title)
            Assert.Equal(New Date(2024, 4, 1), .fyBegin)
            Assert.Equal("0.000", .QTY1FORMAT)
            ' Level number 7 must map to the name "MxLOC".
            Assert.Equal("MxLOC", .MxAUGetLevelNameFromLevelNumber(7))
        End With
    End Sub

    <Fact>
    Public Sub J6_SmsCapture()
        ' The body's "&" and ":" check that form encoding keeps them intact. The answer is
        ' "Captured SMS " (13 characters) followed by the row id, which Substring(13) extracts.
        Dim answer As String = New clsMxWebAPIResponse().wer_CaptureSMSInsert("Order 42 & more: ready")
        Assert.StartsWith("Captured SMS ", answer)
        Assert.Equal("Order 42 & more: ready", sql.Scalar("SELECT SMSBody FROM CloudSmsCaptures WHERE Id = " & answer.Substring(13)))
    End Sub

    <Fact>
    Public Async Function J7_SqlThroughTheServiceClient() As Task
        sql.Exec("CREATE TABLE IF NOT EXISTS Parcels (PK_Parcels CHAR(36) PRIMARY KEY, Label NVARCHAR(100), Weight INT, Sent DATETIME)")
        sql.Exec("DELETE FROM Parcels")
        Const first As String = "80000000-0000-0000-0000-000000000001", second As String = "80000000-0000-0000-0000-000000000002"
        Dim columns As New List(Of String) From {"PK_Parcels", "Label", "Weight", "Sent"}
        ' The apostrophe in "O'Neil box" checks quoting, and Nothing in the second insert must be
        ' stored as a NULL Sent value.
        Await DataSync.prs_ExecuteDynamicInsert("Parcels", columns, New List(Of Object) From {first, "O'Neil box", 7, New Date(2025, 7, 4, 16, 5, 9)})
        Await DataSync.prs_ExecuteDynamicInsert("Parcels", columns, New List(Of Object) From {second, "Crate", 3, Nothing})
        Assert.Equal("O'Neil box", (Await DataSync.prs_ExecuteDynamicSelect("Parcels", "PK_Parcels", first)).Rows(0)("Label"))
        ' The schema-qualified name "dbo.Parcels" must still find the row, and DATETIME must keep
        ' the time to the second.
        Assert.Equal(New Date(2025, 7, 4, 16, 5, 9), (Await DataSync.prs_ExecuteDynamicSelectPRS("dbo.Parcels", "PK_Parcels", first)).Rows(0)("Sent"))
        ' Only the first parcel (weight 7) is above 5, so the count is 1. The parameter name keeps
        ' its "@" in the dictionary.
        Assert.Equal(1, CInt(Await DataSync.prs_ExecuteDynamicScalar("SELECT COUNT(*) FROM Parcels WHERE Weight > @Weight", New Dictionary(Of String, Object) From {{"@Weight", 5}})))
        ' Only "Crate" has no Sent value, so its weight 3 comes back as the text "3".
        Assert.Equal("3", Await DataSync.prs_ExecuteDynamicSQLSTR("SELECT Weight FROM Parcels WHERE Sent IS NULL"))
        Assert.Equal(2, (Await DataSync.prs_ExecuteDynamicSQLDT("SELECT * FROM Parcels")).Rows.Count)
        ' Two statements in one command give two result tables.
        Assert.Equal(2, (Await DataSync.prs_ExecuteDynamicSQLDS("SELECT Label FROM Parcels; SELECT Weight FROM Parcels")).Tables.Count)
        Assert.Equal("Crate", (Await DataSync.wer_ExecuteDynamicSQLDS("SELECT Label FROM Parcels WHERE Weight = 3")).Rows(0)("Label"))
        ' Each delete reports one affected row. After both deletes the count is 0, compared as a
        ' Long value.
        Assert.Equal(1, Await DataSync.prs_ExecuteDynamicDeletePRS("Parcels", "PK_Parcels", first))
        Assert.Equal(1, Await DataSync.prs_ExecuteDynamicDelete("Parcels", "PK_Parcels", second))
        Assert.Equal(0L, sql.Scalar("SELECT COUNT(*) FROM Parcels"))
    End Function
End Class
