Imports System.Data.SqlClient

''' <summary>
''' Joining the collection gives this class the shared fixture and serialises the tests, which is
''' needed because every constructor rewrites Customers.
''' </summary>
<Collection("SqlServer")>
Public Class SqlTests
    Private ReadOnly sql As SqlServerFixture

    ''' <summary>
    ''' xUnit creates a new instance for each test, so this runs before every test. The table is
    ''' created if missing, emptied and reseeded with the same two rows: one with a fixed key and a
    ''' timestamp, one with a server-generated key and a null Joined.
    ''' </summary>
    Public Sub New(fixture As SqlServerFixture)
        sql = fixture
        ' These statements pass through the TDS front end to the backend, which accepts its own
        ' syntax such as IF NOT EXISTS and UUID().
        sql.Exec("CREATE TABLE IF NOT EXISTS Customers (PK_Customers CHAR(36) PRIMARY KEY, Name NVARCHAR(100), Credit DECIMAL(12,2), Joined DATETIME)")
        sql.Exec("DELETE FROM Customers")
        sql.Exec("INSERT INTO Customers VALUES ('6f1d2a3c-8e4b-4c7a-9b1e-2d5f7a9c0e13', N'Ana Lima', 120.50, '2024-02-29 10:30:00'), (UUID(), N'Bo Chen', 8, NULL)")
    End Sub

    <Fact>
    Public Sub I1_QueriesAndCommands()
        Dim mx As New MxSql()
        Assert.True(mx.ConnectionTest(sql.ConnectionString))
        Assert.Equal("OK", mx.ConnectionTestException)
        ' ORDER BY Name fixes the row order, so row 0 has credit 120.50 and row 1 has the null
        ' Joined.
        Dim dt As DataTable = mx.SelectDataTableText(sql.ConnectionString, "SELECT Name, Credit, Joined FROM [dbo].[Customers] ORDER BY Name")
        Assert.Equal("Ana Lima", dt.Rows(0)("Name"))
        Assert.Equal(120.5D, CDec(dt.Rows(0)("Credit")))
        Assert.Equal(New Date(2024, 2, 29, 10, 30, 0), dt.Rows(0)("Joined"))
        ' A null DATETIME comes back as DBNull.Value, not Nothing.
        Assert.Equal(DBNull.Value, dt.Rows(1)("Joined"))
        Assert.Equal("2", mx.SelectStringExecuteScalar(sql.ConnectionString, "SELECT COUNT(*) FROM Customers"))
        Assert.Equal({"Ana Lima", "Bo Chen"}, mx.SelectListString(sql.ConnectionString, "SELECT Name FROM Customers ORDER BY Name", "Name"))
        ' The command text is a batch in which the procedure call and SELECT 1 each yield one
        ' result set, giving two tables.
        Assert.Equal(2, mx.SelectDataSetStoredProcedure(sql.ConnectionString, "EXEC spx__SQLP__IfExistObjectAny 'Customers', 'U'; SELECT 1").Tables.Count)
        Dim batch As DataSet = mx.SelectDataSetStoredProcedure(sql.ConnectionString, "SELECT 1; EXEC spx__SQLP__IfExistObjectAny 'Customers', 'U'" & vbCrLf & "EXEC spx__SQLP__IfExistObjectAny 'Orders', 'U'")
        ' There are three result sets: 1 from SELECT 1, 1 for the existing Customers table and 0
        ' for the missing Orders table. The vbCrLf puts the second EXEC on its own line within one
        ' batch.
        Assert.Equal({1, 1, 0}, batch.Tables.Cast(Of DataTable).Select(Function(t) CInt(t.Rows(0)(0))).ToArray())
        ' The procedure is called with named arguments, and its first cell is 1 for an existing
        ' table.
        Assert.Equal(1, CInt(mx.SelectDataTableStoredProcedure(sql.ConnectionString, "EXECUTE [dbo].[spx__SQLP__IfExistObjectAny] @ppObjectType = N'U', @ppObjectsName = N'Customers'").Rows(0)(0)))
        ' ThisConnection is assigned unopened, and the test closes it itself after the command.
        mx.ThisConnection = New SqlConnection(sql.ConnectionString)
        mx.CreateCommandExecuteNonQuery("UPDATE Customers SET Credit = Credit + 1")
        mx.ThisConnection.Close()
        ' The expected value is 120.50 + 1 = 121.5, read back through the fixture rather than
        ' MxSql.
        Assert.Equal(121.5D, CDec(sql.Scalar("SELECT Credit FROM Customers WHERE Name = 'Ana Lima'")))
        ' The second row is renamed to Devanagari text plus an emoji, which is a UTF-16 surrogate
        ' pair. Credit 8 < 100 selects exactly that row when it is read back.
        sql.Exec("UPDATE Customers SET Name = N'अनिता लिमा 😀' WHERE Name = N'Bo Chen'")
        Assert.Equal("अनिता लिमा 😀", mx.SelectStringExecuteScalar(sql.ConnectionString, "SELECT Name FROM Customers WHERE Credit < 100"))
    End Sub

    <Fact>
    Public Sub I1_BadSqlAndBadLoginComeBackAsSqlException()
        Dim mx As New MxSql()
        ' An unknown column must surface as SqlException, not as another exception type.
        Assert.Throws(Of SqlException)(Function() mx.SelectDataTableText(sql.ConnectionString, "SELECT Missing FROM Customers"))
        ' ConnectionTest reports failure as False instead of throwing. ConnectionTestException
        ' then holds the error text, which names the missing database.
        Assert.False(mx.ConnectionTest(sql.MasterConnectionString & ";Initial Catalog=NoSuchDatabase"))
        Assert.Contains("NoSuchDatabase", mx.ConnectionTestException)
    End Sub

    <Fact>
    Public Sub I1_ParameterisedQueryAndRolledBackTransaction()
        ' .Result blocks until the returned task completes.
        Dim byKey As DataTable = DataSync.SelectRecordByPK("Customers", "PK_Customers", "6f1d2a3c-8e4b-4c7a-9b1e-2d5f7a9c0e13", sql.ConnectionString).Result
        Assert.Equal("Ana Lima", byKey.Rows.Cast(Of DataRow).Single()("Name"))
        Dim mx As New MxSql With {.ThisDatabase = "CalratroTest", .ThisConnection = New SqlConnection(sql.ConnectionString)}
        mx.ThisConnection.Open()
        ' The batch deletes and then fails on a missing table. The exception must propagate and
        ' the delete must not persist, so the count stays at 2.
        Assert.Throws(Of SqlException)(Function() mx.SP_SQLExecute_Command_Text("DELETE FROM Customers; INSERT INTO NoSuchTable VALUES (1)"))
        mx.ThisConnection.Close()
        ' The count is compared with 2L because COUNT(*) arrives as Int64.
        Assert.Equal(2L, sql.Scalar("SELECT COUNT(*) FROM Customers"))
    End Sub

    <Fact>
    Public Sub I2_CatalogAndServerFacts()
        Dim mx As New MxSql()
        Assert.True(mx.ExistsAnyTable(sql.ConnectionString))
        Assert.True(mx.ExistsAnyProcedure(sql.ConnectionString))
        Assert.True(mx.ExistsAnyFunction(sql.ConnectionString))
        mx.ThisConnection = New SqlConnection(sql.ConnectionString)
        mx.ThisConnection.Open()
        ' These schema checks run on the opened ThisConnection, unlike the Exists* calls above,
        ' which take a connection string.
        Assert.True(mx.IfExistObjectSchemaTable("Customers"))
        Assert.True(mx.IfExistObjectSchemaPrimaryKey("PK_Customers"))
        Assert.True(mx.IfExistObjectSchemaProcedure("spx__SQLP__IfExistObjectAny"))
        Assert.False(mx.IfExistObjectView("Customers"))
        mx.ThisConnection.Close()
        ' The version values reported through the front end begin with 10.11.
        Assert.StartsWith("10.11", mx.SqlVariableExecute(sql.ConnectionString, MxSql.SqlVariableConstEnum.version))
        Assert.Equal(Environment.MachineName, mx.SqlVariableExecute(sql.ConnectionString, MxSql.SqlVariableConstEnum.servername))
        Assert.StartsWith("10.11", mx.SqlServerPropertyExecute(sql.ConnectionString, MxSql.SqlServerPropertyConstEnum.ProductVersion))
        Assert.Equal("Default", mx.SqlServerPropertyExecute(sql.ConnectionString, MxSql.SqlServerPropertyConstEnum.InstanceName))
        ' cpu_busy raises SqlException, while LicenseType yields an empty string rather than an
        ' error.
        Assert.Throws(Of SqlException)(Function() mx.SqlVariableExecute(sql.ConnectionString, MxSql.SqlVariableConstEnum.cpu_busy))
        Assert.Equal("", mx.SqlServerPropertyExecute(sql.ConnectionString, MxSql.SqlServerPropertyConstEnum.LicenseType))
    End Sub

    <Fact>
    Public Sub I12_ContextConnectionStringsAndHelpers()
        ' This replaces the module-wide shared context, which any later code reading SOLLEZA will
        ' see. CSB and csMLDNDatB expose the Initial Catalog parsed from each string.
        modSOLLEZA.SOLLEZA = New clsSOLLEZA With {.CS = sql.ConnectionString, .csMLDNDat = sql.MasterConnectionString & ";Initial Catalog=MLDN"}
        Assert.Equal("CalratroTest", modSOLLEZA.SOLLEZA.CSB.InitialCatalog)
        Assert.Equal("MLDN", modSOLLEZA.SOLLEZA.csMLDNDatB.InitialCatalog)
        ' The generated id is eight alphanumerics followed by a fixed suffix.
        Assert.Matches("^[A-Za-z0-9]{8}@solleza$", modSOLLEZA.GenerateSOLLEZAUserId())
        Assert.StartsWith("'Below Code is Generated by Rottbott on ", modSOLLEZA.GenerateByRottBot(Reflection.MethodBase.GetCurrentMethod()))
        ' The context's MX instance reaches the same CalratroTest through CS.
        Assert.Equal(2, modSOLLEZA.SOLLEZA.SQLServerData.MX.SelectDataTableText(modSOLLEZA.SOLLEZA.CS, "SELECT * FROM Customers").Rows.Count)
        Dim console As New StringWriter()
        Dim original As TextWriter = System.Console.Out
        ' Console output is captured in a StringWriter and restored before the assertion. The
        ' captured line is the calling method's name, a space and the text.
        System.Console.SetOut(console)
        modSOLLEZA.ConsoleXWriteLine("ready", Reflection.MethodBase.GetCurrentMethod())
        System.Console.SetOut(original)
        Assert.Equal("I12_ContextConnectionStringsAndHelpers ready" & Environment.NewLine, console.ToString())
    End Sub
End Class
