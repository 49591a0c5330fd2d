Imports System.Data.SqlClient

''' <summary>
''' The named collection shares one database fixture and keeps these tests from running in parallel
''' with others in it.
''' </summary>
<Collection("SqlServer")>
Public Class SqlProcedureTests
    Private ReadOnly sql As SqlServerFixture

    Public Sub New(fixture As SqlServerFixture)
        sql = fixture
        ' Calls below that take no connection string depend on this shared setting.
        modSOLLEZA.SOLLEZA = New clsSOLLEZA With {.CS = sql.ConnectionString}
        ' The table comment is what the table-property calls later read back as MS_Description.
        sql.Exec("CREATE TABLE IF NOT EXISTS Stock (PK_Stock CHAR(36) PRIMARY KEY, Item NVARCHAR(50), Qty INT, Counted DATETIME) COMMENT 'Shelf stock'")
        ' xUnit builds a new instance for each test, so every test starts from the same three
        ' rows.
        sql.Exec("DELETE FROM Stock")
        ' Seed quantities are pen 5, ink 9 and pad 2, a total of 16; pen is counted on the leap
        ' day.
        sql.Exec("INSERT INTO Stock VALUES ('11111111-1111-1111-1111-111111111111', N'pen', 5, '2024-02-29 10:30:00'), ('22222222-2222-2222-2222-222222222222', N'ink', 9, '2024-03-01 08:00:00'), ('33333333-3333-3333-3333-333333333333', N'pad', 2, '2023-12-31 23:00:00')")
    End Sub

    Private Function OpenMx() As MxSql
        ' The caller receives an open connection and has to close it.
        Dim mx As New MxSql With {.ThisDatabase = "CalratroTest", .ThisConnection = New SqlConnection(sql.ConnectionString)}
        mx.ThisConnection.Open()
        Return mx
    End Function

    <Fact>
    Public Sub I3_SqlExecuteThroughTheProcedure()
        Dim mx As MxSql = OpenMx()
        ' The _T variant names its DataTable after the table, while the plain variant uses
        ' DefaultTableName.
        Assert.Equal(3, mx.SP_SQLExecute_Dataset_T("Stock").Tables("Stock").Rows.Count)
        Assert.Equal("ink", mx.SP_SQLExecute_Dataset("SELECT Item FROM [dbo].[Stock] WHERE Qty > 6").Tables("DefaultTableName").Rows(0)("Item"))
        ' pad goes from 2 to 6; then Qty < 7 moves pen 5 to 6 and pad 6 to 7; then Item <> 'ink'
        ' gives pen 5 and pad 6; so the sum is 5 + 9 + 6 = 20, returned as text.
        Assert.Equal(1, mx.SP_SQLExecute_Command("UPDATE [dbo].[Stock] SET Qty = 6 WHERE Item = 'pad'"))
        Assert.Equal(2, mx.SP_SQLExecute_Command_NoTrans("UPDATE Stock SET Qty = Qty + 1 WHERE Qty < 7"))
        Assert.Equal(2, mx.SP_SQLExecute_Command_NoTrans("UPDATE Stock SET Qty = Qty - 1 WHERE Item <> 'ink'"))
        Assert.Equal("20", mx.SP_SQLExecute_Scalar("SELECT SUM(Qty) FROM Stock"))
        mx.ThisConnection.Close()
        ' After the close the fixture's own connection still sees 20, so the changes are
        ' committed.
        Assert.Equal(20L, sql.Scalar("SELECT SUM(Qty) FROM Stock"))
        mx = OpenMx()
        ' An unknown column must reach the caller as SqlException.
        Assert.Throws(Of SqlException)(Function() mx.SP_SQLExecute_Command("UPDATE Stock SET Missing = 1"))
        ' RETURNING hands back the deleted row's quantity, 9, leaving two rows.
        Assert.Equal("9", mx.SP_SQLExecute_Scalar("DELETE FROM Stock WHERE Item = 'ink' RETURNING Qty"))
        mx.ThisConnection.Close()
        Assert.Equal(2L, sql.Scalar("SELECT COUNT(*) FROM Stock"))
    End Sub

    <Fact>
    Public Sub I3_ColumnProceduresAndTableProperties()
        Dim mx As New MxSql()
        Dim cs As String = sql.ConnectionString
        ' Values come back joined in sorted order, and passing Nothing for the database also
        ' works.
        Assert.Equal("ink|pad|pen", mx.spx__SQLP__ColumnsConcatenate(cs, "Item", "|", "Stock", "dbo", "CalratroTest").Tables(0).Rows(0)(0))
        Assert.Equal("ink,pad,pen", mx.spx__SQLP__ColumnsConcatenate_Scalar(cs, "Item", ",", "Stock", "dbo", Nothing))
        ' Qty > 8 removes ink, LIKE 'pa%' removes pad, and a date part equal to 20240229 removes
        ' pen, counted that day at 10:30, so nothing is left.
        MxSql.spx__SQLP__DelColumnValueInteger(cs, "Qty", ">", 8, "Stock")
        MxSql.spx__SQLP__DelColumnValueCharacter(cs, "Item", "LIKE", "pa%", "Stock")
        MxSql.spx__SQLP__DelColumnValueDateTimePart(cs, "Counted", "=", 20240229, "Stock")
        Assert.Equal(0L, sql.Scalar("SELECT COUNT(*) FROM Stock"))
        sql.Exec("INSERT INTO Stock VALUES ('44444444-4444-4444-4444-444444444444', N'cap', 1, '2025-01-01 00:00:00'), ('55555555-5555-5555-5555-555555555555', N'cup', 1, '2025-01-02 00:00:00')")
        ' The year 2025 matches both new rows, and the key returned is cap's.
        Assert.Equal("44444444-4444-4444-4444-444444444444", MxSql.spx__SQLP__SelectColumnValueDateTimePart(cs, "year", "Counted", "=", 2025, "Stock"))
        ' The exact midnight time removes cap and the key removes cup, emptying the table again.
        MxSql.spx__SQLP__DelColumnValueDateTimeExact(cs, "Counted", "=", New Date(2025, 1, 1), "Stock")
        MxSql.spx__SQLP__DelColumnValueUniqueIdentifier(cs, "PK_Stock", "=", "55555555-5555-5555-5555-555555555555", "Stock")
        Assert.Equal(0L, sql.Scalar("SELECT COUNT(*) FROM Stock"))
        ' Text that is not a comparison operator must end in SqlException.
        Assert.Throws(Of SqlException)(Function() MxSql.spx__SQLP__SelectColumnValueInteger(cs, "Qty", "; DROP TABLE Stock; --", 1, "Stock"))
        Dim mxOpen As MxSql = OpenMx()
        Assert.Equal("Shelf stock", mxOpen.ListTableProperty("Stock", "dbo", "MS_Description"))
        Assert.Equal("Shelf stock", mxOpen.ListTableProperties("Stock", "dbo").Rows(0)("value"))
        mxOpen.ThisConnection.Close()
    End Sub

    <Fact>
    Public Async Function I4_DynamicSqlByTableAndKey() As Task
        Dim cs As String = sql.ConnectionString
        Assert.Equal(3, MxSql.prs_ExecuteDynamicSQLDT("SELECT * FROM Stock", cs).Rows.Count)
        ' The first call takes a schema-qualified name and the PRS variant a bare table name.
        Assert.Equal("pen", MxSql.prs_ExecuteDynamicSelect("dbo.Stock", "PK_Stock", "11111111-1111-1111-1111-111111111111", cs).Rows(0)("Item"))
        Assert.Equal("ink", MxSql.prs_ExecuteDynamicSelectPRS("Stock", "PK_Stock", "22222222-2222-2222-2222-222222222222", cs).Rows(0)("Item"))
        Assert.Equal(2, (Await DataSync.GetDataTableAsync("SELECT * FROM Stock WHERE Qty < 9")).Rows.Count)
        Assert.Equal(3, (Await DataSync.GetDataSetAsync("SELECT * FROM Stock")).Tables(0).Rows.Count)
        ' The seed total 5 + 9 + 2 = 16 comes back as text.
        Assert.Equal("16", Await DataSync.ExcecuteSQLCommand("SELECT SUM(Qty) FROM Stock"))
        Assert.Equal("pad", (Await DataSync.SelectRecordByPrimaryKey("Stock", "PK_Stock", "33333333-3333-3333-3333-333333333333")).Rows(0)("Item"))
        ' Parameter names in the dictionary keep their @ prefix.
        Assert.Equal(9, Await DataSync.ExecuteScalarSQL("SELECT Qty FROM Stock WHERE Item = @Item", New Dictionary(Of String, Object) From {{"@Item", "ink"}}))
        ' The apostrophe and the time of day to the second must survive the insert unchanged.
        Await DataSync.ExecuteDynamicInsert("Stock", New List(Of String) From {"PK_Stock", "Item", "Qty", "Counted"}, New List(Of Object) From {"66666666-6666-6666-6666-666666666666", "O'Neil pen", 4, New Date(2025, 7, 4, 16, 5, 9)})
        Assert.Equal(New Date(2025, 7, 4, 16, 5, 9), sql.Scalar("SELECT Counted FROM Stock WHERE Item = 'O''Neil pen'"))
        Assert.Equal(4, Await DataSync.ExecuteScalarSQL("SELECT Qty FROM Stock WHERE Item = 'O''Neil pen'"))
        ' Each delete returns its affected-row count, 1, and the four removals empty the table.
        Assert.Equal(1, Await DataSync.ExecuteDynamicDelete("Stock", "PK_Stock", "66666666-6666-6666-6666-666666666666"))
        Assert.Equal(1, Await DataSync.DeleteRecordByPK("Stock", "PK_Stock", "33333333-3333-3333-3333-333333333333"))
        Assert.Equal(1, MxSql.prs_ExecuteDynamicDeletePRS("Stock", "PK_Stock", "22222222-2222-2222-2222-222222222222", cs))
        Assert.Equal(1, MxSql.prs_ExecuteDynamicDelete("Stock", "PK_Stock", "11111111-1111-1111-1111-111111111111", cs))
        Assert.Equal(0L, sql.Scalar("SELECT COUNT(*) FROM Stock"))
        ' Failures surface as ApplicationException, matched by exact type.
        Await Assert.ThrowsAsync(Of ApplicationException)(Function() DataSync.ExcecuteSQLCommand("SELECT * FROM NoSuchTable"))
    End Function

    <Fact>
    Public Async Function I5_ProcedureWrappersWithOutputParameters() As Task
        ' The procedure sets three OUT values: a new UUID key, a message, and the row count after
        ' the insert.
        sql.Exec("CREATE OR REPLACE PROCEDURE Stock_Insert(IN Item VARCHAR(50), IN Qty INT, OUT PK_Stock CHAR(36), OUT Message VARCHAR(250), OUT RowTotal BIGINT) " &
                 "BEGIN SET PK_Stock = UUID(); INSERT INTO Stock (PK_Stock, Item, Qty) VALUES (PK_Stock, Item, Qty); SET Message = CONCAT('added ', Item); SELECT COUNT(*) INTO RowTotal FROM Stock; END")
        sql.Exec("CREATE OR REPLACE PROCEDURE Stock_SetQty(IN Item VARCHAR(50), IN Qty INT) UPDATE Stock SET Stock.Qty = Qty WHERE Stock.Item = Item")
        sql.Exec("CREATE OR REPLACE PROCEDURE Stock_Remove(IN Item VARCHAR(50)) DELETE FROM Stock WHERE Stock.Item = Item")
        sql.Exec("CREATE OR REPLACE PROCEDURE Stock_List(IN MinQty INT) SELECT Item, Qty FROM Stock WHERE Qty >= MinQty ORDER BY Item")
        ' The third argument names the output parameter whose value Insert returns.
        Dim insert As New MxSqlPRSInsert("Stock_Insert", CommandType.StoredProcedure, "@PK_Stock")
        insert.Cmd.Parameters.AddWithValue("@Item", "cap")
        insert.Cmd.Parameters.AddWithValue("@Qty", 7)
        Dim key As String = Await insert.Insert()
        Assert.Equal("cap", sql.Scalar("SELECT Item FROM Stock WHERE PK_Stock = '" & key & "'"))
        Dim both As New MxSqlPRSInsert2("Stock_Insert", CommandType.StoredProcedure, "@PK_Stock", SqlDbType.UniqueIdentifier, 0, "@Message", SqlDbType.NVarChar, 250, "@RowTotal")
        both.Cmd.Parameters.AddWithValue("@Item", "cup")
        both.Cmd.Parameters.AddWithValue("@Qty", 1)
        ' The connection is opened explicitly before the procedure call, unlike Insert above.
        both.Open()
        Await both.PritisisPQR_Proc(True)
        Assert.Equal("added cup", both.sqlOutputParamValue2)
        ' The row total is 5: three seeded rows plus cap and cup.
        Assert.Equal(5L, both.sqlOutputParamValue3)
        Dim detail As New MxSqlPRSInsertDetail("Stock_Insert", CommandType.StoredProcedure, "@PK_Stock")
        detail.Cmd.Parameters.AddWithValue("@Item", "lid")
        detail.Cmd.Parameters.AddWithValue("@Qty", 3)
        ' The returned key is the 36-character UUID text.
        Assert.Matches("^[0-9a-f-]{36}$", detail.Insert())
        Dim update As New MxSqlPRSUpdate("Stock_SetQty")
        update.Cmd.Parameters.AddWithValue("@Item", "pen")
        update.Cmd.Parameters.AddWithValue("@Qty", 50)
        update.Update()
        Dim remove As New MxSqlPRSDelete("Stock_Remove")
        remove.Cmd.Parameters.AddWithValue("@Item", "pad")
        remove.Delete()
        Dim listing As New MxSqlPRSSelect("Stock_List")
        listing.Cmd.Parameters.AddWithValue("@MinQty", 5)
        ' With MinQty 5, cap 7, ink 9 and pen 50 are listed in name order; cup 1 and lid 3 fall
        ' below it, and pad was removed.
        Assert.Equal({"cap", "ink", "pen"}, listing.SelectDT().AsEnumerable().Select(Function(r) r("Item").ToString()))
        ' CommandType.Text lets the wrapper run plain SQL instead of a procedure.
        Assert.Equal(123456, New MxSqlPRSSelect("SELECT 123456", CommandType.Text).SelectScalarInt32())
        Assert.Equal(50, CInt(sql.Scalar("SELECT Qty FROM Stock WHERE Item = 'pen'")))
    End Function

    <Fact>
    Public Async Function I6_InsertUpdateChecksParametersAndRuns() As Task
        sql.Exec("CREATE OR REPLACE PROCEDURE Stock_Add(IN Item VARCHAR(50), IN Qty INT) INSERT INTO Stock (PK_Stock, Item, Qty) VALUES (UUID(), Item, Qty)")
        Dim command As New DataSyncInsertUpdate("Stock_Add")
        command.Cmd.Parameters.AddWithValue("@Item", "tape")
        command.Cmd.Parameters.AddWithValue("@Qty", 2)
        ' This passes when every added parameter matches one of the procedure's parameters.
        Assert.True(command.CheckParamExists())
        Assert.True(Await command.Execute())
        Assert.Equal(2, CInt(sql.Scalar("SELECT Qty FROM Stock WHERE Item = 'tape'")))
        command.Cmd.Parameters.AddWithValue("@Colour", "red")
        ' A parameter the procedure lacks fails ParamExists, and CheckParamExists then throws with
        ' a list entry for it.
        Assert.False(command.ParamExists("@Colour"))
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() command.CheckParamExists())
        Assert.Contains("- @Colour", ex.Message)
    End Function

    ''' <summary>newFirstRegistration_PROC reads the keyboard, so it runs where there is a display.</summary>
    <Fact, Trait("Needs", "Display")>
    Public Async Function I6_FirstRegistrationRuns() As Task
        ' The procedure is recreated here, so this test does not depend on another test having run
        ' first.
        sql.Exec("CREATE OR REPLACE PROCEDURE Stock_Add(IN Item VARCHAR(50), IN Qty INT) INSERT INTO Stock (PK_Stock, Item, Qty) VALUES (UUID(), Item, Qty)")
        Dim registration As New DataSyncInsertUpdate("Stock_Add")
        registration.Cmd.Parameters.AddWithValue("@Item", "glue")
        registration.Cmd.Parameters.AddWithValue("@Qty", 1)
        Assert.True(Await registration.newFirstRegistration_PROC(New firstRegistrationDataSync()))
        Assert.Equal(1, CInt(sql.Scalar("SELECT Qty FROM Stock WHERE Item = 'glue'")))
    End Function

    <Fact>
    Public Sub I11_DataSetExportsAsXml()
        ' Rows come back ordered by Item, so after export and reading back the first row is ink.
        Dim ds As DataSet = New MxSql().SelectDataSetText(sql.ConnectionString, "SELECT Item, Qty FROM Stock ORDER BY Item")
        Using output As New MemoryStream()
            DataSetExporter.ExportDataSetToXml(ds, output, False)
            Dim back As New DataSet()
            output.Position = 0
            back.ReadXml(output)
            Assert.Equal("ink", back.Tables(0).Rows(0)("Item"))
        End Using
        ' Exporting a DataSet with no tables throws ApplicationException.
        Assert.Throws(Of ApplicationException)(Sub() DataSetExporter.ExportDataSetToXml(New DataSet(), New MemoryStream()))
    End Sub
End Class
