''' <summary>
''' These tests run the data classes against a live SQL Server from a shared fixture in the
''' "SqlServer" collection, so tests that share that fixture run one after another. xUnit builds a
''' new instance for each test, so the constructor runs before every test. It points the shared
''' settings object at the fixture's database, clears the company tables and seeds a small, known
''' data set. Each test then calls data methods and checks their results, sometimes with direct
''' reads through the fixture's Exec and Scalar helpers. The reference-data test clears and seeds a
''' second database, MLDNDat, and the SQL-builder test runs generated SQL text through MxSql.
''' </summary>
<Collection("SqlServer")>
Public Class CompanyDataTests
    ''' <summary>
    ''' Fixed company key written into nearly every seeded row and passed to the data calls; the one
    ''' customer stored under "another-company" shows which queries filter by company.
    ''' </summary>
    Private Const Company As String = "0f0e0d0c-0b0a-4909-8807-060504030201"
    ''' <summary>
    ''' Owns the test database and provides ConnectionString, MasterConnectionString, CloudUrl, Exec
    ''' and Scalar.
    ''' </summary>
    Private ReadOnly sql As SqlServerFixture

    Public Sub New(fixture As SqlServerFixture)
        sql = fixture
        ' Replaces the module-level settings object before any data class is created, so the
        ' argument-less data classes built in the tests run with this connection string and
        ' company.
        modSOLLEZA.SOLLEZA = New clsSOLLEZA With {.CS = sql.ConnectionString}
        modSOLLEZA.SOLLEZA.RASSas.MxCmp = Company
        ' The data-sync address is the fixture's cloud URL plus a "DataSync/" segment, so CloudUrl
        ' must end with a slash.
        modSOLLEZA.SOLLEZA.RASOnBoard.RASDATASYNC = sql.CloudUrl & "DataSync/"
        ' Every seeded table is emptied first, so each test sees only the rows inserted below and
        ' nothing left by an earlier test.
        For Each table As String In {"aipsSerialsActiveCompany", "aipsSerialsActiveLocations", "aipsSerialsActiveDepartments", "aipsSerialsActiveCustomers",
                                     "aipsSerialsActiveSuppliers", "aipsSerialsActiveEmployees", "aipsSerialsActiveItems", "aipsSerials12SCS", "aipsSerials12Rep",
                                     "C_Profile", "aipsPQRRegisters", "aipsSerialsActiveRooms", "aipsSerialsActiveTables"}
            ' Table names cannot be SQL parameters, so each name is joined into the statement
            ' text.
            sql.Exec("DELETE FROM " & table)
        Next
        sql.Exec($"INSERT INTO aipsSerialsActiveCompany (PK_aipsSerialsActiveCompany, MxCmp, CompanyCode, Title) VALUES (UUID(), '{Company}', 'C1', 'Lima Traders')")
        ' Fixed location key and code HQ, which the location login lookup reads back by company
        ' and code.
        sql.Exec($"INSERT INTO aipsSerialsActiveLocations (PK_aipsSerialsActiveLocations, MxCmp, LocationCode, Title) VALUES ('10000000-0000-0000-0000-000000000001', '{Company}', 'HQ', 'Head office')")
        ' The positional inserts here and below rely on the table column order of key, company,
        ' code, title.
        sql.Exec($"INSERT INTO aipsSerialsActiveDepartments VALUES (UUID(), '{Company}', 'D1', 'Stores')")
        ' Two customers under different companies: the customer popup in I7_ProfileAndPopupTables
        ' returns only the first, while the DataSync bill-to text in I10 returns both.
        sql.Exec($"INSERT INTO aipsSerialsActiveCustomers VALUES (UUID(), '{Company}', 'CU1', 'Bo Chen'), (UUID(), 'another-company', 'CU2', 'Cy Diaz')")
        sql.Exec($"INSERT INTO aipsSerialsActiveSuppliers VALUES (UUID(), '{Company}', 'S1', 'Ink Works')")
        sql.Exec($"INSERT INTO aipsSerialsActiveEmployees VALUES (UUID(), '{Company}', 'E1', 'Ana Lima')")
        sql.Exec($"INSERT INTO aipsSerialsActiveRooms VALUES (UUID(), '{Company}', 'R1', 'Blue room')")
        ' Two items in one department and category that differ in subcategory and CreatedOn (10
        ' January and 10 March), so a subcategory filter or a begin date of 1 February each leaves
        ' exactly one row.
        sql.Exec($"INSERT INTO aipsSerialsActiveItems (PK_aipsSerialsActiveItems, MxCmp, MxDpt, EntityID, Code, Title, Category, SubCategory, CreatedOn) VALUES " &
                 $"('20000000-0000-0000-0000-000000000001', '{Company}', '30000000-0000-0000-0000-000000000001', 'EN1', 'PEN', 'Pen', 'Stationery', 'Writing', '2024-01-10'), " &
                 $"('20000000-0000-0000-0000-000000000002', '{Company}', '30000000-0000-0000-0000-000000000001', 'EN1', 'INK', 'Ink', 'Stationery', 'Refills', '2024-03-10')")
        ' Two subcategories under category code ST. Only the first has a fixed key, for the by-key
        ' lookup.
        sql.Exec($"INSERT INTO aipsSerials12SCS VALUES ('40000000-0000-0000-0000-000000000001', '{Company}', 'Stationery', 'ST', 'W', 'Writing'), (UUID(), '{Company}', 'Stationery', 'ST', 'R', 'Refills')")
        ' Profile codes have no company column; Item gets B then A, so sorted results should come
        ' back as A, B.
        sql.Exec("INSERT INTO C_Profile VALUES ('B', 'Item', 'Brand'), ('A', 'Item', 'Age'), ('N', 'Customer', 'Nation')")
        ' Register row that the PQR test finds by its number, PQR-7.
        sql.Exec("INSERT INTO aipsPQRRegisters (PK_aipsPQRRegisters, PQR, Title, Status) VALUES (UUID(), 'PQR-7', 'Leaking pipe', 'Open')")
    End Sub

    <Fact>
    Public Sub I7_CompanyLocationSerialsAndItems()
        Dim trident As New clsTridentSQLServerData()
        Assert.Equal("Lima Traders", trident.prs_aipsSerialsActiveCompany_Login(Company).Rows(0)("Title"))
        Assert.Equal("Head office", trident.prs_aipsSerialsActiveLocation_Login(Company, "HQ").Rows(0)("Title"))
        ' Titles come back sorted, Refills before Writing, although Writing was inserted first.
        Assert.Equal({"Refills", "Writing"}, trident.prs_aipsSerials12SCS_SelectRecordsCategoryCode(Company, "ST").AsEnumerable().Select(Function(r) r("SubCategoryTitle").ToString()))
        Assert.Equal(2, trident.prs_aipsSerials12SCS_SelectRecords(Company).Rows.Count)
        Assert.Equal("Writing", trident.prs_aipsSerials12SCS_SelectRecordsPK("40000000-0000-0000-0000-000000000001").Rows(0)("SubCategoryTitle"))
        ' Passing "MxCmp" as OptionalCommands selects filtering by company; the result is ordered
        ' by title, Ink then Pen.
        Assert.Equal({"Ink", "Pen"}, trident.prs_aipsSerialsActiveItems_SelectRecords(Company, OptionalCommands:="MxCmp").AsEnumerable().Select(Function(r) r("Title").ToString()))
        ' A second argument of 1 cuts the two company items down to a single row.
        Assert.Single(trident.prs_aipsSerialsActiveItems_SelectRecords(Company, 1, "MxCmp").Rows)
        ' The same method name, given one item key instead of a company, returns that item.
        Assert.Equal("Pen", trident.prs_aipsSerialsActiveItems_SelectRecords("20000000-0000-0000-0000-000000000001").Rows(0)("Title"))
        ' Adding category Stationery and subcategory Refills narrows the result to the Ink row.
        Assert.Single(trident.prs_aipsSerialsActiveItems_SelectRecords(Company, 0, "MxCmp", "Stationery", "Refills").Rows)
        ' The generic selector with BeginDate 1 Feb 2024 keeps the item created 10 Mar 2024 and
        ' drops the one from 10 Jan.
        Assert.Single(trident.prs_DEWTable_SelectRecords_UIDT("aipsSerialsActiveItems", Company, 0, "MxCmp", BeginDate:=New Date(2024, 2, 1)).Rows)
        ' The barcode update returns the updated row, so the new value can be read without a
        ' second query.
        Assert.Equal("123", trident.prs_mxItems_UpdateRecord_Barcode1("PEN", "123").Rows(0)("Barcode1"))
        ' Two opening-stock updates for the same department, item and date; the read-back below
        ' gives 12, the second value, not 22.5 (10.5 + 12), so a repeat overwrites rather than
        ' adds.
        trident.prs_mxItems_UpdateRecord_Opening("D1", "PEN", New Date(2024, 4, 1), 10.5D, 2D)
        trident.prs_mxItems_UpdateRecord_Opening("D1", "PEN", New Date(2024, 4, 1), 12D, 2D)
        Assert.Equal(12D, CDec(sql.Scalar($"SELECT Qty1 FROM aipsSerialsActiveItemsOpening WHERE MxCmp = '{Company}' AND ItemCode = 'PEN'")))
        trident.prs_aipsSerialsActiveItems_DeleteRecord("20000000-0000-0000-0000-000000000002")
        ' After deleting the Ink row by key, only Pen is left.
        Assert.Equal(1L, sql.Scalar("SELECT COUNT(*) FROM aipsSerialsActiveItems"))
    End Sub

    <Fact>
    Public Sub I7_TableChecksSearchAndRecordLocks()
        Dim trident As New clsTridentSQLServerData()
        ' Existence check within entity EN1 on column Code: INK exists, CAP does not.
        Assert.True(trident.prs_mxTable_RecordExits_EntityID("EN1", "aipsSerialsActiveItems", "Code", "INK"))
        Assert.False(trident.prs_mxTable_RecordExits_EntityID("EN1", "aipsSerialsActiveItems", "Code", "CAP"))
        ' The same check scoped by department key instead of entity, on the Title column.
        Assert.True(trident.prs_mxTable_RecordExits_MxDpt("30000000-0000-0000-0000-000000000001", "aipsSerialsActiveItems", "Title", "Pen"))
        ' No seeded item is marked OpenForUpdate, so this must be False before the lock is set.
        Assert.False(trident.prs_mxTable_RecordExits_MxCmp_BIT(Company, "aipsSerialsActiveItems", "OpenForUpdate", True))
        ' Marks the Pen item as open for update and records the user name that the search below
        ' reads back as OpenForUser.
        trident.PRS_mx_SetOpenForUpdate("aipsSerialsActiveItems", "20000000-0000-0000-0000-000000000001", True, "ana")
        Assert.True(trident.prs_mxTable_RecordExits_MxCmp_BIT(Company, "aipsSerialsActiveItems", "OpenForUpdate", True))
        Assert.Equal("ana", trident.prs_mxTable_RecordSearch_MxCmp_BIT(Company, "aipsSerialsActiveItems", "OpenForUpdate", True).Rows(0)("OpenForUser"))
        ' Searching by category returns a count in the first cell, 2 for both Stationery items,
        ' not the rows themselves.
        Assert.Equal(2L, trident.prs_mxTable_RecordSearch_MxCmp(Company, "aipsSerialsActiveItems", "Category", "Stationery").Rows(0)(0))
        ' An unknown table name reaches the server and surfaces as SqlException instead of a False
        ' result.
        Assert.Throws(Of SqlClient.SqlException)(Function() trident.prs_mxTable_RecordExits_EntityID("EN1", "NoSuchTable", "Code", "INK"))
    End Sub

    <Fact>
    Public Async Function I7_ReportLayouts() As Task
        Dim trident As New clsTridentSQLServerData()
        ' Insert and then update under the same company, group and name; the later select returns
        ' the v2 layout.
        trident.prs_aipsSerials12RepReportInsert(Company, "Sales", "Invoice", "<layout>v1</layout>")
        trident.prs_aipsSerials12RepReportUpdate(Company, "Sales", "Invoice", "<layout>v2</layout>")
        ' Duplicate returns the new row's key, and the copy's name gets " - Copy" appended.
        Dim copy As String = trident.prs_aipsSerials12RepReportDuplicate(Company, "Invoice")
        Assert.Equal("Invoice - Copy", sql.Scalar("SELECT ReportName FROM aipsSerials12Rep WHERE PK_aipsSerials12Rep = '" & copy & "'"))
        trident.prs_aipsSerials12RepReportRename(Company, "Invoice - Copy", "Receipt")
        ' The copy, renamed to Receipt, is listed after Invoice in name order and carries v2,
        ' because it was copied after the update.
        Assert.Equal({"Invoice", "Receipt"}, (Await trident.prs_aipsSerials12RepReportList(Company, "Sales")).AsEnumerable().Select(Function(r) r("ReportName").ToString()))
        Assert.Equal("<layout>v2</layout>", Await trident.prs_aipsSerials12RepReportSelect(Company, "Receipt"))
        trident.prs_aipsSerials12RepReportDelete(Company, "Invoice")
        Assert.Single((Await trident.prs_aipsSerials12RepReportList(Company, "Sales")).Rows)
        ' A 60-character report name is stored and found again whole.
        trident.prs_aipsSerials12RepReportInsert(Company, "Sales", New String("L"c, 60), "<layout>long</layout>")
        Assert.Equal("<layout>long</layout>", Await trident.prs_aipsSerials12RepReportSelect(Company, New String("L"c, 60)))
    End Function

    <Fact>
    Public Async Function I7_ProfileAndPopupTables() As Task
        Dim trident As New clsTridentSQLServerData()
        ' Item codes come back sorted A, B, although B was inserted first.
        Assert.Equal({"A", "B"}, (Await trident.SQL.dt_ItemsProfileCodes(Company, "Item")).AsEnumerable().Select(Function(r) r(0).ToString()))
        ' Two rows come back for the company from the three seeded profile codes.
        Assert.Equal(2, (Await trident.SQL.dt_ItemsProfileCodesAll(Company)).Rows.Count)
        Dim profiles As DataTable = Await clsTridentSQLServerSQL.prsGetProfileInfo(Company, WebAPIResponse.MLWebAPIResponseConstEnum.Default)
        ' Five profile types sorted by name, from the seeded customer, department, employee,
        ' location and supplier tables; items and rooms are not among them.
        Assert.Equal({"Customer", "Department", "Employee", "Location", "Supplier"}, profiles.AsEnumerable().Select(Function(r) r("ProfileType").ToString()))
        Dim popup As DataTable = Await clsTridentSQLServerSQL.prsGetPopupTable("Customers", Company, WebAPIResponse.MLWebAPIResponseConstEnum.Default)
        ' Single() also proves that the other company's customer is left out.
        Assert.Equal("CU1", popup.Rows.Cast(Of DataRow).Single()("ProfileCode"))
    End Function

    <Fact>
    Public Sub I8_ReferenceData()
        ' Exec's second argument names the reference database MLDNDat, which the constructor does
        ' not clear, so this test clears its own tables first.
        sql.Exec("DELETE FROM aipsSerials12; DELETE FROM WorldCities; DELETE FROM VehiclesMake; DELETE FROM VehiclesModel", "MLDNDat")
        ' Three enUS rows and one frFR row that repeats the P1/B1 code, so the culture filters can
        ' be told apart.
        sql.Exec("INSERT INTO aipsSerials12 (PK_aipsSerials12, Culture, Category, SPN, Code, Title) VALUES (UUID(), 'enUS', 'Books', 'P1', 'B1', 'Novel'), (UUID(), 'enUS', 'Books', 'P2', 'B2', 'Atlas'), (UUID(), 'frFR', 'Books', 'P1', 'B1', 'Roman'), (UUID(), 'enUS', 'Toys', 'P1', 'T1', 'Kite')", "MLDNDat")
        sql.Exec("INSERT INTO WorldCities (PK_WorldCities, Country, State, City, Locality) VALUES (UUID(), 'India', 'Goa', 'Panaji', 'Miramar'), (UUID(), 'India', 'Goa', 'Margao', 'Fatorda'), (UUID(), 'Chile', 'RM', 'Santiago', 'Providencia')", "MLDNDat")
        sql.Exec("INSERT INTO VehiclesMake (PK_VehiclesMake, Make) VALUES (UUID(), 'Tata'); INSERT INTO VehiclesModel (PK_VehiclesModel, Make, Model) VALUES (UUID(), 'Tata', 'Nano')", "MLDNDat")
        SqlServerFixture.KeepAppConfigConnectionStrings()
        Dim ref As New clsMLDATSQLServerData()
        ' " Books " with spaces still matches Books; the default culture keeps the two enUS books,
        ' sorted Atlas, Novel, and excludes Roman (frFR) and Kite (Toys).
        Assert.Equal({"Atlas", "Novel"}, ref.prs_aipsSerials12_Category_SelectRecords(" Books ").Tables(0).AsEnumerable().Select(Function(r) r("Title").ToString()))
        ' Culture "fr-FR" matches rows stored as frFR, and SPN P1 narrows the result to the one
        ' French title.
        Assert.Equal("Roman", ref.prs_aipsSerials12_Category_SelectRecords("Books", "P1", "fr-FR").Tables(0).Rows.Cast(Of DataRow).Single()("Title"))
        ' With no arguments the three enUS rows come back and the frFR row is left out.
        Assert.Equal(3, ref.prs_aipsSerials12_SelectRecords().Tables(0).Rows.Count)
        ' Distinct categories come back sorted.
        Assert.Equal({"Books", "Toys"}, ref.prs_aipsSerials12_Category_SelectRecordsDistinct().Tables(0).AsEnumerable().Select(Function(r) r(0).ToString()))
        ' Country, state, city and locality lookups cascade, each filtered by the level above it
        ' and sorted.
        Assert.Equal({"Chile", "India"}, ref.prs_WorldCitiesCountry().Tables(0).AsEnumerable().Select(Function(r) r(0).ToString()))
        Assert.Equal("Goa", ref.prs_WorldCitiesState("India").Tables(0).Rows(0)(0))
        Assert.Equal({"Margao", "Panaji"}, ref.prs_WorldCitiesCity("India", "Goa").Tables(0).AsEnumerable().Select(Function(r) r(0).ToString()))
        Assert.Equal("Miramar", ref.prs_WorldCitiesLocality("India", "Goa", "Panaji").Tables(0).Rows(0)(0))
        Assert.Equal("Nano", ref.prs_VehiclesModel("Tata").Tables(0).Rows(0)(0))
        Assert.Equal("Tata", ref.prs_VehiclesMake().Tables(0).Rows(0)(0))
        Assert.Equal(4, ref.prs_AnyTable_SelectRecords("aipsSerials12").Tables(0).Rows.Count)
        Assert.Equal("Kite", ref.prs_AnyCommand_SelectRecords("SELECT Title FROM [dbo].[aipsSerials12] WHERE Code = 'T1'").Tables(0).Rows(0)(0))
    End Sub

    <Fact>
    Public Async Function I9_PQRRegisters() As Task
        Dim pqr As New clsPQRSQLServerData()
        Assert.Equal("Leaking pipe", (Await pqr.prs_aipsPQRRegisters_Select("PQR-7")).Tables(0).Rows(0)("Title"))
        ' Passing Nothing as the connection string still finds the register row in the test
        ' database.
        Assert.Equal("Open", (Await pqr.PRS_Request("PQR-7", Nothing)).Tables(0).Rows(0)("Status"))
        ' An unknown PQR number gives a table with no rows rather than no table.
        Assert.Empty((Await pqr.PRS_Request("PQR-0", sql.ConnectionString)).Tables(0).Rows)
    End Function

    <Fact>
    Public Sub I10_SqlTextBuildersRunOnTheDatabase()
        Dim mx As New MxSql()
        ' DataSync only builds SQL text; MxSql runs that text on the given connection and returns
        ' a DataTable.
        Dim fromTypes As DataTable = mx.SelectDataTableText(sql.ConnectionString, DataSync.sql_LVFromType())
        Assert.Equal(6, fromTypes.Rows.Count)
        Assert.Equal("Customers", fromTypes.Rows(0)("FROMTYPE"))
        Assert.Equal(6, mx.SelectDataTableText(sql.ConnectionString, DataSync.sql_LVTOType()).Rows.Count)
        ' The bill-to list is filtered here to the Customers type and includes both companies'
        ' customers, so this query does not filter by company.
        Assert.Equal({"Bo Chen", "Cy Diaz"}, mx.SelectDataTableText(sql.ConnectionString, DataSync.sql_LVBILLTO()).AsEnumerable().Where(Function(r) r("BILLTOTYPE").ToString() = "Customers").Select(Function(r) r("BILLTOTITLE").ToString()))
        Assert.Equal("Blue room", mx.SelectDataTableText(sql.ConnectionString, DataSync.sql_UnitID()).Rows(0)("UnitTitle"))
        Assert.Equal({"Refills", "Writing"}, mx.SelectDataTableText(sql.ConnectionString, DataSync.sql_Serials12SCS("Stationery", "ST")).AsEnumerable().Select(Function(r) r(0).ToString()))
        ' The reference database is reached by adding its catalog to the master connection string.
        Dim reference As String = sql.MasterConnectionString & ";Initial Catalog=MLDNDat"
        Assert.NotEmpty(mx.SelectDataTableText(reference, DataSync.sql_Serials12DisCat(WhereLike:="o")).Rows)
        ' A single quote in the argument appears doubled in the generated SQL, as a SQL string
        ' literal needs.
        Assert.Contains("O''Neil", DataSync.sql_Serials12("O'Neil"))
        ' With the XML response option the query returns a single string, read with ExecuteScalar,
        ' holding a Records root with one Record element per subcategory.
        Assert.Equal("<Records xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""><Record><SubCategoryTitle>Refills</SubCategoryTitle></Record><Record><SubCategoryTitle>Writing</SubCategoryTitle></Record></Records>",
                     mx.SelectStringExecuteScalar(sql.ConnectionString, DataSync.sql_Serials12SCS("Stationery", "ST", WebAPIResponse.MLWebAPIResponseConstEnum.XML)))
        ' The JSON option returns the same two rows as an array of objects in one string.
        Assert.Equal("[{""SubCategoryTitle"":""Refills""},{""SubCategoryTitle"":""Writing""}]",
                     mx.SelectStringExecuteScalar(sql.ConnectionString, DataSync.sql_Serials12SCS("Stationery", "ST", WebAPIResponse.MLWebAPIResponseConstEnum.JSON)))
    End Sub
End Class
