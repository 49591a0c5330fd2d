''' <summary>
''' Exercises the library's DataTable, JSON, XML and in-memory log helpers without a database. The
''' first three tests take their input from Items(), which builds a new two-row table on each call.
''' Assertions read cells back, so column names, row order and value formatting are what they fix in
''' place. E4 works on shared static log tables and clears them first, so its row indexes assume no
''' other code writes to them at the same time.
''' </summary>
Public Class TableTests
    Private Shared Function Items() As DataTable
        Dim dt As New DataTable("Items")
        dt.Columns.Add("ID", GetType(Integer)) : dt.Columns.Add("Name") : dt.Columns.Add("Price", GetType(Decimal))
        dt.Rows.Add(1, "pen", 2.5D) : dt.Rows.Add(2, "Ink", 7D)
        Return dt
    End Function

    <Fact>
    Public Sub E1_FiltersLookupsMergesAndExports()
        Dim dt As DataTable = Items()
        ' The output is tab-separated with a header line and a CRLF after every row, including the
        ' last. 2.5D prints as 2.5 and 7D as 7.
        Assert.Equal("ID" & vbTab & "Name" & vbTab & "Price" & vbCrLf & "1" & vbTab & "pen" & vbTab & "2.5" & vbCrLf & "2" & vbTab & "Ink" & vbTab & "7" & vbCrLf, DataTableOps.CopyDataTableToString(dt))
        ' In the spec, a comma separates columns and a pipe renames: Name becomes Item and Price
        ' is kept.
        Dim picked As DataTable = DataTableOps.SelectedColumnsByDataview(dt, "Name|Item, Price")
        Assert.Equal({"Item", "Price"}, picked.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal("Ink", picked.Rows(1)("Item"))
        Assert.Single(DataTableOps.FilterFromDTExact(dt, "Name", "Ink"))
        Assert.Equal("pen,Ink", DataTableOps.CommaSeparatedColFromDT(dt, "Name"))
        Dim stock As New DataTable()
        stock.Columns.Add("ID", GetType(Integer)) : stock.Columns.Add("Qty", GetType(Integer))
        stock.Rows.Add(2, 40)
        ' Columns are ID and Name from dt and Qty from stock, joined on ID. ID 1 has no match, so
        ' its Qty is DBNull; ID 2 gets 40.
        Dim merged As DataTable = DataTableOps.MergeData(dt, stock, {"ID", "Name"}, {"Qty"}, "ID")
        Assert.Equal(DBNull.Value, merged.Rows(0)("Qty"))
        Assert.Equal(40, merged.Rows(1)("Qty"))
        Assert.Contains("<td>Ink</td>", DataTableOps.DataTableToHTMLTable(dt))
    End Sub

    <Fact>
    Public Sub E2_JsonRoundTrips()
        Dim json As String = JSONOps.ConvertDTToJSONStr(Items())
        Dim back As DataTable = JSONOps.JSON2DT(json)
        Assert.Equal(2, back.Rows.Count)
        Assert.Equal("Ink", back.Rows(1)("Name").ToString())
        Dim ds As New DataSet() : ds.Tables.Add(Items())
        ' The output of ConvertDSToJSONStr is wrapped in an object keyed by Items before it is
        ' read back, and the table is then found by that name.
        Assert.Equal("pen", WebAPIResponse.JSONToDataSet("{""Items"":" & WebAPIResponse.ConvertDSToJSONStr(ds) & "}").Tables("Items").Rows(0)("Name"))
        Assert.Equal("7", WebAPIResponse.JSON2DT(WebAPIResponse.ConvertDTToJSONStr(Items())).Rows(1)("Price").ToString())
    End Sub

    <Fact>
    Public Sub E3_XmlRoundTrips()
        Dim ds As New DataSet("Shop") : ds.Tables.Add(Items())
        ' GetXml writes a Shop root with one Items element per row and no schema.
        Dim xml As String = ds.GetXml()
        Assert.Equal("Ink", WebAPIResponse.XmlString2DataSet(xml).Tables("Items").Rows(1)("Name"))
        Assert.Equal("pen", New clsRASOnBoard().XmlString2DataSet(xml).Tables(0).Rows(0)("Name"))
        Dim file As String = Path.GetTempFileName()
        ds.WriteXml(file)
        ' Sorting Name descending puts pen before Ink, because 'p' sorts after both 'I' and 'i'.
        Assert.Equal({"pen", "Ink"}, XMLOps.Xml2DTSort(file, "Name", "DESC").AsEnumerable().Select(Function(r) r("Name").ToString()))
        Assert.Equal(2, XMLOps.Xml2DS(file).Tables(0).Rows.Count)
        Assert.Equal("Ink", WebAPIResponse.ReadFileXMLDataTable(file).Rows(1)("Name"))
    End Sub

    <Fact>
    Public Sub E4_InMemoryLogs()
        ' Clearing the shared table makes Rows(0) the row added by the next call.
        MLLogMethods.MLLogMethodsTable.Rows.Clear()
        ' The start time is set two seconds back, so the recorded time spent is at least 2 s.
        MLLogMethods.MLLogMethodsTableAdd(Reflection.MethodBase.GetCurrentMethod(), Now.AddSeconds(-2))
        Dim row As DataRow = MLLogMethods.MLLogMethodsTable.Rows(0)
        Assert.Equal("E4_InMemoryLogs", row("Method_Name"))
        Assert.True(CType(row("ProcessTimeSpent"), TimeSpan) >= TimeSpan.FromSeconds(2))
        MLLogMgtInfo.MLInfoLoggerTableAdd(MLLogMgtInfo.MLLogMgtInfoTableEnumConst.Culture, "Name", "en-US")
        Assert.Equal("en-US", MLLogMgtInfo.MLLogMgtInfoTable.Rows(MLLogMgtInfo.MLLogMgtInfoTable.Rows.Count - 1)("Info_Value"))
        MLLogMgtInfo.MLInfoLoggerTableCls()
        Assert.Equal(0, MLLogMgtInfo.MLLogMgtInfoTable.Rows.Count)
        ' The expected text fixes the exact layout: each label, its value and a trailing " | ",
        ' with no space after the colon except in FullName.
        Assert.Equal("FullName : ZENVETRO.CALRATRO.Tests.TableTests | ModuleName :ZENVETRO.CALRATRO.Tests.dll | MethodName :E4_InMemoryLogs | ", MLAppSysDebuggerW.IMinMethod(Reflection.MethodBase.GetCurrentMethod()))
    End Sub
End Class
