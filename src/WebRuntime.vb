Imports System.Collections.Specialized
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Linq
Imports System.Xml
Imports System.Net
Imports System.Net.Mail
Imports System.IO
Imports System.Drawing
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Reflection
Imports System.Configuration

''' <summary>
''' Mixes Shared helpers that act on HttpContext.Current (exports, downloads, client scripts,
''' logging, request details) with per-instance e-mail settings that SendMail_1 and SendMail_2 read.
''' Shared members that touch HttpContext.Current must run during a request, because outside one it
''' is Nothing. Several export and download helpers end the response, so nothing the page writes
''' after them reaches the client.
''' </summary>
Public Class WebRuntime

    ''' <summary>
    ''' Held by the EmailServer property. Neither SendMail_1 nor SendMail_2 reads it, so choosing a
    ''' member changes no host, port or SSL setting.
    ''' </summary>
    Public Enum EmailServerEnumConst
        webmail = 0
        google = 1
        yahoo = 2
        microsoft = 3
    End Enum

    ''' <summary>
    ''' Chooses the category part of the log file name in WriteTxtLogFileText. That method formats
    ''' the member name (for example Exception) into the name, not its number. The values jump from
    ''' 13 to 16, so 14 and 15 name no member.
    ''' </summary>
    Public Enum MLLogFileConstEnum
        Logs = 0
        Breakpoints = 1
        Exception = 2
        MyApp = 3
        UI = 4
        IMinMethod = 5
        MLv = 6
        MLForms = 7
        WMS = 8
        KeyStroke = 9
        Alerts = 10
        IMInLine = 11
        IMHere = 12
        Stack = 13
        SQLCons = 16
        WbRequest = 17
    End Enum

#Region "web methods for EXPORTING"

    ''' <summary>
    ''' Renders the first table of ds to HTML through a DataGrid and sends that markup as an
    ''' attachment with a spreadsheet content type, so the program that opens it reads an HTML
    ''' table. Only ds.Tables(0) is exported, and a DataSet with no tables throws before anything is
    ''' written.
    ''' </summary>
    Public Shared Sub ExportDataSetToExcel(ByVal ds As DataSet, ByVal filename As String)
        Dim response As HttpResponse = HttpContext.Current.Response

        ' Clear drops anything already buffered for the page, so the downloaded file holds only
        ' the grid markup.
        response.Clear()
        ' An empty Charset leaves the charset parameter off the Content-Type header.
        response.Charset = ""
        '' If you want the option to open/save Excel file from browser
        response.ContentType = "application/vnd.ms-excel"

        ' Quoting the name keeps any spaces in it intact in the header value.
        response.AddHeader("Content-Disposition", "attachment;filename=""" & filename & """")
        Using sw As New StringWriter()
            Using hw As New HtmlTextWriter(sw)
                ' The DataGrid is built in memory, with no page, only to produce table markup.
                ' DataBind must run before RenderControl, or the grid renders no rows.
                Dim dg As New DataGrid()
                dg.DataSource = ds.Tables(0)
                dg.DataBind()

                ''converts to HTML of {ds) data
                dg.RenderControl(hw)

                ''writes converted HTML to the excel sheet
                response.Write(sw.ToString())
                ' Response.End stops the request here by raising ThreadAbortException, so the rest
                ' of the page life cycle does not run. The Using blocks still dispose their
                ' writers as the exception unwinds.
                response.[End]()
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Renders the same DataGrid markup as ExportDataSetToExcel but labels it text/plain. The
    ''' downloaded file therefore contains HTML table markup, not delimited text.
    ''' </summary>
    Public Shared Sub ExportDataSetToText(ByVal ds As DataSet, ByVal filename As String)
        Dim response As HttpResponse = HttpContext.Current.Response

        response.Clear()
        response.Charset = ""
        response.ContentType = "text/plain"

        response.AddHeader("Content-Disposition", "attachment;filename=""" & filename & """")
        Using sw As New StringWriter()
            Using hw As New HtmlTextWriter(sw)

                Dim dg As New DataGrid()
                dg.DataSource = ds.Tables(0)
                dg.DataBind()

                ''converts to HTML of {ds) data
                dg.RenderControl(hw)

                ''writes converted HTML to the response
                response.Write(sw.ToString())
                ' As in ExportDataSetToExcel, End finishes the request, so callers cannot write
                ' anything after this call.
                response.[End]()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Produces the same DataGrid HTML for ds.Tables(0) but returns it as a string and leaves the
    ''' response untouched.
    ''' </summary>
    Public Shared Function ExportDataSetToString(ByVal ds As DataSet) As String
        Using sw As New StringWriter()
            Using hw As New HtmlTextWriter(sw)
                Dim dg As New DataGrid()
                dg.DataSource = ds.Tables(0)
                dg.DataBind()
                dg.RenderControl(hw)
            End Using
            ' sw is read after the inner Using has closed hw; everything written through hw is
            ' already in sw.
            Return sw.ToString()
        End Using

    End Function

    ''' <summary>
    ''' Writes the table as semicolon-separated text straight to the response: one header line of
    ''' column names, then one line per row, each value followed by ';'. Semicolons inside values
    ''' are removed so they cannot shift columns; for example a row ("a;b", 5) is written as
    ''' "ab;5;". Column names are written unchanged. ".csv" is appended to name, and End finishes
    ''' the response.
    ''' </summary>
    Public Shared Sub ExportToSpreadsheet(ByVal table As DataTable, ByVal name As String)
        Dim context As HttpContext = HttpContext.Current
        context.Response.Clear()

        For Each column As DataColumn In table.Columns
            context.Response.Write(column.ColumnName + ";")
        Next

        ' Environment.NewLine is the server's line ending, CRLF on Windows.
        context.Response.Write(System.Environment.NewLine)
        For Each row As DataRow In table.Rows
            For i As Integer = 0 To table.Columns.Count - 1
                ' ToString turns DBNull into an empty field.
                context.Response.Write(row(i).ToString().Replace(";", String.Empty) + ";")
            Next
            context.Response.Write(System.Environment.NewLine)
        Next

        context.Response.ContentType = "text/csv"
        context.Response.AppendHeader("Content-Disposition",
         String.Format("attachment; filename={0}.csv", name))
        context.Response.[End]()
    End Sub

    ''' <summary>
    ''' Builds one XML spreadsheet workbook in which each non-null DataSet contributes one worksheet
    ''' made from its first table, then sends it as an attachment and ends the response. Each table
    ''' is rendered through a DataGrid, and its HTML tags are rewritten into Row, Cell and Table
    ''' elements by plain string replacement, so the result depends on the exact markup the DataGrid
    ''' emits. Every cell is typed as String.
    ''' </summary>
    Public Shared Sub ExportDataSetToExcelMultiple(ds As DataSet(), filename As String)

        Dim response As HttpResponse = HttpContext.Current.Response

        Dim builder As New StringBuilder()

        ' The processing instruction and the Workbook namespaces mark the XML as a spreadsheet
        ' workbook for the program that opens it.
        builder.Append("<?xml version=""1.0"" encoding=""UTF-8""?>" + vbCrLf)
        builder.Append("<?mso-application progid=""Excel.Sheet""?>" + vbCrLf)
        builder.Append("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:html=""http://www.w3.org/TR/REC-html40"" xmlns:o=""urn:schemas-microsoft-com:office:office"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:x=""urn:schemas-microsoft-com:office:excel"">" + vbCrLf)

        ' Write the document properties
        builder.Append("<DocumentProperties xmlns=""urn:schemas-microsoft-com:office:office"">" + vbCrLf)
        builder.Append("<Author xmlns=""urn:schemas-microsoft-com:office:office""></Author>" + vbCrLf)
        builder.Append("<Company xmlns=""urn:schemas-microsoft-com:office:office""></Company>" + vbCrLf)
        builder.Append("<Version xmlns=""urn:schemas-microsoft-com:office:office""></Version>" + vbCrLf)
        builder.Append("</DocumentProperties>" + vbCrLf)

        ' Write the styles
        builder.Append("<ExcelWorkbook xmlns=""urn:schemas-microsoft-com:office:excel"">" + vbCrLf)
        builder.Append("<WindowHeight>9210</WindowHeight>" + vbCrLf)
        builder.Append("<WindowWidth>15195</WindowWidth>" + vbCrLf)
        builder.Append("<WindowTopX>0</WindowTopX>" + vbCrLf)
        builder.Append("<WindowTopY>60</WindowTopY>" + vbCrLf)
        builder.Append("<ProtectStructure>False</ProtectStructure>" + vbCrLf)
        builder.Append("<ProtectWindows>False</ProtectWindows>" + vbCrLf)
        builder.Append("</ExcelWorkbook>" + vbCrLf)
        builder.Append("<Styles>" + vbCrLf)
        builder.Append("<Style ss:ID=""Default"" ss:Name=""Normal"">" + vbCrLf)
        builder.Append("<Alignment ss:Vertical=""Bottom"" />" + vbCrLf)
        builder.Append("<Borders />" + vbCrLf)
        builder.Append("<Font />" + vbCrLf)
        builder.Append("<Interior />" + vbCrLf)
        builder.Append("<NumberFormat />" + vbCrLf)
        builder.Append("<Protection />" + vbCrLf)
        builder.Append("</Style>" + vbCrLf)
        builder.Append("</Styles>" + vbCrLf)

        ' counter numbers the worksheets. It advances only for non-null DataSets, so sheet numbers
        ' stay consecutive when Nothing entries are skipped.
        Dim counter As Integer
        counter = 1
        Dim rowCount As String
        rowCount = String.Empty
        Dim colCount As String
        colCount = String.Empty

        For Each ds2 As DataSet In ds
            If Not ds2 Is Nothing Then
                Using sw As New StringWriter()
                    Using hw As New HtmlTextWriter(sw)
                        Dim dg As New DataGrid()
                        dg.DataSource = ds2.Tables(0)

                        ' ExpandedRowCount is the data row count plus one for the header row the
                        ' DataGrid renders; for example, 10 rows give 11.
                        rowCount = Convert.ToString(ds2.Tables(0).Rows.Count + 1)
                        colCount = Convert.ToString(ds2.Tables(0).Columns.Count)

                        dg.DataBind()

                        ' Convert the dataset to HTML using the DataGrid
                        dg.RenderControl(hw)

                        ' Store the HTML in a variable
                        Dim str As String
                        str = sw.ToString()

                        ' Replacing "tr>" catches both "<tr>" and "</tr>", turning them into
                        ' "<Row>" and "</Row>".
                        str = str.Replace("tr>", "Row>" & vbCrLf) ' Convert to XML
                        ' Only bare "<td>" tags match. Each one becomes a cell whose data is typed
                        ' String, so numbers arrive as text.
                        str = str.Replace("<td>", "<Cell><Data ss:Type=""String"">" & vbCrLf) ' Convert to XML
                        str = str.Replace("</td>", "</Data></Cell>" & vbCrLf) ' Convert to XML
                        ' Removes every occurrence of this character from the sheet text before it
                        ' goes into the XML.
                        str = str.Replace("Â", "")

                        ' The regex replaces the DataGrid's opening table tag, whatever attributes
                        ' it carries, with a Table element that declares the column and row counts
                        ' computed above. Matching ignores case.
                        str = Regex.Replace(str, "<table[^>]*>", "<Table ss:ExpandedColumnCount=""" & colCount & """ ss:ExpandedRowCount=""" & rowCount & """ x:FullColumns=""1"" x:FullRows=""1"">" & vbCrLf, RegexOptions.IgnoreCase)
                        str = str.Replace("</table>", "</Table>")

                        ' Sheet names take the form "Sheet 1 - TableName", with the table name
                        ' inserted as it is.
                        builder.Append(String.Format("<Worksheet ss:Name=""Sheet {0} - {1}"">{2}", counter, ds2.Tables(0).TableName, vbCrLf))

                        ' Write the string to the output
                        builder.Append(str & vbCrLf)

                        builder.Append("<WorksheetOptions xmlns=""urn:schemas-microsoft-com:office:excel"">" + vbCrLf)
                        builder.Append("<ProtectObjects>False</ProtectObjects>" + vbCrLf)
                        builder.Append("<ProtectScenarios>False</ProtectScenarios>" + vbCrLf)
                        builder.Append("</WorksheetOptions>" + vbCrLf)
                        builder.Append("</Worksheet>" + vbCrLf)
                        counter += 1
                    End Using
                End Using
            End If
        Next

        ' The Workbook is closed after the loop; an array holding only Nothing entries yields a
        ' workbook with no worksheets.
        builder.Append("</Workbook>")

        ' Clear the Current Response
        response.Clear()
        response.Charset = ""
        '' If you want the option to open/save Excel file from browser
        response.ContentType = "application/vnd.ms-excel"

        response.AddHeader("Content-Disposition", "attachment;filename=" & filename)
        response.Write(builder.ToString())
        ' The whole workbook goes out in a single Write, and End then finishes the request.
        response.[End]()

    End Sub
#End Region

#Region "web methods for Netrics"

    ''' <summary>
    ''' Queues a startup script that shows Msg in a browser alert after the page loads. MeObj is
    ''' late-bound, so at run time it must be a Page or a Control to match a RegisterStartupScript
    ''' overload.
    ''' </summary>
    Public Shared Function AlertMsg(ByVal MeObj As Object, ByVal Msg As String)
        Dim _function As Object
        Dim tb As System.Text.StringBuilder
        Try
            tb = New StringBuilder
            With tb
                .Append("alert")
                .Append("(")
                .Append("'")
                ' JavaScriptStringEncode escapes quotes, backslashes and line breaks, so the
                ' message stays inside the single-quoted literal.
                .Append(HttpUtility.JavaScriptStringEncode(Msg))
                .Append("'")
                .Append(")")
                .Append(";")
            End With
            ' A fresh GUID key on each call stops several alerts on one page from being treated as
            ' duplicates, which ScriptManager would register only once. The final True makes
            ' ScriptManager wrap the text in script tags.
            ScriptManager.RegisterStartupScript(MeObj, MeObj.GetType, Guid.NewGuid.ToString, tb.ToString, True)
        Catch ex As Exception
            Throw ex
        End Try
        Return _function
    End Function

    ''' <summary>
    ''' Queues a script that sets document.location.href to Loc once the page has loaded, which
    ''' gives a client-side redirect after the page renders.
    ''' </summary>
    Public Shared Function RedirectWithoutMsg(ByVal MeObj As Object, ByVal Loc As String)
        Dim _RedirectWithoutMsg As Object
        Dim tb As System.Text.StringBuilder
        Try
            tb = New StringBuilder
            With tb
                .Append("document.location.href")
                .Append("=")
                .Append("'")
                .Append(HttpUtility.JavaScriptStringEncode(Loc))
                .Append("'")
                .Append(";")
            End With
            ' The key is a fixed empty string, so a second registration with the same type and key
            ' in one request is ignored. Only the first of RedirectWithoutMsg or RedirectWithMsg
            ' called on a page takes effect.
            ScriptManager.RegisterStartupScript(MeObj, MeObj.GetType, "", tb.ToString, True)
        Catch ex As Exception
            Throw ex
        End Try
        Return _RedirectWithoutMsg
    End Function

    ''' <summary>
    ''' Emits the alert and then the location change in one script. Because alert blocks the script,
    ''' the redirect happens only after the user closes the message.
    ''' </summary>
    Public Shared Function RedirectWithMsg(ByVal MeObj As Object, Msg As String, ByVal Loc As String)
        Dim _RedirectWithoutMsg As Object
        Dim tb As System.Text.StringBuilder
        Try
            tb = New StringBuilder
            With tb
                .Append("alert")
                .Append("(")
                .Append("'")
                .Append(HttpUtility.JavaScriptStringEncode(Msg))
                .Append("'")
                .Append(")")
                .Append(";")

                .Append("document.location.href")
                .Append("=")
                .Append("'")
                .Append(HttpUtility.JavaScriptStringEncode(Loc))
                .Append("'")
                .Append(";")
            End With
            ScriptManager.RegisterStartupScript(MeObj, MeObj.GetType, "", tb.ToString, True)
        Catch ex As Exception
            Throw ex
        End Try
        Return _RedirectWithoutMsg
    End Function

    ''' <summary>
    ''' Builds an anchor tag whose href is attribute-encoded, while Title is appended as given and
    ''' may carry markup. A Nothing URL throws NullReferenceException at URL.ToString.
    ''' </summary>
    Public Shared Function ConvertTextToHyperlink(ByVal URL As String, ByVal Title As String) As String
        Dim _toHyperlink As String
        Dim tb As New StringBuilder

        With tb
            .Append("<a href=")
            .Append(Chr(34))
            .Append(HttpUtility.HtmlAttributeEncode(URL.ToString))
            .Append(Chr(34))
            .Append(">")
            .Append(Title)
            .Append("</a>")
        End With
        _toHyperlink = tb.ToString.Trim
        Return _toHyperlink
    End Function

    Public Shared Function IPAddressToCountry() As Long
        Dim strIPAddress As String = GetIPAddress()
        ' An IPv6 address has no IPv4 number.
        If InStr(strIPAddress, ".") = 0 Then Return 0
        Dim iPosA, iPosB, iNum1, iVal As Double

        Dim iCount As Integer = 1
        ' iPosA holds the position of the previous dot (0 before the first octet) and iPosB the
        ' next one. On the fourth pass iPosB is set past the end, so the last octet runs to the
        ' end of the string.
        Do
            iPosB = InStr(iPosA + 1, strIPAddress, ".", CompareMethod.Text)
            If iCount = 4 Then iPosB = Len(strIPAddress) + 1
            ' Int converts the octet text to a number; octet text that is not numeric throws
            ' InvalidCastException.
            iNum1 = Int(Mid(strIPAddress, iPosA + 1, iPosB - iPosA - 1))
            iPosA = iPosB
            ' Mod 256 keeps each octet within 0..255 before it is weighted; for example, 300
            ' contributes as 44.
            iVal = (iNum1 Mod 256) * 256 ^ (4 - iCount) + iVal
            iCount = iCount + 1
        Loop While iCount <= 4

        Return iVal
    End Function

    ''' <summary>
    ''' Returns an HTML fragment with one "&lt;br&gt;"-terminated line for each capability of the
    ''' requesting browser, plus the raw user-agent header.
    ''' </summary>
    Public Shared Function WebBrowser_Information() As String
        ' On Error Resume Next makes any property read that throws skip its line and carry on, so
        ' the result can lack lines instead of failing.
        On Error Resume Next
        Dim strInfo As String = ""
        Dim oBrowser As HttpBrowserCapabilities = HttpContext.Current.Request.Browser

        strInfo = strInfo + "<br>"
        strInfo = strInfo + "Browser Capabilities" + "<br>"
        strInfo = strInfo + "Type = " & oBrowser.Type & "<br>"
        strInfo = strInfo + "Name = " & oBrowser.Browser & "<br>"
        strInfo = strInfo + "Version = " & oBrowser.Version & "<br>"
        strInfo = strInfo + "Major Version = " & oBrowser.MajorVersion & "<br>"
        strInfo = strInfo + "Minor Version = " & oBrowser.MinorVersion & "<br>"
        strInfo = strInfo + "Platform = " & oBrowser.Platform & "<br>"
        strInfo = strInfo + "Is Beta = " & oBrowser.Beta & "<br>"
        strInfo = strInfo + "Is Crawler = " & oBrowser.Crawler & "<br>"
        strInfo = strInfo + "Is AOL = " & oBrowser.AOL & "<br>"
        strInfo = strInfo + "Is Win16 = " & oBrowser.Win16 & "<br>"
        strInfo = strInfo + "Is Win32 = " & oBrowser.Win32 & "<br>"
        strInfo = strInfo + "Supports Frames = " & oBrowser.Frames & "<br>"
        strInfo = strInfo + "Supports Tables = " & oBrowser.Tables & "<br>"
        strInfo = strInfo + "Supports Cookies = " & oBrowser.Cookies & "<br>"
        strInfo = strInfo + "Supports VBScript = " & oBrowser.VBScript & "<br>"
        strInfo = strInfo + "Supports JavaScript = " & oBrowser.EcmaScriptVersion.ToString() & "<br>"
        strInfo = strInfo + "Supports Java Applets = " & oBrowser.JavaApplets & "<br>"
        strInfo = strInfo + "Supports ActiveX Controls = " & oBrowser.ActiveXControls & "<br>"
        ' The indexer reads this capability by its raw name from the browser definition.
        strInfo = strInfo + "Supports JavaScript Version = " & oBrowser("JavaScriptVersion") & "<br>"
        strInfo = strInfo + "User Agent = " & HttpContext.Current.Request.ServerVariables("HTTP_USER_AGENT") & "<br>"

        Return strInfo
    End Function

    ''' <summary>
    ''' Maps a physical path under the application root to an app-relative path. For example, with
    ''' root C:\site\, C:\site\docs\a.txt gives "~/docs/a.txt". The prefix check is case-sensitive,
    ''' and a path outside the root throws InvalidOperationException.
    ''' </summary>
    Public Shared Function GetVirtualPath(ByVal physicalPath As String) As String
        If Not physicalPath.StartsWith(HttpContext.Current.Request.PhysicalApplicationPath) Then
            Throw New InvalidOperationException("Physical path is not within the application root")
        End If
        Return "~/" + physicalPath.Substring(HttpContext.Current.Request.PhysicalApplicationPath.Length).Replace("\", "/")
    End Function

    ''' <summary>
    ''' Lists every file under FilePath, subfolders included, into a table whose five columns are
    ''' all strings. Each FullName value comes from GetVirtualPath, so FilePath must lie under the
    ''' application root or the first file throws. Times use "dd-MMM-yyyy hh:mm:ss", and Length uses
    ''' "N0" grouping, so 1234567 bytes shows as 1,234,567 under an English culture.
    ''' </summary>
    Public Shared Function GetFilesDataTable(ByVal FilePath As String) As DataTable
        Dim _Table As New DataTable
        _Table.Columns.Add("Name", GetType(String))
        _Table.Columns.Add("FullName", GetType(String))
        _Table.Columns.Add("LastWriteTime", GetType(String))
        _Table.Columns.Add("CreationTime", GetType(String))
        _Table.Columns.Add("Length", GetType(String))

        Dim row As DataRow = Nothing
        Dim dif As New DirectoryInfo(FilePath)

        For Each file As FileInfo In dif.GetFiles("*.*", SearchOption.AllDirectories)
            row = _Table.NewRow
            row(0) = file.Name.ToString
            row(1) = GetVirtualPath(file.FullName)
            row(2) = file.LastWriteTime.ToString("dd-MMM-yyyy hh:mm:ss")
            row(3) = file.CreationTime.ToString("dd-MMM-yyyy hh:mm:ss")
            row(4) = file.Length.ToString("N0")
            _Table.Rows.Add(row)
        Next
        Return _Table
    End Function

    ''' <summary>
    ''' Returns the client address. This is the first comma-separated entry of the X-Forwarded-For
    ''' header when one is present, otherwise REMOTE_ADDR; for example, a header "a, b" returns "a".
    ''' The header value is used as received.
    ''' </summary>
    Public Shared Function GetIPAddress() As String
        Dim context As HttpContext = HttpContext.Current
        Dim ipAddress As String = context.Request.ServerVariables("HTTP_X_FORWARDED_FOR")

        If String.IsNullOrEmpty(ipAddress) Then
            'Return the User's IP Address in the normal way
            Return context.Request.ServerVariables("REMOTE_ADDR")
        Else
            'Return the user's IP Address if your site is behind a proxy server
            Dim addresses As String() = ipAddress.Split(","C)
            Return addresses(0)
        End If
    End Function

    ''' <summary>
    ''' Builds a fixed three-row sample table named Customers with the string columns Name, Product
    ''' and Location. No outside data is read.
    ''' </summary>
    Public Shared Function GetTempDataTable() As DataTable
        'Create new DataTable.
        Dim table As DataTable = New DataTable("Customers")

        'Declare DataColumn and DataRow variables.
        Dim column, column1, column2 As DataColumn
        Dim row, row1, row2 As DataRow

        ' Create new DataColumn, set DataType, ColumnName, and add to DataTable.    
        column = New DataColumn("Name")
        column.DataType = Type.[GetType]("System.String")
        table.Columns.Add(column)

        column1 = New DataColumn("Product")
        column1.DataType = Type.[GetType]("System.String")
        table.Columns.Add(column1)

        column2 = New DataColumn("Location")
        column2.DataType = Type.[GetType]("System.String")
        table.Columns.Add(column2)

        ' Create new DataRow objects and add to DataTable.    
        row = table.NewRow()
        row("Name") = "Reddy"
        row("Product") = "Notebook"
        row("Location") = "Sydney"
        table.Rows.Add(row)

        row1 = table.NewRow()
        row1("Name") = "Bella"
        row1("Product") = "Desktop"
        row1("Location") = "Adelaide"
        table.Rows.Add(row1)

        row2 = table.NewRow()
        row2("Name") = "Adam"
        row2("Product") = "PDA"
        row2("Location") = "Brisbane"
        table.Rows.Add(row2)

        Return table
    End Function

    ''' <summary>
    ''' An instance method. The executing assembly is the one that contains WebRuntime, and only
    ''' Major, Minor and Build are joined, so Major 3, Minor 1 and Build 7 give "3.1.7".
    ''' </summary>
    Public Function VersionMajorMinorBuild() As String
        Dim _function As String
        Try
            _function = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major & "." &
                    System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor & "." &
                    System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build
        Catch ex As Exception
            Throw ex
        End Try
        Return _function
    End Function

    ''' <summary>
    ''' Reads the stream in a single Read call, from its current position, into an array sized from
    ''' stream.Length, then closes it, so the caller's stream is unusable afterwards. The stream
    ''' must support Length, and a length beyond Int32.MaxValue makes Convert.ToInt32 throw
    ''' OverflowException. An empty stream gives a zero-length array, because the upper bound is -1.
    ''' </summary>
    Public Shared Function GetStreamAsByteArray(ByVal stream As System.IO.Stream) As Byte()
        Dim streamLength As Integer = Convert.ToInt32(stream.Length)
        Dim fileData() As Byte
        fileData = New [Byte](streamLength - 1) {}
        ' Read the file into a Byte array 
        stream.Read(fileData, 0, streamLength)
        stream.Close()
        Return fileData
    End Function

    ''' <summary>
    ''' Returns fixed iframe markup, 100 high and 700 px wide with no border, whose src is the
    ''' attribute-encoded sQueryString.
    ''' </summary>
    Public Shared Function GetIFrameText(sQueryString As String) As String
        Dim tb As New System.Text.StringBuilder

        tb.Append("<iframe id='iframe1' runat='server'  height='100' frameborder='0' ")
        tb.Append(" src=""" & HttpUtility.HtmlAttributeEncode(sQueryString) & """")
        tb.Append(" scrolling='auto' marginheight='0' marginwidth='0' style='width: 700px'></iframe>")
        Return tb.ToString

    End Function

    ''' <summary>
    ''' Makes an absolute URL from a server-relative one using the current request's scheme and
    ''' authority (host and port). A value that already contains "://" comes back unchanged.
    ''' forceHttps swaps only the scheme and keeps the port, so "/img/a.png" on an http request to
    ''' port 8080 becomes https with the same host and port 8080. Nothing is inserted before
    ''' serverUrl, so it should begin with "/".
    ''' </summary>
    Public Shared Function ResolveServerUrl(ByVal serverUrl As String, ByVal forceHttps As Boolean) As String
        If serverUrl.IndexOf("://") > -1 Then
            Return serverUrl
        End If
        Dim newUrl As String = serverUrl
        Dim originalUri As Uri = System.Web.HttpContext.Current.Request.Url
        newUrl = Convert.ToString(If(forceHttps, "https", originalUri.Scheme) & "://" & originalUri.Authority) _
        & newUrl
        Return newUrl
    End Function

    ''' <summary>
    ''' Builds an embed tag for a plugin player with the attribute-encoded EmbedURL, fullscreen and
    ''' script access allowed, and a size that defaults to 640 by 385. When CompleteFullstring is
    ''' True, fixed player parameters beginning with "&amp;" are appended after the URL, extending a
    ''' query string the URL already has.
    ''' </summary>
    Public Shared Function GetYouTubeEmbedURL(EmbedURL As String, Optional ByVal CompleteFullstring As Boolean = True, Optional ByVal width As Integer = 640, Optional ByVal height As Integer = 385) As String
        Dim tb As New System.Text.StringBuilder
        With tb
            .Append("<embed")
            .Append(" ")
            .Append("src=")
            .Append("'")
            .Append(HttpUtility.HtmlAttributeEncode(EmbedURL))
            If CompleteFullstring Then .Append("&color1=0xb1b1b1&color2=0xd0d0d0&hl=en_US&feature=player_detailpage&fs=1")
            .Append("'")
            .Append(" ")
            .Append("type=")
            .Append("'")
            .Append("application/x-shockwave-flash")
            .Append("'")
            .Append(" ")
            .Append("allowfullscreen=")
            .Append("'")
            .Append("true")
            .Append("'")
            .Append(" ")
            .Append("allowScriptAccess=")
            .Append("'")
            .Append("always")
            .Append("'")
            .Append(" ")
            .Append("width=")
            .Append("'")
            .Append(width)
            .Append("'")
            .Append(" ")
            .Append("height=")
            .Append("'")
            .Append(height)
            .Append("'")
            .Append(" ")
            .Append(">")
            .Append(" ")
            .Append("</embed>")
        End With

        Return tb.ToString

    End Function

    ''' <summary>
    ''' Fetches RequestURI on the server and streams its body to the client as a download named
    ''' FileName, copying Content-Length from the remote response. Any exception from the request or
    ''' the copy returns False; for example, GetResponse throws WebException for an error status.
    ''' </summary>
    Public Shared Function DownloadFile(ByVal RequestURI As String, ByVal FileName As String) As Boolean
        Dim _Downloadstatus As Boolean
        Try
            Dim URI = RequestURI
            Dim Req As System.Net.HttpWebRequest = DirectCast(WebRequest.Create(URI),  _
                System.Net.HttpWebRequest)
            Dim Resp As System.Net.HttpWebResponse = DirectCast(Req.GetResponse(), _
                System.Net.HttpWebResponse)

            ' With bufferSize 1, the input array holds bufferSize + 2 = 3 bytes, so the body is
            ' copied three bytes at a time, with a Flush after each write.
            Dim bufferSize As Integer = 1

            'Clear the buffer stream first.
            HttpContext.Current.Response.Clear()
            'Add the header to set the length of the file.      
            HttpContext.Current.Response.AppendHeader("Content-Disposition", "attachment; filename=" + FileName)
            HttpContext.Current.Response.AppendHeader("Content-Length", Resp.ContentLength.ToString())
            HttpContext.Current.Response.ContentType = "application/download"
            'Create a Byte array of size of bufferSize + 2
            Dim input(bufferSize + 1) As Byte
            Dim filestream As MemoryStream = New MemoryStream(input, True)
            ' List of bytes.
            Dim stream As Stream = Req.GetResponse().GetResponseStream()
            Dim listOfBytes(bufferSize + 1) As Byte
            Dim bytesRead As Integer = stream.Read(input, 0, input.Length)
            ' The loop ends when Read returns 0, which marks the end of the remote stream.
            While bytesRead > 0
                'use the byte array to write in the file.
                HttpContext.Current.Response.OutputStream.Write(input, 0, bytesRead)
                HttpContext.Current.Response.Flush()
                bytesRead = stream.Read(input, 0, input.Length)
            End While

            'End the Response.
            HttpContext.Current.Response.[End]()
            'Close the filestream.
            filestream.Close()
            filestream.Dispose()
            stream.Dispose()

            'Clear the bytearray
            input = Nothing

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads XML from RequestURI (a path or URL that DataSet.ReadXml accepts) into a DataSet, sends
    ''' GetXml's output as an attachment named FileName, and ends the response. Because the data
    ''' passes through a DataSet, the client receives DataSet-shaped XML rather than the original
    ''' bytes. ReadXml failures propagate to the caller.
    ''' </summary>
    Public Shared Function DownloadFileXML(ByVal RequestURI As String, ByVal FileName As String) As Boolean
        Dim custDS As DataSet
        Dim xml As String

        custDS = New DataSet
        custDS.ReadXml(RequestURI)                                 ' Loading from XML file to Dataset

        xml = String.Format("data-{0}.xml", DateTime.Now.ToString("yyyy-MMM-dd-HHmmss"))

        HttpContext.Current.Response.ClearContent()
        HttpContext.Current.Response.AddHeader("content-disposition", "attachment; filename=" & FileName)
        HttpContext.Current.Response.ContentType = "application/vnd.xml"
        HttpContext.Current.Response.Write(custDS.GetXml())
        HttpContext.Current.Response.[End]()

        Return True
    End Function

    ''' <summary>
    ''' Prefixes sInputFileName with the current year, the abbreviated month name and the unpadded
    ''' day, joined by hyphens; the 5th of March gives year-Mar-5-name. MonthName follows the
    ''' current culture.
    ''' </summary>
    Public Shared Function FileNameAsDateTimeFormat2(sInputFileName As String) As String
        Dim sFileName As String

        sFileName = Date.Now.Year & "-" & MonthName(Date.Now.Month, True) & "-" & Date.Now.Day & "-" & sInputFileName

        Return sFileName
    End Function
    ''' <summary>
    ''' Builds the same string as FileNameAsDateTimeFormat2; Date and DateTime are the same type.
    ''' </summary>
    Public Shared Function FileNameAsDateTimeFormat(sInputFileName As String) As String
        Dim sFileName As String

        sFileName = DateTime.Now.Year & "-" & MonthName(DateTime.Now.Month, True) & "-" & DateTime.Now.Day & "-" & sInputFileName

        Return sFileName
    End Function

    ''' <summary>
    ''' Spells an amount in Indian-numbering words with Rupees and Paise; for example, "1234.5"
    ''' gives "One Thousand Two Hundred Thirty Four Rupees and Fifty Paise". num is parsed with Val
    ''' and rounded to two decimals. The integer part is read leftwards from its last digits: tens
    ''' and units, then hundreds, then two-digit groups for Thousand, Lakh, Crore and Hundred Crore.
    ''' </summary>
    Public Function NumberInWords(ByVal num As String)

        ' NumIP maps 0 to 20 and the multiples of ten to words. Slot 0 is empty, so a zero digit
        ' adds nothing.
        Dim NumIP(100) As String, iCnt As Integer, sPlc As String, iNum As Double
        Dim strNum As String, strNumDec As String, strWord As String
        Dim Place(5) As String
        NumIP(0) = ""
        NumIP(1) = "One "
        NumIP(2) = "Two "
        NumIP(3) = "Three "
        NumIP(4) = "Four "
        NumIP(5) = "Five "
        NumIP(6) = "Six "
        NumIP(7) = "Seven "
        NumIP(8) = "Eight "
        NumIP(9) = "Nine "
        NumIP(10) = "Ten "
        NumIP(11) = "Eleven "
        NumIP(12) = "Twelve "
        NumIP(13) = "Thirteen "
        NumIP(14) = "Fourteen "
        NumIP(15) = "Fifteen "
        NumIP(16) = "Sixteen "
        NumIP(17) = "Seventeen "
        NumIP(18) = "Eighteen "
        NumIP(19) = "Nineteen "
        NumIP(20) = "Twenty "
        NumIP(30) = "Thirty "
        NumIP(40) = "Forty "
        NumIP(50) = "Fifty "
        NumIP(60) = "Sixty "
        NumIP(70) = "Seventy "
        NumIP(80) = "Eighty "
        NumIP(90) = "Ninety "
        NumIP(100) = "Hundred "

        ' Place is indexed by the group counter nTp: 2 Thousand, 3 Lakh, 4 Crore, 5 Hundred Crore.
        ' nTp 0 and 1 take the tens and hundreds paths instead.
        Place(2) = "Thousand "
        Place(3) = "Lakh "
        Place(4) = "Crore "
        Place(5) = "Hundred Crore "
        strWord = ""
        ' The rounded Double is held as text, so "1234.5" splits at the dot into strNum "1234" and
        ' strWord "5".
        strNum = Math.Round(Val(num), 2)
        If InStr(strNum, ".") <> 0 Then
            strWord = Mid(strNum, InStr(strNum, ".") + 1)
            strNum = Mid(strNum, 1, InStr(strNum, ".") - 1)
        End If
        Dim nTp, n As Integer
        nTp = 0
        Dim iOKLR, iStart As Integer, sTemp, sTempSt As String
        ' iStart is one less than the digit count, so Mid(strNum, iStart, 2) reads the last two
        ' digits. One- and two-digit numbers skip the loop and go to the Else branch.
        iStart = Len(strNum) - 1
        sPlc = ""
        sTempSt = ""
        If iStart > 1 Then
            Do While iStart > -1
                ' Tens step: for "1234", Mid(strNum, 3, 2) is "34". Values from 1 to 20 use one
                ' word; larger values join a tens word and a unit word ("Thirty " + "Four ").
                ' iStart then moves back one, onto the hundreds digit.
                If nTp = 0 Then
                    sTemp = Mid(strNum, iStart, 2)
                    If Val(sTemp) < 21 And Val(sTemp) > 0 Then
                        sPlc = NumIP(Val(sTemp))
                    ElseIf Val(sTemp) > 0 Then
                        ' sTemp(0) is the first Char of the pair, and Val of it gives the tens
                        ' digit.
                        sPlc = NumIP(Val(sTemp(0)) * 10)
                        sPlc = sPlc + NumIP(Val(sTemp(1)))
                    End If
                    iStart = iStart - 1
                End If
                ' nTp changes only at the end of a pass, so each pass runs one step. Hundreds
                ' step: for "1234", digit "2" adds "Two Hundred ", and iStart then moves back two,
                ' to the start of the next two-digit group.
                If nTp = 1 Then
                    sTemp = Mid(strNum, iStart, 1)
                    If Val(sTemp) <> 0 Then
                        sPlc = NumIP(Val(sTemp)) & "Hundred " & sPlc
                    End If
                    iStart = iStart - 2
                End If
                If nTp > 1 Then
                    ' When iStart has reached 0, only one leading digit remains, so Mid(strNum, 1,
                    ' 1) is read instead of a pair. For "1234" this adds "One Thousand ", and
                    ' setting iStart to -1 ends the loop.
                    If iStart <> 0 Then
                        sTemp = Mid(strNum, iStart, 2)
                        If Val(sTemp) < 21 And Val(sTemp) > 0 Then
                            sPlc = NumIP(Val(sTemp)) & Place(nTp) & sPlc
                        ElseIf Val(sTemp) > 0 Then
                            sTempSt = NumIP(Val(sTemp(0)) * 10)
                            sPlc = sTempSt + NumIP(Val(sTemp(1))) & Place(nTp) & sPlc
                        End If
                        iStart = iStart - 2
                    Else
                        sTemp = Mid(strNum, 1, 1)
                        If Val(sTemp) < 21 And Val(sTemp) > 0 Then
                            sPlc = NumIP(Val(sTemp)) & Place(nTp) & sPlc
                        ElseIf Val(sTemp) > 0 Then
                            sTempSt = NumIP(Val(sTemp(0)) * 10)
                            sPlc = sTempSt + NumIP(Val(sTemp(1))) & Place(nTp) & sPlc
                        End If
                        iStart = -1
                    End If
                End If
                nTp = nTp + 1
            Loop
        Else
            If Val(strNum) < 21 And Val(strNum) > 0 Then
                sPlc = NumIP(Val(strNum))
            ElseIf Val(strNum) > 0 Then
                sPlc = NumIP(Val(strNum(0)) * 10)
                sPlc = sPlc + NumIP(Val(strNum(1)))
            End If
        End If
        ' A zero or empty integer part reads "Zero ".
        If sPlc = "" Then
            sPlc = "Zero "
        End If
        sPlc = sPlc & "Rupees "
        ' A single decimal digit stands for tenths, so "5" becomes 50 and reads "Fifty Paise". Two
        ' digits are used as given, so "05" reads "Five Paise".
        If Val(strWord) > 0 Then
            If strWord.Length = 1 Then
                sTemp = Val(strWord) * 10
            Else
                sTemp = strWord
            End If
            If Val(sTemp) < 21 And Val(sTemp) > 0 Then
                sPlc = sPlc & "and " & NumIP(Val(sTemp)) & "Paise"
            ElseIf Val(sTemp) > 0 Then
                sTempSt = NumIP(Val(sTemp(0)) * 10)
                sPlc = sPlc & "and " & sTempSt & NumIP(Val(sTemp(1))) & "Paise"
            End If
        End If
        Return sPlc

    End Function

    ''' <summary>
    ''' Makes the browser post data to destinationUrl. The hidden form and auto-submit script from
    ''' PreparePOSTForm are added as a LiteralControl, so they render after the page's existing
    ''' controls and submit once the browser parses them.
    ''' </summary>
    Public Shared Sub RedirectAndPOST(page As Page, destinationUrl As String, data As NameValueCollection)
        'method to pass values to other page.
        ' Prepare the Posting form 
        Dim strForm As String = PreparePOSTForm(destinationUrl, data)
        ' Add a literal control the specified page holding 
        ' the Post Form, this is to submit the Posting form with the request. 
        page.Controls.Add(New LiteralControl(strForm))
    End Sub

    ''' <summary>
    ''' Builds a form with id and name PostForm, holding one hidden input per key, followed by a
    ''' script that finds the form as document.PostForm and submits it. URL, names and values are
    ''' attribute-encoded. For a key with several values the indexer returns them comma-joined, so
    ''' values "1" and "2" under one key post a single field "1,2".
    ''' </summary>
    Private Shared Function PreparePOSTForm(url As String, data As NameValueCollection) As String
        ' Set a name for the form 
        Dim formID As String = "PostForm"
        ' Build the form using the specified data to be posted. 
        Dim strForm As New StringBuilder()
        strForm.Append("<form id=""" & formID & """ name=""" & formID & _
        """ action=""" & HttpUtility.HtmlAttributeEncode(url) & """ method=""POST"">")
        For Each key As String In data
            strForm.Append("<input type=""hidden"" name=""" & HttpUtility.HtmlAttributeEncode(key) & _
            """ value=""" & HttpUtility.HtmlAttributeEncode(data(key)) & """>")
        Next
        strForm.Append("</form>")
        ' Build the JavaScript which will do the Posting operation. 
        Dim strScript As New StringBuilder()
        strScript.Append("<script language=""javascript"">")
        strScript.Append("var v" & formID & " = document." & _
        formID & ";")
        strScript.Append("v" & formID & ".submit();")
        strScript.Append("</script>")
        ' Return the form and the script concatenated. 
        ' (The order is important, Form then JavaScript) 
        Return strForm.ToString() & strScript.ToString()
    End Function

    ''' <summary>
    ''' Appends one pipe-separated entry to a per-category file in App_Data/temp named
    ''' Title_ThreadId_Category.html. Title is the application title, ThreadId the id of the first
    ''' thread listed for the process, and Category the MLLogFileConstEnum member name. The folder
    ''' is created when it is missing. With MethodB, the entry also carries the declaring type's
    ''' full name, the module and the method name. Any exception returns False.
    ''' </summary>
    Public Shared Function WriteTxtLogFileText(sTextToWrite As String, Optional bIncludeDateStamp As Boolean = True, Optional ByVal MSWriteEntryLogs As Boolean = True, Optional ByVal MLLogFileConst As MLLogFileConstEnum = MLLogFileConstEnum.Logs, Optional ByVal MethodB As MethodBase = Nothing)
        Dim _fs As FileStream
        Dim _strFileTextLog As String
        Dim ErrorLogFolder As String

        Try
            ErrorLogFolder = HttpContext.Current.Server.MapPath("~/App_Data/temp")
            If Not Directory.Exists(ErrorLogFolder) Then
                Directory.CreateDirectory(ErrorLogFolder)
            End If

            ' Formatting the enum through {3} writes its name, so MLLogFileConstEnum.Exception
            ' gives a file ending "_Exception.html".
            _strFileTextLog = String.Format("{0}\{1}_{2}_{3}.{4}", ErrorLogFolder, My.Application.Info.Title, System.Diagnostics.Process.GetCurrentProcess.Threads(0).Id, MLLogFileConst, "html")
            Dim _tbFileText As StringBuilder = New StringBuilder

            If Not MethodB Is Nothing Then

                Dim moduleName As String = String.Empty
                Dim FullName As String = String.Empty
                Dim methodName As String = String.Empty

                Dim declaringType As Type

                Dim _MethodBase = MethodB

                declaringType = _MethodBase.DeclaringType
                ' A method with no declaring type leaves the three names empty but is still
                ' logged.
                If Not declaringType Is Nothing Then
                    With declaringType
                        FullName = .FullName
                    End With
                    moduleName = _MethodBase.Module.Name
                    methodName = _MethodBase.Name
                End If

                With _tbFileText
                    If bIncludeDateStamp Then
                        .Append("Now : " & DateTime.Now.ToString)
                        .Append(" | ")
                    End If

                    .Append("FullName : " & FullName)
                    .Append(" | ")

                    .Append("ModuleName :" & moduleName)
                    .Append(" | ")

                    .Append("MethodName :" & methodName)
                    .Append(" | ")

                    .Append("TextToWrite :" & sTextToWrite)
                    .Append(" | ")

                    ' The entry already ends with a newline and WriteLine adds another, so entries
                    ' are separated by a blank line.
                    .Append(Environment.NewLine)

                End With
            Else
                With _tbFileText
                    If bIncludeDateStamp Then
                        .Append("Now : " & DateTime.Now.ToString)
                        .Append(" | ")
                    End If

                    .Append("TextToWrite :" & sTextToWrite)
                    .Append(" | ")

                    .Append(Environment.NewLine)

                End With
            End If
            _fs = Nothing

            ' AppendText creates the file if it is absent and appends otherwise. The writer is
            ' closed after one line, so the file is not held open between calls.
            Dim _sw As StreamWriter = File.AppendText(_strFileTextLog)
            _sw.WriteLine(_tbFileText.ToString)
            _sw.Close()
            ' MSWriteEntryLogs also sends the same text to the My.Application.Log listeners
            ' configured for the application.
            If MSWriteEntryLogs Then
                My.Application.Log.WriteEntry(_tbFileText.ToString)
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Appends "timestamp - FileText" as one line to FileName inside the mapped Folder and returns
    ''' 1. Unlike WriteTxtLogFileText, it does not create the folder, so a missing folder makes
    ''' AppendText throw DirectoryNotFoundException, which is rethrown. The timestamp is
    ''' DateTime.Now in the current culture's default format.
    ''' </summary>
    Public Shared Function WriteLogFile(ByVal FileName As String, ByVal FileText As String, Optional ByVal Folder As String = "~\App_Data\temp") As Integer
        Dim _result As Integer
        Try
            Dim errorLogFolder As String = System.Web.HttpContext.Current.Server.MapPath(Folder)

            Dim _logFileText As String = String.Format("{0}\{1}", errorLogFolder, FileName)
            Dim sw As StreamWriter = System.IO.File.AppendText(_logFileText)
            sw.WriteLine(String.Format("{0} - {1}", DateTime.Now, FileText))
            sw.Close()

            _result = 1
        Catch ex As Exception
            Throw ex
        End Try
        Return _result
    End Function

    ''' <summary>
    ''' Works like WriteLogFile but writes FileText alone, with no timestamp, so the caller controls
    ''' the whole line.
    ''' </summary>
    Public Shared Function WriteAPIRequestLogFile(ByVal FileName As String, ByVal FileText As String, Optional ByVal Folder As String = "~\App_Data\temp") As Integer
        Dim _result As Integer
        Try
            Dim errorLogFolder As String = System.Web.HttpContext.Current.Server.MapPath(Folder)

            Dim _logFileText As String = String.Format("{0}\{1}", errorLogFolder, FileName)
            Dim sw As StreamWriter = System.IO.File.AppendText(_logFileText)
            sw.WriteLine(FileText)
            sw.Close()

            _result = 1
        Catch ex As Exception
            Throw ex
        End Try
        Return _result
    End Function

#End Region

#Region "Web WebRuntime Methods - E-MAIL"
    ''' <summary>
    ''' Used only by SendMail_2, as the SMTP user name; SendMail_1 logs in with EmailSender instead.
    ''' </summary>
    Private _EmailUserName As String
    Public Property EmailUserName() As String
        Get
            Return _EmailUserName
        End Get
        Set(ByVal value As String)
            _EmailUserName = value
        End Set
    End Property
    ''' <summary>
    ''' Both send methods parse it into the From address, and SendMail_1 also uses it as the login
    ''' name.
    ''' </summary>
    Private _EmailSender As String
    Public Property EmailSender() As String
        Get
            Return _EmailSender
        End Get
        Set(ByVal value As String)
            _EmailSender = value
        End Set
    End Property
    Private _EmailPassword As String
    Public Property EmailPassword() As String
        Get
            Return _EmailPassword
        End Get
        Set(ByVal value As String)
            _EmailPassword = value
        End Set
    End Property
    ''' <summary>
    ''' Both send methods use it as the To address, and SendMail_2 also copies it to CC. A Nothing
    ''' value makes the MailAddress constructor throw before any sending.
    ''' </summary>
    Private _EmailRecipientCC1 As String
    Public Property EmailRecipientCC1() As String
        Get
            Return _EmailRecipientCC1
        End Get
        Set(ByVal value As String)
            _EmailRecipientCC1 = value
        End Set
    End Property
    ''' <summary>
    ''' SendMail_2 adds it to CC only when Len is non-zero; Len of Nothing is 0, so it may be left
    ''' unset.
    ''' </summary>
    Private _EmailRecipientCC2 As String
    Public Property EmailRecipientCC2() As String
        Get
            Return _EmailRecipientCC2
        End Get
        Set(ByVal value As String)
            _EmailRecipientCC2 = value
        End Set
    End Property
    ''' <summary>
    ''' Follows the same rule as EmailRecipientCC2.
    ''' </summary>
    Private _EmailRecipientCC3 As String
    Public Property EmailRecipientCC3() As String
        Get
            Return _EmailRecipientCC3
        End Get
        Set(ByVal value As String)
            _EmailRecipientCC3 = value
        End Set
    End Property
    ''' <summary>
    ''' Neither send method sets a reply-to address from this value.
    ''' </summary>
    Private _EmailReplyTo As String
    Public Property EmailReplyTo() As String
        Get
            Return _EmailReplyTo
        End Get
        Set(ByVal value As String)
            _EmailReplyTo = value
        End Set
    End Property
    Private _EmailReplyToList As String
    Public Property EmailReplyToList() As String
        Get
            Return _EmailReplyToList
        End Get
        Set(ByVal value As String)
            _EmailReplyToList = value
        End Set
    End Property
    Private _EmailServer As EmailServerEnumConst
    Public Property EmailServer() As EmailServerEnumConst
        Get
            Return _EmailServer
        End Get
        Set(ByVal value As EmailServerEnumConst)
            _EmailServer = value
        End Set
    End Property
    Private _EmailServerGoogleAppsMail As Boolean
    Public Property EmailServerGoogleAppsMail() As Boolean
        Get
            Return _EmailServerGoogleAppsMail
        End Get
        Set(ByVal value As Boolean)
            _EmailServerGoogleAppsMail = value
        End Set
    End Property
    Private _EmailServerHost As String
    Public Property EmailServerHost() As String
        Get
            Return _EmailServerHost
        End Get
        Set(ByVal value As String)
            _EmailServerHost = value
        End Set
    End Property
    Private _EmailServerHostIncoming As String
    Public Property EmailServerHostIncoming() As String
        Get
            Return _EmailServerHostIncoming
        End Get
        Set(ByVal value As String)
            _EmailServerHostIncoming = value
        End Set
    End Property
    ''' <summary>
    ''' Both send methods give this host to SmtpClient.
    ''' </summary>
    Private _EmailServerHostOutgoing As String
    Public Property EmailServerHostOutgoing() As String
        Get
            Return _EmailServerHostOutgoing
        End Get
        Set(ByVal value As String)
            _EmailServerHostOutgoing = value
        End Set
    End Property
    Private _EmailPOP3Port As String
    Public Property EmailPOP3Port() As String
        Get
            Return _EmailPOP3Port
        End Get
        Set(ByVal value As String)
            _EmailPOP3Port = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as text but assigned to SmtpClient.Port in SendMail_2, so it must hold a number from
    ''' 1 to 65535. Non-numeric text throws InvalidCastException, and a number outside that range
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Private _EmailSMTPPort As String
    Public Property EmailSMTPPort() As String
        Get
            Return _EmailSMTPPort
        End Get
        Set(ByVal value As String)
            _EmailSMTPPort = value
        End Set
    End Property
    ''' <summary>
    ''' Read only by SendMail_2; SendMail_1 keeps the SmtpClient default.
    ''' </summary>
    Private _EmailEnableSsl As Boolean
    Public Property EmailEnableSsl() As Boolean
        Get
            Return _EmailEnableSsl
        End Get
        Set(ByVal value As Boolean)
            _EmailEnableSsl = value
        End Set
    End Property
    Private _EncryptedConnection As String
    ''TLS
    Public Property EncryptedConnection() As String
        Get
            Return _EncryptedConnection
        End Get
        Set(ByVal value As String)
            _EncryptedConnection = value
        End Set
    End Property
    ''' <summary>
    ''' Milliseconds passed to SmtpClient.Timeout by SendMail_2; SmtpClient rejects negative values.
    ''' </summary>
    Private _EmailTimeout As Integer
    Public Property EmailTimeout() As Integer
        Get
            Return _EmailTimeout
        End Get
        Set(ByVal value As Integer)
            _EmailTimeout = value
        End Set
    End Property
    ''' <summary>
    ''' Sets IsBodyHtml. SendMail_1 also attaches an HTML alternate view whatever this flag says.
    ''' </summary>
    Private _EmailBodyHTML As Boolean
    Public Property EmailBodyHTML() As Boolean
        Get
            Return _EmailBodyHTML
        End Get
        Set(ByVal value As Boolean)
            _EmailBodyHTML = value
        End Set
    End Property
    Private _EmailSubject As String
    Public Property EmailSubject() As String
        Get
            Return _EmailSubject
        End Get
        Set(ByVal value As String)
            _EmailSubject = value
        End Set
    End Property
    Private _EmailBody As String
    Public Property EmailBody() As String
        Get
            Return _EmailBody
        End Get
        Set(ByVal value As String)
            _EmailBody = value
        End Set
    End Property

    ''' <summary>
    ''' Sends one high-priority message from EmailSender to EmailRecipientCC1 through
    ''' EmailServerHostOutgoing, logging in with EmailSender and EmailPassword. Port and SSL are not
    ''' set here, so SmtpClient uses its defaults or the mailSettings section of the configuration
    ''' file. Returns "Success" only after Send returns.
    ''' </summary>
    Public Function SendMail_1(Optional ByVal bLocalServer As Boolean = False) As String
        Dim _function As String
        Try
            ' MailAddress throws FormatException for malformed text and ArgumentNullException for
            ' Nothing. Neither is an SmtpException, so both reach the caller.
            Dim _MailAddress As New MailAddress(EmailSender)
            Dim _MailAddressTo As New MailAddress(EmailRecipientCC1)

            Dim message As New MailMessage(_MailAddress, _MailAddressTo)
            With message
                .HeadersEncoding = System.Text.Encoding.GetEncoding("utf-8")
                .BodyEncoding = System.Text.Encoding.GetEncoding("utf-8")
                .Priority = MailPriority.High
                .Subject = EmailSubject
                .Body = EmailBody
                .IsBodyHtml = EmailBodyHTML
            End With
            'Add an AlternateView (Html View) to message 
            Dim htmlView As AlternateView = AlternateView.CreateAlternateViewFromString(EmailBody, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)

            ' The same body is attached a second time as a text/html alternate view.
            message.AlternateViews.Add(htmlView)
            ''Send the message 
            Dim client As SmtpClient = New SmtpClient()
            'Pass the e-mail credentials
            With client
                .Credentials =
                        New NetworkCredential(EmailSender, EmailPassword)
                ' The host set here overrides any host from the configuration file.
                .Host = EmailServerHostOutgoing  'Use specific SMTP mail server
                .Send(message)
            End With
            _function = "Success"
        Catch ex As Net.Mail.SmtpException
            ''https://msdn.microsoft.com/library/system.net.mail.smtpstatuscode(v=vs.110).aspx#F:System.Net.Mail.SmtpStatusCode.SystemStatus
            If System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageToResponse") Then
                ' On an SmtpException, two app settings choose the handling, and both must convert
                ' to Boolean (for example True or False). WriteAPIRequestErrorMessageToResponse
                ' writes the message and the numeric and named status code into the page;
                ' WriteAPIRequestErrorMessageMLASPDisplayError passes the exception to
                ' MLWebDisplayError; otherwise it is rethrown. In the first two cases the function
                ' returns Nothing.
                System.Web.HttpContext.Current.Response.Write(ex.Message & "|StatusCode : " & ex.StatusCode & "-" & ex.StatusCode.ToString)
            Else
                If System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageMLASPDisplayError") Then
                    MLWebDisplayError.ShowDisplayErrorDialogAdd(ex, True, System.Reflection.MethodInfo.GetCurrentMethod, 0L, 0L, "exc", "StatusCode : " & ex.StatusCode & "-" & ex.StatusCode.ToString, False, Nothing, Nothing, Nothing)
                Else
                    Throw ex
                End If
            End If
        End Try
        Return _function
    End Function

    ''' <summary>
    ''' Sends one message with UTF-8 subject, headers and body from EmailSender to
    ''' EmailRecipientCC1, copying the CC addresses. It uses EmailServerHostOutgoing on
    ''' EmailSMTPPort with EmailEnableSsl and EmailTimeout, logs in as EmailUserName, and requests a
    ''' delivery notification on success. Failures of Send come back as text starting "Exception
    ''' raised", so callers must compare the result with "Success".
    ''' </summary>
    Public Function SendMail_2() As String
        Dim _function As String

        Try
            ' Create the msg object to be sent
            Dim _MailAddress As New MailAddress(EmailSender)
            Dim _MailAddressTo As New MailAddress(EmailRecipientCC1)

            Dim message As MailMessage = New MailMessage(_MailAddress, _MailAddressTo)
            Try
                '----------------------------------------------
                ' Configure your msg here using its properties
                '----------------------------------------------
                With message
                    .HeadersEncoding = System.Text.Encoding.GetEncoding("utf-8")
                    .Subject = EmailSubject
                    .Body = EmailBody
                    .IsBodyHtml = EmailBodyHTML
                    .DeliveryNotificationOptions = DeliveryNotificationOptions.OnSuccess
                    .SubjectEncoding = Encoding.UTF8
                    .BodyEncoding = Encoding.UTF8
                End With
                ' Add additional address(es) to the to,cc,bcc collections
                If EmailRecipientCC1.Length Then
                    ' Length is converted to Boolean, so any non-empty address is added, and
                    ' EmailRecipientCC1 ends up in both To and CC.
                    Dim recip As MailAddress = New MailAddress(EmailRecipientCC1)
                    message.CC.Add(recip)
                End If
                ' Len returns 0 for Nothing, so unset CC2 and CC3 are skipped instead of throwing.
                If Len(EmailRecipientCC2) Then
                    Dim recip As MailAddress = New MailAddress(EmailRecipientCC2)
                    message.CC.Add(recip)
                End If
                If Len(EmailRecipientCC3) Then
                    Dim recip As MailAddress = New MailAddress(EmailRecipientCC3)
                    message.CC.Add(recip)
                End If

                ' Create the SMTP object
                Dim smtp As New SmtpClient()

                ' Create credentials object
                Dim credentials As New NetworkCredential() With {
                    .Password = EmailPassword,
                    .UserName = EmailUserName
                }

                With smtp
                    .DeliveryMethod = SmtpDeliveryMethod.Network
                    .Host = EmailServerHostOutgoing
                    .Port = EmailSMTPPort
                    .EnableSsl = EmailEnableSsl
                    .Timeout = EmailTimeout

                    ' Credentials is assigned after UseDefaultCredentials = False because setting
                    ' that flag replaces the Credentials value. In the opposite order the explicit
                    ' login would be lost.
                    .UseDefaultCredentials = False
                    .Credentials = credentials
                End With
                ' Send the mail
                Try
                    ' Catching every exception around Send turns connection and authentication
                    ' failures into the returned message instead of an exception.
                    smtp.Send(message)
                    _function = "Success"
                Catch e As Exception
                    ' Svr Comm Err
                    _function = "Exception raised while trying to connect to the SMTP server. - " & e.Message

                End Try
            Finally
                ' Dispose of the msg object
                If Not message Is Nothing Then
                    ' Disposing the message in Finally releases its views whether or not sending
                    ' succeeded.
                    message.Dispose()
                End If
            End Try

        Catch ex As Net.Mail.SmtpException
            ' Sender Address Error
            ''https://msdn.microsoft.com/library/system.net.mail.smtpstatuscode(v=vs.110).aspx#F:System.Net.Mail.SmtpStatusCode.SystemStatus
            If System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageToResponse") Then
                ' Handles SmtpExceptions raised outside the inner Send call with the same
                ' settings-driven choice as SendMail_1.
                System.Web.HttpContext.Current.Response.Write(ex.Message & "|StatusCode : " & ex.StatusCode & "-" & ex.StatusCode.ToString)
            Else
                If System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageMLASPDisplayError") Then
                    MLWebDisplayError.ShowDisplayErrorDialogAdd(ex, True, System.Reflection.MethodInfo.GetCurrentMethod, 0L, 0L, "exc", "StatusCode : " & ex.StatusCode & "-" & ex.StatusCode.ToString, False, Nothing, Nothing, Nothing)
                Else
                    Throw ex
                End If
            End If
        End Try

        Return _function
    End Function

    ''' <summary>
    ''' Writes each mail-related app setting to the response as "Name : value" between "&lt;br&gt;"
    ''' tags, for checking the configuration. The password line always shows a fixed mask instead of
    ''' the setting. Values are written unencoded. Errors follow the same settings-driven handling
    ''' as the send methods, with "EXTRAINFO" as the extra text.
    ''' </summary>
    Public Shared Sub PrintResponse_Mail()
        Try
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailUserName" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailUserName"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailSender" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailSender"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailPassword" & " : " & "********")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailRecipientCC1" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailRecipientCC1"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailRecipientCC2" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailRecipientCC2"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailRecipientCC3" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailRecipientCC3"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")

            System.Web.HttpContext.Current.Response.Write("ApplicationAdminReplyTo" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminReplyTo"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminReplyToList" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminReplyToList"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailServer" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailServer"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailHost" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailHost"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailInServer" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailInServer"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailOutServer" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailOutServer"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailPOP3Port" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailPOP3Port"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailSMTPPort" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailSMTPPort"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailEnabledSSL" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailEnabledSSL"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailEncryptedConnection" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailEncryptedConnection"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailTimeout" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailTimeout"))
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("<br>")
            System.Web.HttpContext.Current.Response.Write("ApplicationAdminEmailHTMLBody" & " : " & System.Configuration.ConfigurationManager.AppSettings("ApplicationAdminEmailHTMLBody"))
            System.Web.HttpContext.Current.Response.Write("<br>")
        Catch ex As Exception
            If System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageToResponse") Then
                System.Web.HttpContext.Current.Response.Write(ex.Message)
            Else
                If System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageMLASPDisplayError") Then
                    MLWebDisplayError.ShowDisplayErrorDialogAdd(ex, True, System.Reflection.MethodInfo.GetCurrentMethod, 0L, 0L, "exc", "EXTRAINFO", False, Nothing, Nothing, Nothing)
                Else
                    Throw ex
                End If
            End If
        End Try

    End Sub

#End Region

#Region "Web runtime for Utilities"

    ''' <summary>
    ''' Drops the first character and keeps the rest, so " abc" gives "abc"; the end of the string
    ''' is untouched. An empty string makes Mid receive length -1, which throws ArgumentException.
    ''' </summary>
    Public Shared Function TrimLeftRightChr(sInputString As String) As String
        ''It may happen sometimes that " " character seen at the begning of the string. 
        Return Mid(sInputString, 2, Len(sInputString) - 1)
    End Function

    ''' <summary>
    ''' Parses sInputDate with the current culture through the implicit String-to-Date conversion
    ''' and returns month/day/year without zero padding; the 5th of March gives "3/5/" followed by
    ''' the year. Text that does not parse throws InvalidCastException.
    ''' </summary>
    Public Shared Function GetDateSQLMMDDYYYY(sInputDate As String) As String
        Dim _date As DateTime
        Dim sMonth, sDay, sYear As String
        Dim dtDate As String

        _date = sInputDate

        sMonth = _date.Month.ToString
        sDay = _date.Day.ToString
        sYear = _date.Year.ToString

        dtDate = String.Format("{0}/{1}/{2}", sMonth, sDay, sYear)

        Return dtDate

    End Function

    ''' <summary>
    ''' Random.Next excludes iMax, so (1, 10) returns 1 to 9, and iMin greater than iMax throws
    ''' ArgumentOutOfRangeException. Each call builds a new Random seeded from the clock.
    ''' </summary>
    Public Shared Function GetRandomNumberInteger(iMin As Integer, iMax As Integer) As Integer
        Dim _random As New Random
        Dim iNumber As Integer

        iNumber = _random.Next(iMin, iMax)

        Return iNumber

    End Function

    ''' <summary>
    ''' The extension is appended after the GUID exactly as given, so it should include its dot, for
    ''' example ".txt". Only a path is built; no file is created.
    ''' </summary>
    Public Shared Function GetTempFilePathWithExtension(ByVal [extension] As String) As String
        Dim tempDirectory As String = Path.GetTempPath()
        Dim tempFileName = Guid.NewGuid().ToString() & [extension]
        Return Path.Combine(tempDirectory, tempFileName)
    End Function

    ''' <summary>
    ''' Returns a 12-digit "ddMMyyHHmmss" timestamp, an underscore and a nine-digit number from
    ''' 100000000 to 999999998, because Next excludes its upper bound.
    ''' </summary>
    Public Shared Function GetRandomNumberWithDate() As String

        Dim _random As New Random
        Dim iNumber As Integer

        Dim sDate As String = Format(Now(), "ddMMyyHHmmss")
        iNumber = _random.Next(100000000, 999999999)


        Dim sNumber As String = sDate & "_" & iNumber

        Return sNumber

    End Function

    ''' <summary>
    ''' Builds the same shape, with the random part drawn from iMin to iMax - 1.
    ''' </summary>
    Public Shared Function GetRandomNumberWithDate2(iMin As Integer, iMax As Integer) As String

        Dim _random As New Random
        Dim iNumber As Integer

        iNumber = _random.Next(iMin, iMax)
        Dim sDate As String = Format(Now(), "ddMMyyHHmmss")


        Dim sNumber As String = String.Format("{0}_{1}", sDate, iNumber)

        Return sNumber

    End Function

    ''' <summary>
    ''' Returns an eight-digit number from 10000000 to 99999998 as text.
    ''' </summary>
    Public Shared Function GetRandomNumber() As String
        Dim _random As New Random
        Dim iNumber As Integer

        iNumber = _random.Next(10000000, 99999999)
        Dim sNumber As String = iNumber
        Return sNumber
    End Function

    ''' <summary>
    ''' Clamps iLength to 1..32 and returns that many leading hex digits of a new GUID with its
    ''' hyphens removed; 40 gives all 32 digits and 0 gives one. Only 0-9 and a-f appear.
    ''' </summary>
    Public Shared Function GetRandomPassword(ByVal iLength As Integer) As String
        If (iLength < 1) Then iLength = 1
        If (iLength > 32) Then iLength = 32
        Return Guid.NewGuid().ToString().Replace("-", "").Substring(0, iLength)
    End Function

    ''' <summary>
    ''' Builds intLength characters, each picked from strAllowedCharacters with Rnd, which Randomize
    ''' reseeds from the timer on every call. The loop stops when the length equals intLength, so 0
    ''' returns an empty string. bReturnInupperCase upper-cases the result with UCase.
    ''' </summary>
    Public Shared Function RandomString(intLength As Integer, Optional ByVal strAllowedCharacters As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789", Optional bReturnInupperCase As Boolean = False) As String
        Dim intLoopCtr As Integer
        Dim intRndNumber As Integer
        Dim strAllowedNumbers As String
        Dim sngRndNumber As Single
        Dim chrAllowedNumbers() As Char

        Randomize()

        strAllowedNumbers = strAllowedCharacters
        chrAllowedNumbers = strAllowedNumbers.ToCharArray

        Dim strRandom As StringBuilder = New StringBuilder

        Dim _rnd As New Random

        Do While Not Len(strRandom.ToString) = intLength

            ' Assigning the Single to an Integer rounds it, giving an index from 0 to Length - 1.
            sngRndNumber = (Rnd() * (chrAllowedNumbers.Length - 1))
            intRndNumber = sngRndNumber

            strRandom.Append(chrAllowedNumbers(intRndNumber))
        Loop

        If bReturnInupperCase Then
            Return UCase(strRandom.ToString)
        Else
            Return strRandom.ToString
        End If

    End Function

    ''' <summary>
    ''' Runs the same picking loop as RandomString, with lowercase letters and digits by default and
    ''' no case change.
    ''' </summary>
    Public Shared Function RandomStringLower(intLength As Integer, Optional ByVal strAllowedCharacters As String = "abcdefghijklmnopqrstuvwxyz0123456789") As String
        Dim intLoopCtr As Integer
        Dim intRndNumber As Integer
        Dim strAllowedNumbers As String
        Dim sngRndNumber As Single
        Dim chrAllowedNumbers() As Char

        Randomize()

        strAllowedNumbers = strAllowedCharacters
        chrAllowedNumbers = strAllowedNumbers.ToCharArray

        Dim strRandom As StringBuilder = New StringBuilder

        Dim _rnd As New Random

        Do While Not Len(strRandom.ToString) = intLength

            sngRndNumber = (Rnd() * (chrAllowedNumbers.Length - 1))
            intRndNumber = sngRndNumber

            strRandom.Append(chrAllowedNumbers(intRndNumber))
        Loop

        Return strRandom.ToString

    End Function


    ''' <summary>
    ''' Runs the same loop with lowercase letters only by default.
    ''' </summary>
    Public Shared Function RandomStringLowerOnlyAlphabets(intLength As Integer, Optional ByVal strAllowedCharacters As String = "abcdefghijklmnopqrstuvwxyz") As String
        Dim intLoopCtr As Integer
        Dim intRndNumber As Integer
        Dim strAllowedNumbers As String
        Dim sngRndNumber As Single
        Dim chrAllowedNumbers() As Char

        Randomize()

        strAllowedNumbers = strAllowedCharacters
        chrAllowedNumbers = strAllowedNumbers.ToCharArray

        Dim strRandom As StringBuilder = New StringBuilder

        Dim _rnd As New Random

        Do While Not Len(strRandom.ToString) = intLength

            sngRndNumber = (Rnd() * (chrAllowedNumbers.Length - 1))
            intRndNumber = sngRndNumber

            strRandom.Append(chrAllowedNumbers(intRndNumber))
        Loop

        Return strRandom.ToString
    End Function

    ''' <summary>
    ''' Runs the same loop with uppercase letters and digits by default.
    ''' </summary>
    Public Shared Function RandomStringUpper(intLength As Integer, Optional ByVal strAllowedCharacters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789") As String
        Dim intLoopCtr As Integer
        Dim intRndNumber As Integer
        Dim strAllowedNumbers As String
        Dim sngRndNumber As Single
        Dim chrAllowedNumbers() As Char

        Randomize()

        strAllowedNumbers = strAllowedCharacters
        chrAllowedNumbers = strAllowedNumbers.ToCharArray

        Dim strRandom As StringBuilder = New StringBuilder

        Dim _rnd As New Random

        Do While Not Len(strRandom.ToString) = intLength

            sngRndNumber = (Rnd() * (chrAllowedNumbers.Length - 1))
            intRndNumber = sngRndNumber

            strRandom.Append(chrAllowedNumbers(intRndNumber))
        Loop

        Return strRandom.ToString

    End Function

    ''' <summary>
    ''' Runs the same loop, and the result is upper-cased even when custom characters are passed.
    ''' </summary>
    Public Shared Function RandomStringUpperOnlyAlphabets(intLength As Integer, Optional ByVal strAllowedCharacters As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ") As String
        Dim intLoopCtr As Integer
        Dim intRndNumber As Integer
        Dim strAllowedNumbers As String
        Dim sngRndNumber As Single
        Dim chrAllowedNumbers() As Char

        Randomize()

        strAllowedNumbers = strAllowedCharacters
        chrAllowedNumbers = strAllowedNumbers.ToCharArray

        Dim strRandom As StringBuilder = New StringBuilder

        Dim _rnd As New Random

        Do While Not Len(strRandom.ToString) = intLength

            sngRndNumber = (Rnd() * (chrAllowedNumbers.Length - 1))
            intRndNumber = sngRndNumber

            strRandom.Append(chrAllowedNumbers(intRndNumber))
        Loop

        Return UCase(strRandom.ToString)

    End Function

    ''' <summary>
    ''' Splits sKey into five-character groups joined by hyphens, one group for every five of
    ''' iLength from 10 to 30; iLength 10 turns "ABCDEFGHIJ" into "ABCDE-FGHIJ". Any other iLength
    ''' falls back to four groups. sKey must cover every chosen group, or Substring throws
    ''' ArgumentOutOfRangeException; extra characters are dropped.
    ''' </summary>
    Public Shared Function StringWithHypen(sKey As String, Optional ByVal iLength As Integer = 20) As String
        Dim _string As String

        If iLength = 10 Then
            _string = sKey.Substring(0, 5) & "-" & sKey.Substring(5, 5)

        ElseIf iLength = 15 Then
            _string = sKey.Substring(0, 5) & "-" & sKey.Substring(5, 5) & "-" & sKey.Substring(10, 5)

        ElseIf iLength = 20 Then
            _string = sKey.Substring(0, 5) & "-" & sKey.Substring(5, 5) & "-" & sKey.Substring(10, 5) & "-" & sKey.Substring(15, 5)

        ElseIf iLength = 25 Then
            _string = sKey.Substring(0, 5) & "-" & sKey.Substring(5, 5) & "-" & sKey.Substring(10, 5) & "-" & sKey.Substring(15, 5) & "-" & sKey.Substring(20, 5)

        ElseIf iLength = 30 Then
            _string = sKey.Substring(0, 5) & "-" & sKey.Substring(5, 5) & "-" & sKey.Substring(10, 5) & "-" & sKey.Substring(15, 5) & "-" & sKey.Substring(20, 5) & "-" & sKey.Substring(25, 5)

        Else
            Dim sString As String = "{0}-{1}-{2}-{3}"
            Dim _params(3) As Object

            _params(0) = sKey.Substring(0, 5)
            _params(1) = sKey.Substring(5, 5)
            _params(2) = sKey.Substring(10, 5)
            _params(3) = sKey.Substring(15, 5)

            _string = String.Format(sString, _params)

        End If
        Return _string

    End Function

    ''' <summary>
    ''' Converts the server's local time to the zone named by the SettingDestinationTimeZoneID app
    ''' setting and picks a greeting from the hour. An unknown zone id throws
    ''' TimeZoneNotFoundException.
    ''' </summary>
    Public Shared Function WishUser() As String
        Dim dtDateTime = DateTime.Now
        Dim currentTime = TimeZoneInfo.ConvertTimeBySystemTimeZoneId(dtDateTime, TimeZoneInfo.Local.Id, ConfigurationManager.AppSettings("SettingDestinationTimeZoneID"))
        Dim Greetings As String

        ' Val reads only the leading number of the short-time text, so "14:05" gives 14 and "Good
        ' Afternoon". Values 2 to 11 give morning, 13 to 17 afternoon and 19 to 23 evening; 0, 1,
        ' 12 and 18 fall through to "Greetings".
        If Val(FormatDateTime(currentTime, DateFormat.ShortTime).ToString) > 1 And Val(FormatDateTime(currentTime, DateFormat.ShortTime).ToString) < 12 Then
            Greetings = "Good Morning"
        Else
            If Val(FormatDateTime(currentTime, DateFormat.ShortTime).ToString) > 12 And Val(FormatDateTime(currentTime, DateFormat.ShortTime).ToString) < 18 Then
                Greetings = "Good Afternoon"
            Else
                If Val(FormatDateTime(currentTime, DateFormat.ShortTime).ToString) > 18 And Val(FormatDateTime(currentTime, DateFormat.ShortTime).ToString) < 24 Then
                    Greetings = "Good Evening"
                Else
                    Greetings = "Greetings"
                End If
            End If
        End If
        Return Greetings

    End Function

    ''http://www.codeproject.com/Articles/12877/Easy-SQL-Connection-string-manipulation
    Public Shared Function SqlConnectionStringSplitter(sConnecitonStringToSplit As String) As System.Data.SqlClient.SqlConnectionStringBuilder
        ' Looks up the named entry under connectionStrings in the configuration file and parses
        ' it, so callers can read parts such as DataSource or InitialCatalog. An unknown name
        ' makes the lookup return Nothing, and reading ConnectionString then throws
        ' NullReferenceException.
        Dim strb As New System.Data.SqlClient.SqlConnectionStringBuilder(ConfigurationManager.ConnectionStrings(sConnecitonStringToSplit).ConnectionString)
        Return strb

    End Function

    ''' <summary>
    ''' Parses an XML string into a DataSet. Empty or Nothing input and XML that ReadXml rejects
    ''' both return Nothing, so callers must check for Nothing and cannot tell the two cases apart.
    ''' </summary>
    Public Shared Function XmlString2DataSet(xmlString As String) As DataSet
        Try
            If String.IsNullOrEmpty(xmlString) Then
                Return Nothing
            End If

            Dim dataSet As DataSet = Nothing

            Try
                Using reader As New StringReader(xmlString)

                    dataSet = New DataSet
                    dataSet.ReadXml(reader)

                End Using
            Catch
                dataSet = Nothing
            End Try

            Return dataSet

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Builds an HTML table with a bordered header row of column names and one row per DataRow.
    ''' Values go in through their ToString text without encoding, and DBNull gives an empty cell.
    ''' No return type is declared, so the string is returned as Object.
    ''' </summary>
    Public Shared Function DTTOHTML(DT As DataTable)
        Try
            Dim stringbuilder As New StringBuilder

            stringbuilder.Append("<table border = '1'>")
            stringbuilder.Append("<tr>")
            For Each column As DataColumn In DT.Columns
                stringbuilder.Append("<th>")
                stringbuilder.Append(column.ColumnName)
                stringbuilder.Append("</th>")
            Next
            stringbuilder.Append("</tr>")
            For Each row As DataRow In DT.Rows
                stringbuilder.Append("<tr>")
                For Each column As DataColumn In DT.Columns
                    stringbuilder.Append("<td>")
                    stringbuilder.Append(row(column.ColumnName))
                    stringbuilder.Append("</td>")
                Next
                stringbuilder.Append("</tr>")
            Next
            stringbuilder.Append("</table>")
            Return stringbuilder.ToString

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the Guid constructor accepts pString in any format it supports, such as 32
    ''' digits or hyphenated with or without braces. Any exception, including one for Nothing, gives
    ''' False.
    ''' </summary>
    Public Shared Function IsValidGuid(pString As String) As Boolean

        Try
            Dim g As New Guid(pString)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Follows the contract of Random.Next(Min, Max): Max is excluded, Min = Max returns Min, and
    ''' Min &gt; Max throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Shared Function GetRandom(Min As Integer, Max As Integer) As Integer

        Try
            Dim generator As New Random()
            Return generator.Next(Min, Max)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Calls with Integer arguments bind to the Integer overload above, so this one is picked for
    ''' Double arguments, which are rounded to Integer before Next. The Static generator is created
    ''' once and reused on later calls.
    ''' </summary>
    Public Shared Function GetRandomNumberInteger(MIN As Double, MAX As Double) As Decimal

        Try
            Static Dim _Generator As System.Random = New System.Random()
            Dim iValue As Integer

            iValue = _Generator.Next(MIN, MAX)

            Return iValue
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Scales NextDouble from [0,1) onto MIN..MAX and rounds to DEC_PLACES; MIN 1, MAX 2 and a draw
    ''' of 0.46 give 1.46, rounded to 1.5. Rounding can return MAX itself. This Static generator
    ''' persists across calls and is separate from the one in GetRandomNumberInteger.
    ''' </summary>
    Public Shared Function GetRandomNumberDecimal(MIN As Double, MAX As Double, Optional DEC_PLACES As Integer = 1) As Decimal

        Try
            Dim Value As Double

            ''Generator to randomly generate numbers.
            Static Dim _Generator As System.Random = New System.Random()

            ''Value will be a double type number that is the random number.
            Value = Math.Round(_Generator.NextDouble() * (MAX - MIN) + MIN, DEC_PLACES)

            ''Returns a decimal representation for tsxValue
            Return Convert.ToDecimal(Value)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Derives a key from digits 1, 2, 4 and 7 of lNumber: (d1*d4)*(d2*d7), plus the number those
    ''' four digits form, plus 7. For 1234567 that is 4*14 = 56, then 56 + 1247 + 7 = 1310, returned
    ''' as "1310". lNumber needs at least seven digits, because for shorter numbers Mid returns ""
    ''' and converting that to Integer throws InvalidCastException.
    ''' </summary>
    Public Shared Function RandomNumberCheckBy_GetKeyForNumber(lNumber As Integer) As String

        Try
            Dim d1 As Integer
            Dim d2 As Integer
            Dim d3 As Integer
            Dim d4 As Integer
            Dim d5 As Integer
            Dim d6 As Integer
            Dim d7 As Integer

            d1 = Mid(lNumber, 1, 1)
            d2 = Mid(lNumber, 2, 1)
            d3 = Mid(lNumber, 3, 1)
            d4 = Mid(lNumber, 4, 1)
            d5 = Mid(lNumber, 5, 1)
            d6 = Mid(lNumber, 6, 1)
            d7 = Mid(lNumber, 7, 1)

            Dim m1 As Double
            Dim m2 As Double
            Dim total1 As Double

            Dim total2 As Double
            Dim total3 As Double

            m1 = Val(d1) * Val(d4)
            m2 = Val(d2) * Val(d7)

            total1 = Val(m1) * Val(m2)
            ' Joining the four digits as text and assigning the result to a Double reads them as
            ' one number; 1, 2, 4 and 7 give 1247.
            total2 = d1 & d2 & d4 & d7
            total3 = total1 + total2

            total3 = total3 + 7
            Return total3

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Reads the whole file into memory and returns it as Base64; a missing file throws
    ''' FileNotFoundException.
    ''' </summary>
    Public Shared Function ConvertFileToBase64(ByVal fileName As String) As String
        Try
            Return Convert.ToBase64String(IO.File.ReadAllBytes(fileName))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Decodes Base64 text; invalid text throws FormatException.
    ''' </summary>
    Public Shared Function ConvertBase64ToByteArray(base64 As String) As Byte()
        Try
            Return Convert.FromBase64String(base64)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function ConvertBase64ToImage(base64string As String) As System.Drawing.Image

        Try
            Dim bImagebytes As Byte()
            Dim newbase64 As String
            Dim obIMage As System.Drawing.Image
            Dim ms As New MemoryStream()

            ' Spaces are turned back into '+', because URL and form decoding turn '+' into a space
            ' and the Base64 text would otherwise fail to decode.
            newbase64 = base64string.Replace(" ", "+")

            bImagebytes = Convert.FromBase64String(newbase64)
            ' ms is left open because an Image created by FromStream needs its stream for as long
            ' as the image is used.
            ms = New MemoryStream(bImagebytes)
            obIMage = System.Drawing.Image.FromStream(ms)
            Return obIMage

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Saves the image into memory in the given format and returns those bytes as Base64, so the
    ''' same image gives different text for different formats.
    ''' </summary>
    Public Shared Function ConvertImageToBase64(image As System.Drawing.Image, format As System.Drawing.Imaging.ImageFormat) As String
        Try
            Using stream = New MemoryStream()
                image.Save(stream, format)
                Dim bytes As Byte() = stream.ToArray()
                Dim base64 = Convert.ToBase64String(bytes)
                Return base64
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Decodes Base64 into an Image with embedded color management. The stream wraps the decoded
    ''' array and is not disposed, because the image keeps reading from it.
    ''' </summary>
    Public Shared Function ConvertBase64ToImage2(base64String As String) As System.Drawing.Image
        Try

            Dim bytes = Convert.FromBase64String(base64String)
            Dim stream As New MemoryStream(bytes, 0, bytes.Length)
            stream.Write(bytes, 0, bytes.Length)
            Dim image As System.Drawing.Image = System.Drawing.Image.FromStream(stream, True)

            Return image

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fits bmSource inside a TargetWidth by TargetHeight 32-bit ARGB bitmap, keeping its aspect
    ''' ratio and centring it; the margins stay transparent. For example, a 400x200 source going
    ''' into 100x100 has ratio 2 against 1, so the height becomes floor(100/2) = 50 and the image is
    ''' drawn at y = 25. The caller owns both bitmaps.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal bmSource As Bitmap, ByVal TargetWidth As Integer, ByVal TargetHeight As Integer) As Bitmap
        Try
            Dim bmDest As New Bitmap(TargetWidth, TargetHeight, Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim dblWidth As Double = bmSource.Width / bmSource.Height
            Dim finalWidth As Integer, finalHeight As Integer, finalPosiX As Integer, finalPosiY As Integer

            Dim MyTargetWidth As Double
            MyTargetWidth = bmDest.Width / bmDest.Height

            finalPosiX = 0
            finalPosiY = 0
            finalWidth = bmDest.Width
            finalHeight = bmDest.Height

            ' Equal ratios fill the target. A wider target ratio shrinks the drawn width and
            ' centres it horizontally; a taller one shrinks the height and centres it vertically.
            If MyTargetWidth = dblWidth Then
                'use target values
            ElseIf MyTargetWidth > dblWidth Then
                'recalc Width
                finalWidth = Convert.ToInt32(Math.Floor(dblWidth * finalHeight))
                finalPosiX = Convert.ToInt32(Math.Floor((bmDest.Width - finalWidth) / 2))
            Else 'If MyTargetWidth < dblWidth
                'recalc Height
                finalHeight = Convert.ToInt32(Math.Floor((1 / dblWidth) * finalWidth))
                finalPosiY = Convert.ToInt32(Math.Floor((bmDest.Height - finalHeight) / 2))
            End If

            Using grD As Graphics = Graphics.FromImage(bmDest)
                With grD
                    .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                    .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    .CompositingMode = Drawing2D.CompositingMode.SourceOver
                    .DrawImage(bmSource, finalPosiX, finalPosiY, finalWidth, finalHeight)
                End With
            End Using
            Return bmDest

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Scrambles text so that the decrypt branch can undo it. On encrypt, a key of 0 or 1 comes
    ''' from the parity of the first two character codes. Every character is XORed with the key,
    ''' raised by 2 and prepended, which reverses the order, and the first two characters are framed
    ''' on as code*2+3 at the front and code*2-3 at the end. For "ab" the key is 1 and the body
    ''' "eb", framed by codes 197 and 193. Input needs two characters, because Asc of an empty
    ''' string throws.
    ''' </summary>
    Public Shared Function SmokeCryptString(sString As String, bEncrypt As Boolean) As String
        Try
            Dim esp As Integer
            Dim nPos As Integer
            Dim nKey As Integer
            Dim nChar As String
            Dim sTemp As String
            Dim sAns As String

            sAns = ""
            If bEncrypt = True Then
                sTemp = Left(sString, 1)
                nChar = Mid(sString, 2, 1)
                nKey = (Asc(sTemp) + Asc(nChar)) Mod 2
                nPos = Len(sString)
                For esp = 1 To nPos
                    sAns = Chr((Asc(Mid(sString, esp, 1)) Xor nKey) + 2) + sAns
                Next
                sAns = Chr((Asc(sTemp) * 2) + 3) + sAns
                sAns = sAns + Chr((Asc(nChar) * 2) - 3)
                SmokeCryptString = sAns
            Else
                ' Integer division undoes the framing: (197 - 3) \ 2 = 97 and (193 + 3) \ 2 = 98,
                ' giving back "a" and "b", from which the key is rebuilt.
                sTemp = Chr((Asc(Left(sString, 1)) - 3) \ 2)
                nChar = Chr((Asc(Right(sString, 1)) + 3) \ 2)
                nKey = (Asc(sTemp) + Asc(nChar)) Mod 2
                nPos = Len(sString) - 1
                ' Only positions 2 to Len - 1 hold body characters, and prepending again restores
                ' the original order; "eb" becomes "ab".
                For esp = 2 To nPos
                    sAns = Chr((Asc(Mid(sString, esp, 1)) Xor nKey) - 2) + sAns
                Next
                SmokeCryptString = sAns
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
