' Loads DataTables from XML fetched over HTTP, from CSV and text files, from Excel workbooks
' through OLE DB and from XML strings, and turns tables into tab text, XML, HTML and delimited
' files. It also builds tables from lists by reflection and looks up rows or single values with
' DataTable.Select filter strings made from a column name and a value. The file writers call the
' string converters: WriteToDTToXMLFile and ConvertDTToXMLDoc go through ConvertDTToXMLStr,
' WriteToDTToHTMLFile goes through ConvertDTToHTMLStr, and DataTableToHTMLTable joins GetHeader
' and GetBody. The only shared state is MLNoDatasFoundDT, built once and handed back by
' FilterFromDT on request when nothing matches. Nearly every method rethrows what it catches,
' while the file writers return False when the write itself fails.
Imports System
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Reflection
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports System.Net.Http


''' <summary>
''' Inherits MLClassInherit; every member except CreateTempDataTable_1 is Shared, so callers reach
''' them through the class name without an instance.
''' </summary>
Public Class DataTableOps
    Inherits MLClassInherit


#Region "XML"

    ''' <summary>
    ''' No return type is declared, so the result is an Object. It holds the first table that
    ''' DataSet inference finds in the response body, or Nothing when the status code is not a
    ''' success, because control then falls through to End Function.
    ''' </summary>
    Shared Function GetDTXMLURL(url As String)
        Try
            Using client = New HttpClient()
                Try
                    ' Reading .Result blocks the calling thread until the response arrives, and
                    ' failures surface wrapped in an AggregateException.
                    Dim response = client.GetAsync(url).Result
                    If response.IsSuccessStatusCode Then
                        Dim xmlstring = response.Content.ReadAsStringAsync().Result

                        Dim ds As New DataSet()
                        Dim xd As New XmlDocument()
                        ' With the resolver cleared, LoadXml does not fetch external resources
                        ' that the downloaded document refers to.
                        xd.XmlResolver = Nothing
                        xd.LoadXml(xmlstring)
                        ' Reading through an XmlNodeReader lets the DataSet infer its tables from
                        ' the already parsed document; Tables(0) throws IndexOutOfRangeException
                        ' if inference produced no table.
                        ds.ReadXml(New XmlNodeReader(xd))

                        Return ds.Tables(0)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Using
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "DataTable Conversions"

    ''' <summary>
    ''' Builds the filter "column='value'": for example, "Code" and "A1" give "Code='A1'". It
    ''' returns a new table with the source schema that holds the matching rows, or Nothing when no
    ''' row matches.
    ''' </summary>
    Shared Function GetDTColRows(ByVal dt As DataTable, ByVal sColumn As String, ByVal sValue As String) As DataTable
        Try
            Dim dtGetDTColRows As DataTable = Nothing
            Dim sb As New StringBuilder()
            With sb
                .Append(String.Format("{0}='{1}'", sColumn, sValue))
            End With

            ' The count check comes first because CopyToDataTable throws InvalidOperationException
            ' on an empty sequence. Select then runs a second time to get the rows.
            If dt.Select(sb.ToString()).Count > 0 Then
                dtGetDTColRows = dt.Select(sb.ToString()).CopyToDataTable()
                If dtGetDTColRows.Rows.Count >= 1 Then
                    Return dtGetDTColRows
                Else
                    Return Nothing
                End If
            End If
            Return Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the same quoted filter as GetDTColRows, but copies only Title and Code into a new
    ''' two-column String table. The source must have both columns, or the row lookups throw
    ''' ArgumentException. Returns Nothing when no row matches.
    ''' </summary>
    Shared Function GetDTColRowsTC(ByVal dt As DataTable, ByVal sColumn As String, ByVal sValue As String) As DataTable
        Try
            Dim dtGetDTColRows As DataTable = Nothing
            Dim sb As New StringBuilder()
            With sb
                .Append(String.Format("{0}='{1}'", sColumn, sValue))
            End With
            If dt.Select(sb.ToString()).Count > 0 Then

                dtGetDTColRows = dt.Select(sb.ToString()).CopyToDataTable()
                Dim dtnew As New DataTable()
                dtnew.Columns.Add("Title", GetType(String))
                dtnew.Columns.Add("Code", GetType(String))

                For Each row As DataRow In dtGetDTColRows.Rows
                    Dim dr As DataRow = dtnew.NewRow()
                    dr("Title") = row("Title")
                    dr("Code") = row("Code")
                    dtnew.Rows.Add(dr)
                Next

                Return dtnew
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Produces a header line of column names and then one line per row. Cells are joined by tabs
    ''' and each line ends in CR LF.
    ''' </summary>
    Shared Function CopyDataTableToString(ByVal MyTable As DataTable) As String
        Try
            Dim result2 As String = String.Empty

            Dim result As String = String.Empty
            For Each column As DataColumn In MyTable.Columns
                ' A tab is added only when the line so far is non-empty, so empty leading cells
                ' are dropped without a separator: values "", "x" give "x" rather than a tab
                ' followed by "x".
                If Not String.IsNullOrEmpty(result) Then
                    result += ControlChars.Tab
                End If

                result += column.ColumnName
            Next
            result2 = result2 + result + ControlChars.Cr + ControlChars.Lf
            For Each row As DataRow In MyTable.Rows
                result = String.Empty
                For Each column As DataColumn In MyTable.Columns
                    If Not String.IsNullOrEmpty(result) Then
                        result += ControlChars.Tab
                    End If

                    result &= row(column.ColumnName)
                Next
                result2 = result2 + result + ControlChars.Cr + ControlChars.Lf
            Next

            Return result2
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Value types and String fill a single column named by Column. Any other T gets one column per
    ''' property that GetProperties returns, typed like that property. A Nullable property type
    ''' makes the DataColumn constructor throw NotSupportedException.
    ''' </summary>
    Shared Function ListToDataTable(Of T)(ByVal thisList As IList(Of T), ByVal Column As String) As DataTable
        Try
            Dim returnValue As New DataTable()

            If GetType(T).IsValueType OrElse GetType(T).Equals(GetType(String)) Then
                Dim newColumn As New DataColumn(Column)
                returnValue.Columns.Add(newColumn)
                For Each item As T In thisList
                    Dim newRow As DataRow = returnValue.NewRow()
                    ' The single column is made without a type, so it is a String column and each
                    ' item is stored converted to text: a List(Of Integer) {3, 5} gives rows "3"
                    ' and "5".
                    newRow(0) = item
                    returnValue.Rows.Add(newRow)
                Next
            Else
                Dim allProps() As PropertyInfo = GetType(T).GetProperties()
                For Each prop As PropertyInfo In allProps
                    Dim newColumn As New DataColumn(prop.Name, prop.PropertyType)
                    returnValue.Columns.Add(newColumn)
                Next
                For i As Integer = 0 To thisList.Count() - 1
                    Dim newRow As DataRow = returnValue.NewRow()
                    For iCol As Integer = 0 To allProps.Length - 1
                        ' Cells are filled by position in the same allProps array that created the
                        ' columns, so each value lands under its own property's column.
                        newRow(iCol) = allProps(iCol).GetValue(thisList(i), Nothing)
                    Next
                    returnValue.Rows.Add(newRow)
                Next
            End If
            ' AcceptChanges marks every row Unchanged, so the new table reports no pending
            ' changes.
            returnValue.AcceptChanges()
            Return returnValue
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps public fields, not properties, to columns, so auto-implemented properties do not
    ''' appear. Rows stay in the Added state because AcceptChanges is not called.
    ''' </summary>
    Shared Function ListToDataTable2(Of T)(ByVal list As IList(Of T)) As DataTable
        Try
            Dim table = New DataTable()
            Dim fields = GetType(T).GetFields()
            For Each field In fields
                table.Columns.Add(field.Name, field.FieldType)
            Next
            For Each item As T In list
                Dim row As DataRow = table.NewRow()
                For Each field In fields
                    row(field.Name) = field.GetValue(item)
                Next
                table.Rows.Add(row)
            Next
            Return table
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "DataTable To Str Then To File"

    ''' <summary>
    ''' Renames the caller's table to MY_DATA as a side effect. It then writes data only, with no
    ''' schema, as MY_DATA_SET/MY_DATA elements holding one child element per column.
    ''' </summary>
    Shared Function ConvertDTToXMLStr(ByVal MyDt As DataTable) As String
        Try
            Dim sb As New StringBuilder
            Dim xtw As New StringWriter(sb)
            Dim ds As DataSet = New DataSet("MY_DATA_SET")
            MyDt.TableName = "MY_DATA"
            ' A copy is added because a DataTable can belong to only one DataSet; adding MyDt
            ' itself would fail if it is already in one.
            ds.Tables.Add(MyDt.Copy)
            ds.WriteXml(xtw, XmlWriteMode.IgnoreSchema)
            Return xtw.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a bordered HTML table with a header row of column names in td cells, then one row per
    ''' DataRow. The optional html/head/body wrapper gets a title made from a new GUID, so every
    ''' wrapped call yields a different title.
    ''' </summary>
    Shared Function ConvertDTToHTMLStr(ByVal MyDt As DataTable, Optional ByVal bBodyHTMLTags As Boolean = False) As String
        Try
            Dim strHTML As String = ""
            Dim targetTable As DataTable = MyDt
            ' A null table raises ArgumentNullException under the parameter name "targetTable"
            ' before any markup is built.
            If (targetTable Is Nothing) Then
                Throw New ArgumentNullException("targetTable")
            Else
                Dim builder As New StringBuilder
                If bBodyHTMLTags = True Then
                    builder.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
                    builder.Append("<head>")
                    builder.Append("<title>")
                    builder.Append("Page-")
                    builder.Append(Guid.NewGuid().ToString())
                    builder.Append("</title>")
                    builder.Append("</head>")
                    builder.Append("<body>")
                End If
                builder.Append("<table border='1px' cellpadding='5' cellspacing='0' ")
                builder.Append("style='border: solid 1px Silver; font-size: x-small;'>")
                builder.Append("<tr align='left' valign='top'>")
                For Each column As DataColumn In targetTable.Columns
                    builder.Append("<td align='left' valign='top'>")
                    builder.Append(column.ColumnName)
                    builder.Append("</td>")
                Next
                builder.Append("</tr>")
                For Each row As DataRow In targetTable.Rows
                    builder.Append("<tr align='left' valign='top'>")
                    For Each column As DataColumn In targetTable.Columns
                        builder.Append("<td align='left' valign='top'>")
                        ' DBNull values become empty strings through ToString.
                        builder.Append(row(column.ColumnName).ToString())
                        builder.Append("</td>")
                    Next
                    builder.Append("</tr>")
                Next
                builder.Append("</table>")
                If bBodyHTMLTags = True Then
                    builder.Append("</body>")
                    builder.Append("</html>")
                End If
                strHTML = builder.ToString()
            End If

            Return strHTML
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Unlike ConvertDTToXMLStr, this adds MyDt itself rather than a copy. Afterwards the caller's
    ''' table belongs to this local DataSet, and a later call with the same table, or with any table
    ''' already in a DataSet, throws ArgumentException.
    ''' </summary>
    Shared Function ConvertDTToStr(ByVal MyDt As DataTable) As String
        Try
            Dim sw As New StringWriter
            Dim xtw As New XmlTextWriter(sw)
            Dim ds As DataSet = New DataSet("MY_DATA_SET")
            MyDt.TableName = "MY_DATA"
            ds.Tables.Add(MyDt)
            ds.WriteXml(xtw, XmlWriteMode.IgnoreSchema)
            Return sw.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes a header line and then one line per row, using sep_char between fields. It overwrites
    ''' any existing file, returns False if opening or writing fails, and closes the writer in
    ''' Finally either way.
    ''' </summary>
    Shared Function WriteToDTToCSVFile(ByVal MyDt As DataTable, ByVal path_filename As String, ByVal sep_char As String) As Boolean
        Try
            Dim writer As StreamWriter = Nothing
            Try
                writer = New StreamWriter(path_filename)
                Dim delimiter As String = ""
                Dim lines As New StringBuilder
                For Each col As DataColumn In MyDt.Columns
                    ' The delimiter starts empty and becomes sep_char after the first field, so
                    ' columns A, B, C with ";" give "A;B;C" with no leading separator.
                    lines.Append(delimiter).Append(col.ColumnName)
                    delimiter = sep_char
                Next
                writer.WriteLine(lines.ToString())
                For Each row As DataRow In MyDt.Rows
                    delimiter = ""
                    lines = New StringBuilder
                    For Each col As DataColumn In MyDt.Columns
                        ' Values are written as they are, without quoting, so a value that
                        ' contains sep_char reads back as extra fields.
                        lines.Append(delimiter).Append(row(col.ColumnName))
                        delimiter = sep_char
                    Next
                    writer.WriteLine(lines.ToString())
                Next
            Catch ex As Exception
                Return False
            Finally
                If (writer IsNot Nothing) Then
                    writer.Close()
                End If
            End Try
            Return (True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Shared Function WriteToDTToXMLFile(ByVal MyDt As DataTable, ByVal path_filename As String) As Boolean
        Try
            ' Conversion runs outside the inner Try, so its errors propagate to the caller. Only
            ' failures to open or write the file turn into False. The call also renames MyDt to
            ' MY_DATA.
            Dim str As String = ConvertDTToXMLStr(MyDt)
            Dim writer As StreamWriter = Nothing
            Try
                writer = New StreamWriter(path_filename)
                writer.Write(str)
                writer.Close()
            Catch ex As Exception
                If writer IsNot Nothing Then
                    writer.Close()
                End If
                Return False
            End Try
            Return (True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Shared Function WriteToDTToHTMLFile(ByVal MyDt As DataTable, ByVal path_filename As String, Optional ByVal bBodyHTMLTags As Boolean = False) As Boolean
        Try
            ' A null table throws here, from ConvertDTToHTMLStr, before any file is created. Write
            ' failures afterwards return False.
            Dim strHTML As String = ConvertDTToHTMLStr(MyDt, bBodyHTMLTags)
            Dim writer As StreamWriter = Nothing
            Try
                writer = New StreamWriter(path_filename)
                writer.Write(strHTML)
                writer.Close()
            Catch ex As Exception
                If writer IsNot Nothing Then
                    writer.Close()
                End If
                Return False
            End Try
            Return (True)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Read Datatable Source To DT"
    ''' <summary>
    ''' Splits the whole file on LF and makes one unnamed column per comma in the first line; the
    ''' columns get default names Column1, Column2 and so on. The first line is also stored as a
    ''' data row.
    ''' </summary>
    Shared Function ReadDataTableFromCSVFile1(ByVal path_filename As String) As DataTable
        Try

            Dim reader As New StreamReader(path_filename)

            Dim content As String = reader.ReadToEnd()
            reader.Close()
            reader.Dispose()
            ' For example, "a,b" CR LF "1,2" CR LF splits into "a,b" CR, "1,2" CR and "". That
            ' gives three rows: the header, the data, and a last row with only the first cell set
            ' to "".
            Dim rows() As String = content.Split(New [Char]() {Chr(10)})
            Dim dt As New DataTable
            Dim cols() As String = rows(0).Split(New [Char]() {","c})
            For Each col As String In cols
                dt.Columns.Add(New DataColumn())
            Next
            Dim vals As String = ""
            For Each row As String In rows
                Dim dr As DataRow = dt.NewRow
                vals = row.Replace(Convert.ToString(Chr(13)), "")
                ' Setting ItemArray fills leading columns from the split values. A line with more
                ' fields than the first line has throws ArgumentException.
                dr.ItemArray = vals.Split(New [Char]() {","c})
                dt.Rows.Add(dr)
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' DT from CSV file
    ''' </summary>
    ''' <param name="mTablename">Table name</param>
    ''' <param name="delimiter">Comma For CSV file</param>
    Shared Function ReadDataTableFromCSVFile2(ByVal path_filename As String, mTablename As String, delimiter As String) As DataTable
        ' Takes column names from the first line. Each character of delimiter acts as a separator,
        ' because the string is split as a char array. The remaining lines become rows. An empty
        ' file makes ReadLine return Nothing, and the Split call then throws.
        Try
            Dim ds As New DataSet()
            Dim sr As New StreamReader(path_filename)

            Dim head As String() = sr.ReadLine().Split(delimiter.ToCharArray)
            ds.Tables.Add(mTablename)
            For Each htext As String In head
                Dim added As Boolean = False
                Dim sufix As String = ""
                Dim idx As Integer = 0

                While Not added

                    ' The suffix is added before #, ', & and double quotes are removed, and
                    ' duplicates are checked after removal. Headers "Name,Name,Name#" become Name,
                    ' Name_1, Name_2.
                    Dim col As String = htext + sufix
                    col = col.Replace("#", "")
                    col = col.Replace("'", "")
                    col = col.Replace("&", "")
                    col = col.Replace("""", "")

                    If Not ds.Tables(mTablename).Columns.Contains(col) Then
                        ds.Tables(mTablename).Columns.Add(col)
                        added = True
                    Else
                        idx += 1
                        sufix = "_" + idx.ToString()
                    End If
                End While
            Next

            Dim filestr As String = sr.ReadToEnd
            ' At each position the separators are tried in the order given, so CR LF counts as one
            ' break; blank lines are dropped.
            Dim rows As String() = filestr.Split({vbCrLf, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)

            For Each r As String In rows
                ' Quotes are removed before splitting, so a quoted field that contains the
                ' delimiter is still split at it. A line with more fields than columns makes
                ' Rows.Add throw.
                Dim items As String() = r.ToString().Replace("""", "").Split(delimiter.ToCharArray())
                ds.Tables(mTablename).Rows.Add(items)
            Next

            sr.Close()
            sr.Dispose()

            Return ds.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' With Header True, the first line, stripped of CR, supplies the column names, and duplicate
    ''' names throw DuplicateNameException. With Header False, the columns get default names and the
    ''' first line stays as data.
    ''' </summary>
    Shared Function ReadDataTableFromCSVFile3(ByVal path_filename As String, mTablename As String, Optional ByVal Header As Boolean = True) As DataTable
        Try
            Dim reader As New StreamReader(path_filename)

            Dim content As String = reader.ReadToEnd()
            reader.Close()
            reader.Dispose()
            Dim rows() As String = content.Split(New [Char]() {Chr(10)})
            Dim dt As New DataTable(mTablename)
            Dim cols() As String = rows(0).Replace(Convert.ToString(Chr(13)), "").Split(New [Char]() {","c})
            For Each col As String In cols
                If Header = True Then
                    dt.Columns.Add(New DataColumn(col))
                Else
                    dt.Columns.Add(New DataColumn())
                End If
            Next
            Dim vals As String = ""
            Dim tcounter As Integer = 0
            For Each row As String In rows
                ' Row 0 is skipped only when it is the header. VB treats "" = Nothing as equal, so
                ' the empty piece after a trailing newline is skipped.
                If (tcounter >= 1 Or Not Header) And row <> Nothing Then
                    Dim dr As DataRow = dt.NewRow
                    vals = row.Replace(Convert.ToString(Chr(13)), "")
                    dr.ItemArray = vals.Split(New [Char]() {","c})
                    dt.Rows.Add(dr)
                End If
                tcounter = tcounter + 1
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the sheet named Sheet1 of a workbook through the OLE DB provider named in the
    ''' connection string. The Fill call opens and closes the connection itself.
    ''' </summary>
    Shared Function ReadDataTableFromXLSFile1(ByVal path_filename As String) As DataTable
        Try
            Dim mConnectionString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + path_filename + ";Extended Properties=Excel 8.0;"
            Dim mOleDbConnection As OleDbConnection = New OleDbConnection(mConnectionString)
            Dim mDataAdapter As OleDbDataAdapter = New OleDbDataAdapter("select * from [Sheet1$]", mOleDbConnection)
            ' The mapping renames the adapter's default "Table" result, so the returned DataTable
            ' is named TestTable.
            mDataAdapter.TableMappings.Add("Table", "TestTable")
            Dim dsXLS As DataSet = New DataSet()
            mDataAdapter.Fill(dsXLS)
            mDataAdapter.Dispose()
            mOleDbConnection.Close()
            Return (dsXLS.Tables(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Uses the older Excel provider string with HDR=Yes, which takes the first row as column
    ''' names, and IMEX=1, which reads mixed columns as text. A ".xlsx" extension, in any letter
    ''' case, switches to the ACE provider and the Excel 12.0 Xml format.
    ''' </summary>
    Shared Function ReadDataTableFromXLSXFile1(ByVal path_filename As String) As DataTable

        Dim OleDs As DataSet

        Try

            Dim strConn As String = String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0}", path_filename)
            strConn = strConn + ";Extended Properties=""Excel 8.0;HDR=Yes;IMEX=1;"""
            Dim strSQL As String = "SELECT * FROM [Sheet1$]"
            Dim fInfo = New FileInfo(path_filename)
            If fInfo.Extension.ToLower() = ".xlsx" Then
                strConn = String.Format("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0}", path_filename)
                strConn = strConn + ";Extended Properties=""Excel 12.0 Xml;HDR=YES;"""
            End If

            OleDs = New DataSet()

            Dim myConn As New OleDbConnection(strConn)
            Try
                myConn.Open()
                ' The code to retrieve the data.
                Dim oleDbCommand As New OleDbCommand()
                oleDbCommand.Connection = myConn
                oleDbCommand.CommandText = strSQL
                Dim oleDaExcel As New OleDbDataAdapter
                oleDaExcel.SelectCommand = oleDbCommand
                oleDaExcel.Fill(OleDs)
            Catch ex As Exception
                Return Nothing
            Finally
                myConn.Close()
            End Try

            Return OleDs.Tables(0)

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Same header dedup and row parsing as ReadDataTableFromCSVFile2, except that double quotes
    ''' are kept in both column names and values.
    ''' </summary>
    Shared Function ReadDataTableFromTXTFile1(ByVal path_filename As String, ByVal Tablename As String, ByVal delimiter As String) As DataTable
        Try
            Dim ds As New DataSet()
            Dim sr As New StreamReader(path_filename)

            Dim head As String() = sr.ReadLine().Split(delimiter.ToCharArray)
            ds.Tables.Add(Tablename)
            For Each htext As String In head
                Dim added As Boolean = False
                Dim sufix As String = ""
                Dim idx As Integer = 0

                While Not added

                    Dim col As String = htext + sufix

                    col = col.Replace("#", "")
                    col = col.Replace("'", "")
                    col = col.Replace("&", "")

                    If Not ds.Tables(Tablename).Columns.Contains(col) Then
                        ds.Tables(Tablename).Columns.Add(col)
                        added = True
                    Else
                        idx += 1
                        sufix = "_" + idx.ToString()
                    End If
                End While
            Next

            Dim filestr As String = sr.ReadToEnd
            Dim rows As String() = filestr.Split({vbCrLf, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)

            For Each r As String In rows
                Dim items As String() = r.Split(delimiter.ToCharArray())
                ds.Tables(Tablename).Rows.Add(items)
            Next
            sr.Close()

            Return ds.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing for Nothing or "" input and for text that DataSet.ReadXml cannot parse.
    ''' Otherwise it returns the first inferred table. Well-formed XML that infers no table still
    ''' throws at Tables(0).
    ''' </summary>
    Shared Function ReadDataTableFromXMLString1(ByVal xmlstring As String) As DataTable
        Try
            Dim ds As DataSet
            ds = Nothing
            If String.IsNullOrEmpty(xmlstring) Then
                Return Nothing
            End If

            Try

                Using xrd As New StringReader(xmlstring)
                    ds = New DataSet()
                    ds.ReadXml(xrd)
                End Using
            Catch
                ds = Nothing
            End Try
            If ds Is Nothing Then
                Return Nothing
            End If
            Return ds.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#End Region


#Region "DataTable to XML Things"

    Shared Function ConvertDTToXMLDoc(ByVal MyDt As DataTable) As XmlDocument
        Try
            ' Round-trips through ConvertDTToXMLStr, so the caller's table is renamed to MY_DATA
            ' and the document root is MY_DATA_SET.
            Dim strXML As String = ConvertDTToXMLStr(MyDt)
            Dim xdoc As New XmlDocument
            xdoc.LoadXml(strXML)
            Return (xdoc)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a "results" element with one "row" child per DataRow, holding each column as an
    ''' attribute, with DBNull stored as "". Column names that are not valid XML names make
    ''' SetAttribute throw XmlException.
    ''' </summary>
    Shared Function ConvertDTToXMLEle1(ByVal MyDt As DataTable) As XmlElement

        Try
            'save the list to xml 

            Dim xdoc As New XmlDocument()
            Dim root As XmlElement = xdoc.CreateElement("results")

            For Each Drow As DataRow In MyDt.Rows
                Dim res As XmlElement = xdoc.CreateElement("row")
                For Each Pcol As DataColumn In MyDt.Columns

                    If Not Drow.IsNull(Pcol.ColumnName) Then
                        res.SetAttribute(Pcol.ColumnName, CStr(Drow(Pcol.ColumnName)))
                    Else
                        res.SetAttribute(Pcol.ColumnName, "")
                    End If
                Next
                root.AppendChild(res)
            Next

            ' The returned element belongs to the local document but is not attached to it;
            ' putting it into another document requires ImportNode first.
            Return (root)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "LINQ DataTable"

    Shared Function CommaSeparatedColFromDT(Search_DT As DataTable, Column_Name As String) As String
        Try
            ' Joins the column's values with commas, using each value's ToString, so DBNull
            ' becomes "". An empty table gives "", and commas inside values are not escaped.
            Return String.Join(",", _
                Search_DT.AsEnumerable().Select(Function(row) row(Column_Name)).ToArray())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the matching rows, or Nothing rather than an empty array when none match. Setting
    ''' CaseSensitive changes the caller's table for every later Select and constraint check.
    ''' </summary>
    Shared Function FilterFromDTExact(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, Optional ByVal CaseSensitive As Boolean = True) As DataRow()
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}='{1}'", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
            End If
            Return dr1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the matching row at position RowIdx. No match leaves dr1 Nothing and throws
    ''' NullReferenceException, and an index past the last match throws IndexOutOfRangeException.
    ''' </summary>
    Shared Function FilterFromDTExactRowStr(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, Optional ByVal CaseSensitive As Boolean = True, Optional ByVal RowIdx As Long = 0) As DataRow
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}='{1}'", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
            End If
            Return dr1(RowIdx)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Shared Function FilterFromDTExactRow(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As Long, Optional ByVal CaseSensitive As Boolean = True, Optional ByVal RowIdx As Long = 0) As DataRow
        Try
            Dim dr1() As DataRow = Nothing
            ' The value is not quoted, so the filter compares numerically: for example "Id=5".
            Dim fil1 As String = String.Format("{0}={1}", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
            End If
            Return dr1(RowIdx)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns Column_Return from the first match, implicitly converted to String. No match throws
    ''' NullReferenceException, and a DBNull value throws InvalidCastException in the conversion.
    ''' </summary>
    Shared Function FilterFromDTExactZeroRow(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As String
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}='{1}'", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
            End If
            Return dr1(0)(Column_Return)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the first match's Column_Return as text, or String.Empty when nothing matches. A
    ''' DBNull value also yields "", so callers cannot tell it apart from no match.
    ''' </summary>
    Shared Function FilterDTStrStr(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As String
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}='{1}'", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
                Return dr1(0)(Column_Return).ToString()
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Column_Value is inserted without quotes and read by the expression parser as a number or an
    ''' expression: "5" gives "Id=5".
    ''' </summary>
    Shared Function FilterDTIntStr(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As String
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}={1}", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
                Return dr1(0)(Column_Return).ToString()
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the first match converted with Convert.ToInt64, or 0 when nothing matches. A DBNull
    ''' value throws InvalidCastException.
    ''' </summary>
    Shared Function FilterDTIntInt(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As Long
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}={1}", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
                Return Convert.ToInt64(dr1(0)(Column_Return))
            Else
                Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Nothing returned from a Double function becomes 0.0, so no match and a stored zero look the
    ''' same.
    ''' </summary>
    Shared Function FilterDTIntDouble(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As Double
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}={1}", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
                Return Convert.ToDouble(dr1(0)(Column_Return))
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Nothing returned from a Decimal function becomes 0D on no match.
    ''' </summary>
    Shared Function FilterDTIntDecimal(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As Decimal
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}={1}", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
                Return Convert.ToDecimal(dr1(0)(Column_Return))
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Unlike FilterDTStrStr, no match gives Nothing while a match gives a String, so callers can
    ''' tell the two apart.
    ''' </summary>
    Shared Function FilterDTStrObj(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As Object
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}='{1}'", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
                Return dr1(0)(Column_Return).ToString()
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Numeric-filter twin of FilterDTStrObj: the value is unquoted, a match gives a String and no
    ''' match gives Nothing.
    ''' </summary>
    Shared Function FilterDTIntObj(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, ByVal Column_Return As String, Optional ByVal CaseSensitive As Boolean = True) As Object
        Try
            Dim dr1() As DataRow = Nothing
            Dim fil1 As String = String.Format("{0}={1}", Column_Name, Column_Value)
            Search_DT.CaseSensitive = CaseSensitive
            If (Search_DT.Select(fil1.ToString()).Count > 0) Then
                dr1 = Search_DT.Select(fil1.ToString())
                Return dr1(0)(Column_Return).ToString()
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Puts Search_Operator between the name and the quoted value with no spaces: "&gt;" gives
    ''' "Price&gt;'10'", so a word operator must be passed with its own spaces, as in " LIKE ". With
    ''' no match, it returns an empty clone of the schema, or the shared MLNoDatasFoundDT when
    ''' requested.
    ''' </summary>
    Shared Function FilterFromDT(ByVal Search_DT As DataTable, ByVal Column_Name As String, ByVal Column_Value As String, Optional ByVal ReturnNoDataFoundDatatable As Boolean = False, Optional ByVal Search_Operator As String = "=", Optional ByVal CaseSensitive As Boolean = True) As DataTable
        Try
            Search_DT.CaseSensitive = CaseSensitive
            Dim sb As New StringBuilder()
            With sb
                .Append(String.Format("{0}{1}'{2}'", Column_Name, Search_Operator, Column_Value))
            End With

            If Search_DT.Select(sb.ToString()).Count > 0 Then
                Dim dtvalues As DataTable = Search_DT.Select(sb.ToString()).CopyToDataTable
                Return dtvalues
            Else
                Dim dtvalues As DataTable = Search_DT.Clone()

                If ReturnNoDataFoundDatatable = False Then
                    dtvalues = Search_DT.Clone
                Else
                    ' The shared instance is returned, not a copy, so rows a caller adds to it are
                    ' seen by every later caller.
                    dtvalues = MLNoDatasFoundDT
                End If
                Return dtvalues
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Initialized once, when the class's shared members are first set up. The setter is public, so
    ''' any caller can replace the table that FilterFromDT hands out.
    ''' </summary>
    Public Shared Property MLNoDatasFoundDT As DataTable = MLNoDatasFoundDTMake()

    ''' <summary>
    ''' Builds an empty table with an Int32 ID column and a String NoDataFound column.
    ''' </summary>
    Private Shared Function MLNoDatasFoundDTMake() As DataTable
        Try
            Dim dt As New DataTable("MLNoDatasFoundDTMake")
            Dim colId As DataColumn = New DataColumn("ID", GetType(Int32))
            Dim colNoData As DataColumn = New DataColumn("NoDataFound", GetType(String))
            With dt
                .Columns.Add(colId)
                .Columns.Add(colNoData)
            End With
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Test or Usage Sample"

    ''' <summary>
    ''' Instance sample table of seven rows with Ids 0 to 6, one name each, and the same BirthDate
    ''' in every row.
    ''' </summary>
    Public Function CreateTempDataTable_1() As DataTable
        Try
            Dim dt As New DataTable("TestData")
            Dim colId As DataColumn = New DataColumn("Id", GetType(Int32))
            Dim colName As DataColumn = New DataColumn("Name", GetType(String))
            Dim colDate As DataColumn = New DataColumn("BirthDate", GetType(DateTime))
            dt.Columns.Add(colId)
            dt.Columns.Add(colName)
            dt.Columns.Add(colDate)
            Dim names() As String = New String() {"darren", "peter", "robin", _
            "phil", "wayne", "rob", "doug"}
            Dim d As DateTime = New DateTime(1968, 7, 22)
            For i As Integer = 0 To names.Length - 1
                Dim row As DataRow = dt.NewRow()
                row("Id") = CType(i, Int32)
                row("Name") = names(i)
                row("BirthDate") = d
                dt.Rows.Add(row)
            Next
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Shared copy of the same seven-row sample, with no Try wrapper.
    ''' </summary>
    Shared Function CreateTempDataTable1() As DataTable
        Dim dt As New DataTable("TestData")
        Dim colId As DataColumn = New DataColumn("Id", GetType(Int32))
        Dim colName As DataColumn = New DataColumn("Name", GetType(String))
        Dim colDate As DataColumn = New DataColumn("BirthDate", GetType(DateTime))
        dt.Columns.Add(colId)
        dt.Columns.Add(colName)
        dt.Columns.Add(colDate)
        Dim names() As String = New String() {"darren", "peter", "robin", _
        "phil", "wayne", "rob", "doug"}
        Dim d As DateTime = New DateTime(1968, 7, 22)
        For i As Integer = 0 To names.Length - 1
            Dim row As DataRow = dt.NewRow()
            row("Id") = CType(i, Int32)
            row("Name") = names(i)
            row("BirthDate") = d
            dt.Rows.Add(row)
        Next
        Return dt
    End Function


    ''' <summary>
    ''' Four sample rows with Ids 0 to 3 and a Domain each; YesNo and Booked are left DBNull.
    ''' </summary>
    Shared Function CreateTempDataTableDomain() As DataTable
        Dim dt As New DataTable("TestData")
        Dim colId As DataColumn = New DataColumn("Id", GetType(Int32))
        Dim colName As DataColumn = New DataColumn("Domain", GetType(String))
        Dim colMode As DataColumn = New DataColumn("YesNo", GetType(Boolean))
        Dim colDate As DataColumn = New DataColumn("Booked", GetType(DateTime))
        dt.Columns.Add(colId)
        dt.Columns.Add(colName)
        dt.Columns.Add(colMode)
        dt.Columns.Add(colDate)
        Dim names() As String = New String() {"http://www.site-one.example", "http://www.site-two.example", "http://www.site-three.example", _
        "http://www.site-four.example"}
        Dim d As DateTime = New DateTime(1968, 7, 22)
        For i As Integer = 0 To names.Length - 1
            Dim row As DataRow = dt.NewRow()
            row("Id") = CType(i, Int32)
            row("Domain") = names(i)
            dt.Rows.Add(row)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' Every tblA row appears once, with the colsA values first and then the colsB values, and
    ''' column types copied from their source tables. Names shared by colsA and colsB throw
    ''' DuplicateNameException when the columns are added.
    ''' </summary>
    Shared Function MergeData(ByVal tblA As DataTable, ByVal tblB As DataTable, ByVal colsA As String(), ByVal colsB As String(), ByVal sKey As String) As DataTable
        Try
            Dim col As DataColumn
            Dim newtbl As New DataTable

            'Copy the DataTable layout from tblA
            Dim dvB As DataView = tblB.DefaultView
            For Each sCol As String In colsA
                col = tblA.Columns(sCol)
                newtbl.Columns.Add(New DataColumn(col.ColumnName, col.DataType))
            Next
            For Each sCol As String In colsB
                col = tblB.Columns(sCol)
                newtbl.Columns.Add(New DataColumn(col.ColumnName, col.DataType))
            Next
            For Each rowData As DataRow In tblA.Rows
                Dim row As DataRow = newtbl.NewRow
                For Each sCol As String In colsA
                    row(sCol) = rowData(sCol)
                Next

                ' The key is inserted unquoted, which suits numeric keys: key Id with value 5
                ' gives "Id = 5". This sets the RowFilter of tblB's DefaultView, which stays set
                ' after the call.
                dvB.RowFilter = sKey + " = " + rowData(sKey).ToString()
                ' Only an exact single match fills the colsB cells. Zero or several matches leave
                ' them DBNull.
                If dvB.Count = 1 Then
                    For Each sCol As String In colsB
                        row(sCol) = dvB(0)(sCol)
                    Next
                End If
                newtbl.Rows.Add(row)

            Next
            Return newtbl
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "DataTable Manipulations"
    ''' <summary>
    ''' Takes a spec such as "A|X, B". Spaces and CR LF are removed, pieces are split on commas, and
    ''' each piece is either "old|new" or "old". The result is a new table that holds only those
    ''' columns, in spec order, with the given renames.
    ''' </summary>
    Shared Function SelectedColumnsByDataview(ByVal mdt As DataTable, ByVal DelimetedColumnNameSQL As String) As DataTable
        Try
            Dim ConColSA As String = DelimetedColumnNameSQL.Replace(" ", String.Empty).Replace(vbCrLf, "")
            Dim ConColSArray As String() = ConColSA.Split(New [Char]() {","c})

            ConColSA = ConColSA.Replace(" ", String.Empty)
            ' The arrays get one slot more than there are pieces. The extra Nothing joins as "",
            ' so "A|X,B" gives "A,B,", and Mid then cuts the trailing comma to leave "A,B".
            Dim OldColNameArr As String() = New String(ConColSArray.Length + 1 - 1) {}

            Dim NewColNameArr As String() = New String(ConColSArray.Length + 1 - 1) {}

            For i As Integer = 0 To ConColSArray.Length - 1

                Dim TempStr As [String] = ConColSArray(i).ToString()
                Dim ColList As String() = TempStr.Split(New [Char]() {"|"c})

                If ColList.Length = 1 Then
                    OldColNameArr(i) = ColList(0)
                    NewColNameArr(i) = ColList(0)
                ElseIf ColList.Length = 2 Then
                    OldColNameArr(i) = ColList(0)
                    NewColNameArr(i) = ColList(1)
                End If


            Next

            Dim StrColVal As String = String.Join(",", OldColNameArr)
            Dim fnlString As String = Mid(StrColVal, 1, StrColVal.Length - 1)
            Dim NewColList As String() = fnlString.Split(New [Char]() {","c})

            Dim dtx As DataTable
            ' ToTable(False, ...) keeps every row, duplicates included, and only the listed
            ' columns.
            dtx = New DataView(mdt).ToTable(False, NewColList)

            For j As Integer = 0 To ConColSArray.Length - 1


                Dim TempStr As [String] = ConColSArray(j).ToString()
                Dim ColList As String() = TempStr.Split(New [Char]() {"|"c})

                If ColList.Length = 1 Then
                    OldColNameArr(j) = ColList(0)
                    NewColNameArr(j) = ColList(0)
                ElseIf ColList.Length = 2 Then
                    OldColNameArr(j) = ColList(0)
                    NewColNameArr(j) = ColList(1)
                End If


            Next

            For ii As Integer = 0 To ConColSArray.Length - 1


                ' Renaming to a name that another selected column already has throws
                ' DuplicateNameException.
                dtx.Columns(OldColNameArr(ii)).ColumnName = NewColNameArr(ii)

            Next
            Return dtx

        Catch sqx As SqlClient.SqlException
            Throw sqx
        End Try
    End Function

    Shared Function SelectRowFromDataTable(ByVal dt As DataTable, ByVal sSettingName As String) As String
        ' Expects SettingName and SettingValue columns. It returns the first match's value
        ' converted to String, and with no match the dr(0) index throws IndexOutOfRangeException.
        Try
            Dim dr() As DataRow
            dr = dt.Select(String.Format("SettingName='{0}'", sSettingName))
            Return dr(0)("SettingValue")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'DataTableToHTMLTable DataTableToHTML
    'Take a DataTable and convert to an HTML table

    Shared Function DataTableToHTMLTable(ByVal inTable As DataTable) As String
        ' Makes a plain table with no attributes: a thead from GetHeader and a tbody from GetBody,
        ' both in column order.
        Try
            Dim sb As New StringBuilder
            sb.Append("<table>")
            sb.Append(GetHeader(inTable))
            sb.Append(GetBody(inTable))
            sb.Append("</table>")
            Return sb.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'GetHeader
    'Extract the <thead> from the DataTable

    Private Shared Function GetHeader(ByVal dTable As DataTable) As String
        ' One th per column, in the table's column order.
        Try
            Dim dColumn As DataColumn
            Dim sb As New StringBuilder
            sb.Append("<thead><tr>")
            For Each dColumn In dTable.Columns
                sb.AppendFormat("<th>{0}</th>", dColumn.ColumnName)
            Next
            sb.Append("</tr></thead>")
            Return sb.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    'GetBody
    'Extract the <tbody> from the table

    Private Shared Function GetBody(ByVal dTable As DataTable) As String
        ' Reads cells by column index, so each row lines up with the header from GetHeader.
        ' AppendFormat turns DBNull into "".
        Try
            Dim sb As New StringBuilder
            sb.Append("<tbody>")
            Dim col As Integer
            For Each row As DataRow In dTable.Rows
                sb.Append("<tr>")
                For col = 0 To dTable.Columns.Count - 1
                    sb.AppendFormat("<td>{0}</td>", row.Item(col))
                Next
                sb.Append("</tr>")
            Next
            sb.Append("</tbody>")
            Return sb.ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Renames the caller's columns in place and returns the same instance. In VB, comparing a
    ''' string to Nothing is also true for "", so an empty prefix or suffix counts as absent. Prefix
    ''' "t", delimiter "_" and no suffix turn "Name" into "t_Name".
    ''' </summary>
    Shared Function ReplaceColumnNamePrSuf(DatatableToChange As DataTable, Optional AddPrefix As String = Nothing, Optional AddSuffix As String = Nothing, Optional Delimeter As String = Nothing) As DataTable
        Try


            For Each column As DataColumn In DatatableToChange.Columns

                If AddPrefix = Nothing And AddSuffix = Nothing Then
                    column.ColumnName = column.ColumnName
                ElseIf AddPrefix = Nothing Then
                    column.ColumnName = column.ColumnName + Delimeter + AddSuffix
                ElseIf AddSuffix = Nothing Then
                    column.ColumnName = AddPrefix + Delimeter + column.ColumnName
                Else
                    column.ColumnName = AddPrefix + Delimeter + column.ColumnName + Delimeter + AddSuffix
                End If
            Next

            Return DatatableToChange

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Renames every column in place by substring replacement: find "_" and replace " " turn
    ''' "First_Name" into "First Name". A rename that collides with an existing name throws
    ''' DuplicateNameException.
    ''' </summary>
    Shared Function ReplaceColumnNameFindRepl(DatatableToChange As DataTable, Optional FindString As String = Nothing, Optional ReplaceString As String = Nothing) As DataTable
        Try


            For Each column As DataColumn In DatatableToChange.Columns

                column.ColumnName = Replace(column.ColumnName, FindString, ReplaceString)

            Next

            Return DatatableToChange

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Keeps the Part-th piece of each name: "tbl.Name" with "." and Part 1 becomes "Name". A Part
    ''' past the last piece throws IndexOutOfRangeException, and two columns that reduce to the same
    ''' piece throw DuplicateNameException.
    ''' </summary>
    Shared Function ReplaceColumnNamePart(DatatableToChange As DataTable, Optional Delimeter As String = Nothing, Optional Part As Integer = 0) As DataTable
        Try
            Dim words() As String

            For Each column As DataColumn In DatatableToChange.Columns
                words = Split(column.ColumnName, Delimeter)

                column.ColumnName = words(Part)
            Next


            Return DatatableToChange

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Converts each name with StrConv, so VbStrConv.Uppercase turns "name" into "NAME"; the table
    ''' is changed in place.
    ''' </summary>
    Shared Function ReplaceColumnNameCases(DatatableToChange As DataTable, ChangeCase As Microsoft.VisualBasic.VbStrConv) As DataTable
        Try

            For Each column As DataColumn In DatatableToChange.Columns


                column.ColumnName = StrConv(column.ColumnName, ChangeCase)
            Next

            Return DatatableToChange

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Needs ID, Name and Value columns. The ID is Rows.Count + 1, so a table with 3 rows gets ID
    ''' 4, and rows marked Deleted but not yet accepted still count. No return type is declared, so
    ''' the call returns Nothing.
    ''' </summary>
    Shared Function AddRowInDataTable(ByVal dt As DataTable, ByVal sName As String, ByVal sValue As String)
        Dim dr As DataRow = dt.NewRow()
        dr("ID") = dt.Rows.Count + 1
        dr("Name") = sName
        dr("Value") = sValue
        dt.Rows.Add(dr)
        dr = Nothing
    End Function

    ''' <summary>
    ''' Properly Disposing Datatable Object By Invoking .Dispose() Method
    ''' </summary>
    ''' <param name="MyDt">The Datatable method as input</param>
    Shared Function DisposeMyDt(ByVal MyDt As DataTable)
        ' A Nothing table is ignored. Because MyDt is passed ByVal, the caller's variable still
        ' refers to the disposed table afterwards.
        Try
            If MyDt IsNot Nothing Then
                MyDt.Dispose()
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
