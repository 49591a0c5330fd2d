Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml
Imports System.Web
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Class of web API Response
''' </summary>
Public Class WebAPIResponse
    ''' <summary>
    ''' GetResponseDatatable - Takes a string response message to create a single row, single column DataTable.
    ''' </summary>
    ''' <param name="responseMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetResponseDataTable(ByVal responseMessage As String) As DataTable
        Try
            ' The table has one row and one String column named Response, the same shape that
            ' GetResponseDataSet and ResponseDataSet wrap in a DataSet.
            Dim tb As New DataTable("Table")
            tb.Columns.Add("Response", GetType(String))
            Dim dr As DataRow
            dr = tb.NewRow
            dr.Item("Response") = responseMessage
            tb.Rows.Add(dr)
            Return tb
        Catch ex As WebException
            Throw ex
        End Try
    End Function

    Public Shared Function GetResponseDataSet(ByVal responseMessage As String) As DataSet
        Dim tb As New DataTable("Table")
        tb.Columns.Add("Response", GetType(String))
        Dim dr As DataRow
        dr = tb.NewRow
        dr.Item("Response") = responseMessage
        tb.Rows.Add(dr)
        ' The names match the DataSet defaults, so WriteXml gives
        ' <NewDataSet><Table><Response>text</Response></Table></NewDataSet>.
        Dim ds As New DataSet("NewDataSet")
        ds.Tables.Add(tb)
        Return ds
    End Function

    Public Shared Function GetResponseFromRequest(ByVal requestUriString As String, ByVal PostData As String) As String
        Try
            ' ASCII turns every character above 127 into "?", so non-ASCII form values arrive
            ' altered.
            Dim encoding As New ASCIIEncoding()

            Dim postBytes As Byte()
            postBytes = encoding.GetBytes(PostData.ToString.Trim)
            'Send the PostData via a WebRequest --------------------------------------------------------------------------------------
            Dim myWebRequest As HttpWebRequest = HttpWebRequest.Create(requestUriString)
            With myWebRequest
                .Method = WebRequestMethods.Http.Post
                .ContentType = "application/x-www-form-urlencoded"
                ' The trimmed text is what gets encoded, so postBytes.Length is the exact byte
                ' count written below. ContentLength has to be set before GetRequestStream opens
                ' the stream.
                .ContentLength = postBytes.Length
                ' 60000 ms, one minute, applies to both GetRequestStream and GetResponse.
                .Timeout = 60000
                .Referer = "Referer"
                .UserAgent = "Mozilla/5.0 (Windows; U; Windows NT 6.1; ru; rv:1.9.2.3) Gecko/20100401 Firefox/4.0 (.NET CLR 3.5.30729)"
                .KeepAlive = True
            End With
            Using newStream As Stream = myWebRequest.GetRequestStream()
                newStream.Write(postBytes, 0, postBytes.Length)
            End Using

            ' Send the PostData and get the response  ---------------------------------------------------------------------------------
            Dim myWebResponse As HttpWebResponse = myWebRequest.GetResponse

            ' Get the response
            Using reader As New StreamReader(myWebResponse.GetResponseStream)
                ' Read the content into a string variable
                Dim str As String = reader.ReadToEnd
                Return str
            End Using
        Catch ex As WebException
            Dim resp As String
            ' A WebException with no response, such as a failed name lookup, a refused connection
            ' or a timeout, has nothing to read, so the message ends right after "Response: ".
            If ex.Response Is Nothing Then
                Throw New Exception("Error: " & ex.Message & " Response: ")
            End If
            ' An HTTP error status such as 404 or 500 arrives here as a WebException that still
            ' carries the server's reply, and its body is read so the remote error text reaches
            ' the caller.
            Using errResp As Stream = ex.Response.GetResponseStream
                Dim respReader As New StreamReader(errResp)
                resp = respReader.ReadToEnd

                ' This exception is thrown from inside a Catch block, so the general Catch below
                ' does not handle it. The caller gets the "Error: ... Response: ..." message with
                ' the remote error body, not the "An error occurred" wrapper.
                Throw New Exception("Error: " & ex.Message & " Response: " & resp)
            End Using
        Catch ex As Exception
            ' Other failures, including a Nothing PostData or an invalid URI, carry only their
            ' message text into the new exception.
            Throw New Exception("An error occurred: " & ex.Message)
        End Try
    End Function


    ''' <summary>
    ''' OutputAsXML - Outputs a Binary DataSet (already in XML format) to the Web Page
    ''' </summary>
    ''' <param name="sXml"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutputAsXML(ByVal sXml As String)
        ' Clean the Response object to assure clean XML response
        HttpContext.Current.Response.Clear()
        ' Response.End at the end stops the request by raising ThreadAbortException, so nothing
        ' the calling page writes afterwards reaches the client.
        HttpContext.Current.Response.ContentType = "text/xml"
        HttpContext.Current.Response.Charset = "utf-8"

        ' Write out our XML 
        HttpContext.Current.Response.Write(sXml)

        ' End the output
        HttpContext.Current.Response.[End]()
    End Sub

    ''' <summary>
    ''' OutputDataSetAsXML - Given a DataSet, Output it as an XML DataStream
    ''' </summary>
    ''' <param name="dsSource"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function OutputDataSetAsXML(ByVal dsSource As DataSet) As XmlDocument
        Try
            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ContentType = "text/xml"
            HttpContext.Current.Response.Charset = "utf-8"
            Dim xmlWriter As XmlWriter = New XmlTextWriter(HttpContext.Current.Response.OutputStream,
                                                           System.Text.Encoding.UTF8)
            Dim xmlDS As New XmlDataDocument(dsSource)
            xmlDS.DataSet.EnforceConstraints = False
            Dim xmlDeclaration As XmlDeclaration
            xmlDeclaration = xmlDS.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
            xmlDS.PrependChild(xmlDeclaration)
            xmlDS.WriteTo(xmlWriter)
            xmlWriter.Flush()
            xmlWriter.Close()
            ' Unlike the other XML writers, this one does not call Response.End. The request
            ' continues after the XML is written, and the document is also returned to the caller.
            Return xmlDS
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' OutputDataSetAsXML2 - Given a DataSet, Output it as raw XML
    ''' </summary>
    ''' <param name="dsSource"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutputDataSetAsXML2(ByVal dsSource As DataSet)
        ' IgnoreSchema sends only the data, without an inline XSD. DT2XMLNULL is the variant that
        ' includes the schema.
        Dim sXml As String

        ' Create a StringWriter to accept our XmlConversions
        Dim writer As New StringWriter()

        ' Serialize the DataSet into our StringWriter object
        dsSource.WriteXml(writer, XmlWriteMode.IgnoreSchema)

        ' Get our XMLString
        sXml = writer.ToString()

        ' Clean the Response object to assure clean XML response
        HttpContext.Current.Response.Clear()
        HttpContext.Current.Response.ContentType = "text/xml"
        HttpContext.Current.Response.Charset = "utf-8"

        ' Write out our XML 
        HttpContext.Current.Response.Write(sXml)

        ' End the output
        HttpContext.Current.Response.[End]()
    End Sub


    ''' <summary>
    ''' OutputXMLAsXML - Given an XML file, Output it as XML
    ''' </summary>
    ''' <param name="XMLFileName"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutputXMLAsXML(ByVal XMLFileName As String)
        Try
            Dim xmlDS As New XmlDataDocument()

            ' Output Response.
            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ContentType = "text/xml"
            HttpContext.Current.Response.Charset = "utf-8"
            Dim xmlWriter As XmlWriter = New XmlTextWriter(HttpContext.Current.Response.OutputStream,
                                                           System.Text.Encoding.UTF8)

            ' Response.Clear has already run, so if Load fails, the buffered page output is gone
            ' and the exception reaches the caller.
            xmlDS.Load(XMLFileName)
            xmlDS.DataSet.EnforceConstraints = False

            Dim xmlDeclaration As XmlDeclaration
            xmlDeclaration = xmlDS.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
            ' This adds <?xml version="1.0" encoding="UTF-8"?> at the top of the output.
            xmlDS.PrependChild(xmlDeclaration)

            xmlDS.WriteTo(xmlWriter)
            xmlWriter.Flush()
            xmlWriter.Close()

            ' Response.End raises ThreadAbortException. The Catch rethrows it, so the request
            ' still ends.
            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' OutputXMLFromXMLFile - Given an XMLFile, Output it as XML
    ''' </summary>
    ''' <param name="XMLFileName"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutputXMLFromXMLFile(ByVal XMLFileName As String)
        Try

            Dim xmlDS As New XmlDataDocument()
            ' Output Response.
            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ContentType = "text/xml"
            HttpContext.Current.Response.Charset = "utf-8"
            Dim xmlWriter As XmlWriter = New XmlTextWriter(HttpContext.Current.Response.OutputStream,
                                                           System.Text.Encoding.UTF8)
            ' Load accepts a file path or a URL. The document is written exactly as loaded: no
            ' declaration is added here, unlike in OutputXMLAsXML.
            xmlDS.Load(XMLFileName)
            xmlDS.WriteTo(xmlWriter)
            xmlWriter.Flush()
            xmlWriter.Close()

            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' OutputXMLFromXMLString - Given an XML String, Output it as XML
    ''' </summary>
    ''' <param name="XML"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutputXMLFromXMLString(ByVal XML As String)
        Try

            Dim xmlDS As New XmlDataDocument()
            ' Output Response.
            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ContentType = "text/xml"
            HttpContext.Current.Response.Charset = "utf-8"
            Dim xmlWriter As XmlWriter = New XmlTextWriter(HttpContext.Current.Response.OutputStream,
                                                           System.Text.Encoding.UTF8)
            xmlDS.LoadXml(XML)
            xmlDS.WriteTo(xmlWriter)
            xmlWriter.Flush()
            xmlWriter.Close()

            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' DS2XML - Output a DataSet as XML1
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <remarks></remarks>
    Public Shared Sub DS2XML(ds As DataSet)
        Try
            ' Nothing is cleared or ended here. The XML is appended to whatever the response
            ' already holds, and the page keeps running afterwards.
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                HttpContext.Current.Response.ContentType = "text/xml"
                ds.WriteXml(HttpContext.Current.Response.OutputStream)
            Else
                ' This is thrown inside the Try, so the Catch below wraps it. Callers see "An
                ' error occurred while converting DataSet to XML." with this message as the inner
                ' exception.
                Throw New ApplicationException("The DataSet is empty or null.")
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while converting DataSet to XML.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' DT2XML - Output a DataTable as XML1
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <remarks></remarks>
    Public Shared Sub DT2XML(dt As DataTable)
        Try
            If dt IsNot Nothing Then
                HttpContext.Current.Response.ContentType = "text/xml"
                ' DataTable.WriteXml needs a non-empty TableName. An unnamed table, such as the
                ' ones JSON2DT and JSON2DT1 build, fails here and surfaces as the wrapped
                ' ApplicationException.
                dt.WriteXml(HttpContext.Current.Response.OutputStream)
            Else
                ' This is wrapped the same way as in DS2XML. Only Nothing is rejected; a table
                ' with no rows is still written.
                Throw New ApplicationException("The DataSet is empty or null.")
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while converting DataSet to XML.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' JSONToDataSet - Converts JSON to a DataSet
    ''' </summary>
    ''' <param name="jsonString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function JSONToDataSet(ByVal jsonString As String) As DataSet
        ' Initialize a new DataSet
        Dim dataSet As New DataSet()
        ' Check for empty or null string
        If Not String.IsNullOrWhiteSpace(jsonString) Then
            ' Newtonsoft.Json expects an object whose properties are arrays of row objects, one
            ' table per property: {"Orders":[{"Id":1}]} gives table Orders with column Id. Empty
            ' or whitespace input returns an empty DataSet, and the literal null returns Nothing.
            ' Only JsonReaderException, raised for malformed JSON, is wrapped; other exceptions
            ' propagate unchanged.
            Try
                ' Deserialize the JSON string into a DataSet object
                dataSet = JsonConvert.DeserializeObject(Of DataSet)(jsonString)
            Catch ex As JsonReaderException
                ' Handle JSON parsing errors (e.g., invalid JSON format)
                Throw New ApplicationException("Error deserializing JSON to DataSet: " & ex.Message)
            End Try
        End If
        ' Return the DataSet
        Return dataSet
    End Function

    ''' <summary>
    ''' XmlString2DataSet - Convert an XML String into a DataSet
    ''' </summary>
    ''' <param name="xmlString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function XmlString2DataSet(ByVal xmlString As String) As DataSet
        Dim dataSet As New DataSet()
        ' Only Nothing and "" return an empty DataSet without parsing. Whitespace-only text is
        ' passed on to ReadXml, whereas JSONToDataSet skips it.
        If Not String.IsNullOrEmpty(xmlString) Then
            Try
                Using stringReader As New StringReader(xmlString)
                    ' The default mode is Auto: an inline schema is used if present, and otherwise
                    ' tables are inferred with String columns.
                    dataSet.ReadXml(stringReader)
                End Using
            Catch ex As Exception
                ' Handle any exceptions that may occur during deserialization
                Throw New ApplicationException("An error occurred while converting XML to DataSet.", ex)
            End Try
        End If

        Return dataSet
    End Function

    ''' <summary>
    ''' XmlString2DataSetRM  - Convert an XML String into a DataSet with different ReadMode
    ''' </summary>
    ''' <param name="xmlString"></param>
    ''' <param name="Readmode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function XmlString2DataSetRM(ByVal xmlString As String, ByVal Readmode As XmlReadMode) As DataSet
        Dim dataSet As New DataSet()
        If Not String.IsNullOrEmpty(xmlString) Then
            Try
                Using stringReader As New StringReader(xmlString)
                    ' Because the DataSet starts empty, XmlReadMode.IgnoreSchema loads nothing,
                    ' since there are no existing tables for the data to match.
                    dataSet.ReadXml(stringReader, Readmode)
                End Using
            Catch ex As Exception
                ' Handle any exceptions that may occur during deserialization
                Throw New ApplicationException("An error occurred while converting XML to DataSet.", ex)
            End Try
        End If

        Return dataSet
    End Function

    ''' <summary>
    ''' JSON2DT    - Convert a JSON to DataTable
    ''' </summary>
    ''' <param name="jsonString"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function JSON2DT(jsonString As String) As DataTable
        Try
            ' Parse the JSON and convert it to a JArray
            Dim jsonArray = JArray.Parse(jsonString)

            ' Create a DataTable
            Dim dataTable As New DataTable()

            ' Assume all JSON objects have the same structure, and derive columns from the first object
            If jsonArray.Count > 0 Then
                ' Columns come only from the first element and are all typed String. A later
                ' object with a key that the first object lacks throws when that cell is set, and
                ' the Catch wraps it. Keys a later object is missing stay DBNull:
                ' [{"a":1,"b":"x"},{"a":2}] gives columns a and b, with b DBNull in the second
                ' row.
                For Each jsonProperty In DirectCast(jsonArray(0), JObject).Properties()
                    dataTable.Columns.Add(jsonProperty.Name)
                Next

                ' Add rows to the DataTable
                For Each jsonObject In jsonArray
                    Dim row = dataTable.NewRow()
                    ' An element that is not an object fails the DirectCast, and the Catch wraps
                    ' that error as well.
                    For Each jsonProperty In DirectCast(jsonObject, JObject).Properties()
                        ' Value.ToString() turns a JSON null into an empty string and a nested
                        ' object or array into its indented JSON text.
                        row(jsonProperty.Name) = jsonProperty.Value.ToString()
                    Next
                    dataTable.Rows.Add(row)
                Next
            End If
            Return dataTable
        Catch ex As Exception
            Throw New ApplicationException("Error converting JSON to DataTable.", ex)
        End Try
    End Function

    ''' <summary>
    ''' JSON2DT1   - Convert a JSON to DataTable
    ''' </summary>
    ''' <param name="json"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function JSON2DT1(json As String) As DataTable
        Try
            Dim dataTable As New DataTable()
            ' Parse the JSON string into a JArray
            Dim jsonArray As JArray = JArray.Parse(json)

            ' Assuming the first object in the array has all the properties we need
            If jsonArray.Count > 0 Then
                Dim firstObject As JObject = DirectCast(jsonArray(0), JObject)
                ' Add columns based on the properties of the first object
                For Each prop As KeyValuePair(Of String, JToken) In firstObject
                    dataTable.Columns.Add(prop.Key, GetType(String))
                Next
            End If

            ' Populate the DataTable with rows from the JSON array
            For Each jsonObject As JObject In jsonArray
                ' An element that is not an object fails the As JObject conversion with
                ' InvalidCastException. An empty array yields a table with no columns and no rows.
                Dim row As DataRow = dataTable.NewRow()
                For Each column As DataColumn In dataTable.Columns
                    ' Only keys from the first object become columns, so extra keys in later
                    ' objects are ignored instead of failing as they do in JSON2DT. An absent key
                    ' gives Nothing. A JSON null gives an empty string, because the indexer
                    ' returns a null JValue for it.
                    row(column.ColumnName) = If(jsonObject(column.ColumnName) IsNot Nothing,
                                                jsonObject(column.ColumnName).ToString(), Nothing)
                Next
                dataTable.Rows.Add(row)
            Next
            Return dataTable
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' JSON2DT2   - Convert a JSON to DataTable
    ''' </summary>
    ''' <param name="json"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function JSON2DT2(json As String) As DataTable
        Try
            ' The root must be a JSON object. The array used is the first one in document order at
            ' any depth, so in {"meta":{"tags":["x"]},"rows":[...]} it is "tags", not "rows". A
            ' document with no array makes First() throw InvalidOperationException.
            Dim root As JObject = JObject.Parse(json)

            ' Assume that the JSON structure contains a meaningful array to convert
            Dim possibleArray As JToken =
                    root.Descendants().Where(Function(d) TypeOf d Is JArray).First()

            Dim flattenedArray As New JArray()

            ' Only object elements are taken; numbers or strings in the array are skipped.
            For Each item As JObject In possibleArray.Children(Of JObject)()
                Dim flattenedItem As New JObject()
                For Each prop As JProperty In item.Properties()
                    ' Only scalar values are kept, and nested objects and arrays are dropped:
                    ' {"id":1,"name":"a","tags":["x"]} becomes a row with columns id and name.
                    If TypeOf prop.Value Is JValue Then
                        flattenedItem.Add(prop.Name, prop.Value)
                    End If
                Next
                flattenedArray.Add(flattenedItem)
            Next

            ' Newtonsoft.Json derives the column types from the values it reads, so unlike JSON2DT
            ' and JSON2DT1, these columns are not all String.
            Return JsonConvert.DeserializeObject(Of DataTable)(flattenedArray.ToString())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' DT2XMLNULL - Output a DataTable as XML and handle NULLS
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <remarks></remarks>
    Public Shared Sub DT2XMLNULL(dt As DataTable)
        Try
            If dt IsNot Nothing Then
                Dim dtData As New System.Data.DataTable(dt.TableName)
                ' Clone copies the columns, constraints and TableName but no rows.
                dtData = dt.Clone()
                For Each dr As DataRow In dt.Rows
                    Dim newdr As DataRow = dtData.NewRow()
                    For Each dc As DataColumn In dt.Columns
                        ' Copying cell by cell keeps DBNull as DBNull, and every copied row starts
                        ' out as Added. A source row marked Deleted cannot be read and makes this
                        ' loop throw.
                        If (dr.IsNull(dc)) Then
                            newdr(dc.ColumnName) = DBNull.Value
                        Else
                            newdr(dc.ColumnName) = dr(dc)
                        End If
                    Next

                    dtData.Rows.Add(newdr)
                Next

                HttpContext.Current.Response.ContentType = "text/xml"
                ' WriteSchema puts the XSD inline before the rows. A null cell produces no
                ' element, so the schema is what still tells a reader such as ReadXml that the
                ' column exists and what type it has.
                dtData.WriteXml(HttpContext.Current.Response.OutputStream, XmlWriteMode.WriteSchema)

            Else
                Throw New ApplicationException("The DataTable is empty or null.")
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while converting DataTable to XML.", ex)
        End Try
    End Sub


    ''' <summary>
    ''' ResponseDataSet    - Takes a response message and generates a DataSet w/ Table Response
    ''' </summary>
    ''' <param name="responseMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ResponseDataSet(ByVal responseMessage As String) As DataSet
        ' Create a DataTable Object
        Dim dt As New DataTable("Table")
        ' Add Columns
        dt.Columns.Add("Response", GetType(String))
        ' Create a DataRow
        Dim dr As DataRow
        dr = dt.NewRow
        dr.Item("Response") = responseMessage
        dt.Rows.Add(dr)
        ' This produces the same shape as GetResponseDataSet: DataSet "NewDataSet" holding table
        ' "Table".
        Dim ds As New DataSet("NewDataSet")
        ds.Tables.Add(dt)
        Return ds
    End Function

    ''' <summary>
    ''' ConvertDTToJSONStr  - Convert DataTable to JSON String
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertDTToJSONStr(dt As DataTable) As String
        Try
            ' Newtonsoft.Json writes a DataTable as an array of row objects with one property per
            ' column.
            Return JsonConvert.SerializeObject(dt, Newtonsoft.Json.Formatting.Indented)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ConvertDSToJSONStr  - Convert DataSet to JSON String
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertDSToJSONStr(ds As DataSet) As String
        Try
            ' Only the first table is serialized, as an array of row objects such as
            ' [{"Response":"ok"}], so the DataSet name and any other tables are not included. This
            ' array shape suits JSON2DT and JSON2DT1 but not JSONToDataSet, which expects an
            ' object of named arrays. A DataSet with no tables throws IndexOutOfRangeException.
            Return JsonConvert.SerializeObject(ds.Tables(0), Newtonsoft.Json.Formatting.Indented)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' DT2JSON    - Output a DataTable as JSON
    ''' </summary>
    ''' <param name="dTSource"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DT2JSON(ByVal dTSource As DataTable) As XmlDocument
        Try
            ' ------------------------------------------
            'Output directly
            ' ------------------------------------------
            HttpContext.Current.Response.Clear()
            ' Output Response       
            HttpContext.Current.Response.ContentType = "application/json"
            ' Response.End below ends the request by raising ThreadAbortException, so in a normal
            ' run this function does not return to its caller.
            HttpContext.Current.Response.Write(JsonConvert.SerializeObject(dTSource, Newtonsoft.Json.Formatting.Indented))
            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' DS2JSON   - Output a DataSet as JSON
    ''' </summary>
    ''' <param name="dsSource"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DS2JSON(ByVal dsSource As DataSet) As XmlDocument
        Try
            HttpContext.Current.Response.Clear()
            ' Output Response.
            HttpContext.Current.Response.ContentType = "application/json"
            ' Only the first table is written, in the same array form as ConvertDSToJSONStr.
            HttpContext.Current.Response.Write(JsonConvert.SerializeObject(dsSource.Tables(0),
                                                                           Newtonsoft.Json.Formatting.Indented))
            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' OutputDataSetAsHtml - Convert a DataSet into Html
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function OutputDataSetAsHtml(ds As DataSet) As String
        Try
            Dim html As String = ""
            ' Use the DataRow(0) of the Table
            Dim targetTable As DataTable = ds.Tables(0)
            If targetTable Is Nothing Then
                Throw New ArgumentNullException("targetTable")
            End If

            ' Setup up a StringBuilder object
            Dim sb As New StringBuilder()

            ' Create the <html>
            sb.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")

            ' Set up the head section

            sb.Append("<head>")
            sb.Append("<title>")
            sb.Append("Page-")
            ' A new GUID on every call gives each generated page a different title.
            sb.Append(Guid.NewGuid().ToString())
            sb.Append("</title>")
            sb.Append("</head>")
            sb.Append("<body>")
            sb.Append("<table border='1px' cellpadding='4' cellspacing='4' ")
            sb.Append("style='border: solid 1px Silver; font-size: x-small;'>")

            ' Create the HeaderRow
            sb.Append("<tr align='left' valign='top'>")

            For Each targetColumn As DataColumn In targetTable.Columns
                sb.Append("<td align='left' valign='top'>")
                sb.Append(targetColumn.ColumnName)
                sb.Append("</td>")
            Next

            sb.Append("</tr>")

            ' Create the DataRows
            For Each targetRow As DataRow In targetTable.Rows
                sb.Append("<tr align='left' valign='top'>")

                For Each targetColumn As DataColumn In targetTable.Columns
                    sb.Append("<td align='left' valign='top'>")

                    ' DBNull.ToString() is empty, so a null cell gives an empty cell.
                    sb.Append(targetRow(targetColumn.ColumnName).ToString())

                    sb.Append("</td>")
                Next

                sb.Append("</tr>")
            Next

            ' Clos our open tags
            sb.Append("</table>")
            sb.Append("</body>")
            sb.Append("</html>")

            html = sb.ToString()

            ' Clean the Response object to assure clean XML response
            HttpContext.Current.Response.Clear()

            ' Set up the Response properties
            HttpContext.Current.Response.ContentType = "text/html"
            HttpContext.Current.Response.Charset = "utf-8"

            ' Write to the Response Object
            HttpContext.Current.Response.Write(html.ToString())

            ' End the Response output
            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' OutputDataSetAsCSV  - Convert a DataSet to a CSV output in the Browser stream
    ''' </summary>
    ''' <param name="ds"></param>
    ''' <remarks></remarks>
    Public Shared Sub OutputDataSetAsCSV(ds As DataSet)
        ' Only the first table is written, and a DataSet with no tables throws
        ' IndexOutOfRangeException, which the Catch rethrows. Each line ends with
        ' Environment.NewLine, which is CRLF on Windows.
        Try
            ' Setup up a StringBuilder object
            Dim sb As New StringBuilder()

            ' Use the DataRow(0) of the Table
            Dim targetTable As DataTable = ds.Tables(0)

            ' Create the HeaderRow
            Dim HeaderRow As String() =
                    targetTable.Columns.Cast(Of DataColumn)().Select(Function(column) """" & [column].ColumnName.Replace("""", """""") & """") _
                        .ToArray()
            ' Add header row to sb
            sb.AppendLine([String].Join(",", HeaderRow))

            ' Create the DataRows
            For Each targetRow As DataRow In targetTable.Rows
                ' Every field is quoted, and inner quotes are doubled, so He said "hi" becomes "He
                ' said ""hi""". DBNull becomes "". Numbers and dates take the current culture's
                ' format from ToString().
                Dim row As String() = targetRow.ItemArray.Select(Function([field]) """" & [field].ToString().Replace("""", """""") & """") _
                        .ToArray()
                sb.AppendLine([String].Join(",", row))
            Next

            ' ------------------------------------------
            'Output directly
            ' ------------------------------------------
            ' Clean the Response object to assure clean XML response
            HttpContext.Current.Response.Clear()

            ' Set up the Response properties
            HttpContext.Current.Response.ContentType = "text/plain"
            HttpContext.Current.Response.Charset = "utf-8"

            ' Write to the Response Object
            HttpContext.Current.Response.Write(sb.ToString())

            ' End the Response output
            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' OutputDataSetAsDelimited  - Convert myDataSet to a Delimeted output in the browser stream
    ''' </summary>
    ''' <param name="ds">Dataset to Convert</param>
    ''' <param name="Delimiter">Field Delimeter</param>
    ''' <remarks></remarks>
    Public Shared Sub OutputDataSetAsDelimeted(ds As DataSet, Optional Delimiter As String = "|")
        Try
            ' Setup up a StringBuilder object
            Dim sb As New StringBuilder()

            ' Use the DataRow(0) of the Table
            Dim targetTable As DataTable = ds.Tables(0)

            ' Create the HeaderRow
            Dim HeaderRow As String() =
                    targetTable.Columns.Cast(Of DataColumn)().Select(Function(column) """" & [column].ColumnName.Replace("""", """""") & """") _
                        .ToArray()
            ' Add header row to sb
            sb.AppendLine([String].Join(Delimiter, HeaderRow))

            ' Create the DataRows
            For Each targetRow As DataRow In targetTable.Rows
                ' Fields stay quoted whatever the delimiter, so a delimiter inside a value stays
                ' within its quotes. With "|", a row comes out as "a"|"b|c".
                Dim row As String() = targetRow.ItemArray.Select(Function([field]) """" & [field].ToString().Replace("""", """""") & """") _
                        .ToArray()
                sb.AppendLine([String].Join(Delimiter, row))
            Next

            ' ------------------------------------------
            'Output directly
            ' ------------------------------------------
            ' Clean the Response object to assure clean XML response
            HttpContext.Current.Response.Clear()

            ' Set up the Response properties
            HttpContext.Current.Response.ContentType = "text/plain"
            HttpContext.Current.Response.Charset = "utf-8"

            ' Write to the Response Object
            HttpContext.Current.Response.Write(sb.ToString())

            ' End the Response output
            HttpContext.Current.Response.[End]()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' ReadFileString  - Read any File into a String Object
    ''' </summary>
    ''' <param name="PostURI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadFileString(ByVal PostURI As String) As String
        Try
            ' Create a request object 
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(PostURI)

            ' Get the response object
            Using response As System.Net.WebResponse = request.GetResponse()

                ' Get the ResponseStream so we can read it with a StreamReader Object
                Dim ResponseStream As New IO.StreamReader(response.GetResponseStream())
                Return ResponseStream.ReadToEnd()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ReadFileXmlDocument  - Read Any File into an XmlDocument
    ''' </summary>
    ''' <param name="PostURI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadFileXmlDocument(ByVal PostURI As String) As XmlDocument
        Try
            ' Create a request object 
            Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(PostURI)

            ' Get the response object
            Using response As System.Net.WebResponse = request.GetResponse()

                ' Get the ResponseStream so we can read it with a StreamReader Object
                Dim ResponseStream As New IO.StreamReader(response.GetResponseStream())

                ' Return the XmlDocument
                Dim XmlDoc As New XmlDocument()
                XmlDoc.LoadXml(ResponseStream.ReadToEnd())
                Return XmlDoc
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ReadFileXMLDataSet Return the DataSet from any XML File
    ''' </summary>
    ''' <param name="PostURI">XMLFileName.xml</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadFileXMLDataSet(ByVal PostURI As String) As DataSet
        Try
            ' Return the DataSet
            Dim ds As New DataSet
            ' ReadXml with a string treats PostURI as a file path or URL. Without an inline
            ' schema, the tables and String columns are inferred.
            ds.ReadXml(PostURI)
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ReadFileXMLDataTable  - Return the DataTable from an XML file
    ''' </summary>
    ''' <param name="PostURI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReadFileXMLDataTable(ByVal PostURI As String) As DataTable
        Try
            Dim ds As New DataSet
            ds.ReadXml(PostURI)
            ' A document that yields no tables throws IndexOutOfRangeException here.
            Return ds.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' GetStatusStringFromcodeResponse  - Gets the Text of the Response Code Value
    ''' </summary>
    ''' <param name="myWebResp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetStatusStringFromcodeResponse( _
    ByVal myWebResp As HttpWebResponse) As String
        Try
            Dim strRet As String = ""
            ' Several HttpStatusCode names share one value, and the first matching branch wins:
            ' 300 yields "Ambiguous", 301 "Moved", 302 "Found", 303 "RedirectMethod" and 307
            ' "RedirectKeepVerb". Any code not listed here, such as 422, falls through to "Not
            ' Defined Status".
            If (myWebResp.StatusCode = HttpStatusCode.Accepted) Then
                strRet = "Accepted"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Ambiguous) Then
                strRet = "Ambiguous"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.BadGateway) Then
                strRet = "BadGateway"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.BadRequest) Then
                strRet = "BadRequest"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Conflict) Then
                strRet = "Conflict"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Continue) Then
                strRet = "Continue"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Created) Then
                strRet = "Created"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.ExpectationFailed) Then
                strRet = "ExpectationFailed"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Forbidden) Then
                strRet = "Forbidden"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Found) Then
                strRet = "Found"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.GatewayTimeout) Then
                strRet = "GatewayTimeout"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Gone) Then
                strRet = "Gone"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.HttpVersionNotSupported) Then
                strRet = "HttpVersionNotSupported"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.InternalServerError) Then
                strRet = "InternalServerError"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.LengthRequired) Then
                strRet = "LengthRequired"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.MethodNotAllowed) Then
                strRet = "MethodNotAllowed"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Moved) Then
                strRet = "Moved"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.MovedPermanently) Then
                strRet = "MovedPermanently"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.MultipleChoices) Then
                strRet = "MultipleChoices"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.NoContent) Then
                strRet = "NoContent"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.NonAuthoritativeInformation) Then
                strRet = "NonAuthoritativeInformation"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.NotAcceptable) Then
                strRet = "NotAcceptable"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.NotFound) Then
                strRet = "NotFound"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.NotImplemented) Then
                strRet = "NotImplemented"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.NotModified) Then
                strRet = "NotModified"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.OK) Then
                strRet = "OK"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.PartialContent) Then
                strRet = "PartialContent"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.PaymentRequired) Then
                strRet = "PaymentRequired"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.PreconditionFailed) Then
                strRet = "PreconditionFailed"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.ProxyAuthenticationRequired) Then
                strRet = "ProxyAuthenticationRequired"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Redirect) Then
                strRet = "Redirect"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.RedirectKeepVerb) Then
                strRet = "RedirectKeepVerb"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.RedirectMethod) Then
                strRet = "RedirectMethod"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.RequestedRangeNotSatisfiable) Then
                strRet = "RequestedRangeNotSatisfiable"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.RequestEntityTooLarge) Then
                strRet = "RequestEntityTooLarge"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.RequestTimeout) Then
                strRet = "RequestTimeout"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.RequestUriTooLong) Then
                strRet = "RequestUriTooLong"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.ResetContent) Then
                strRet = "ResetContent"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.SeeOther) Then
                strRet = "SeeOther"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.ServiceUnavailable) Then
                strRet = "ServiceUnavailable"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.SwitchingProtocols) Then
                strRet = "SwitchingProtocols"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.TemporaryRedirect) Then
                strRet = "TemporaryRedirect"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Unauthorized) Then
                strRet = "Unauthorized"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.UnsupportedMediaType) Then
                strRet = "UnsupportedMediaType"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.Unused) Then
                strRet = "Unused"
            ElseIf (myWebResp.StatusCode = HttpStatusCode.UseProxy) Then
                strRet = "UseProxy"
            Else
                strRet = "Not Defined Status"
            End If

            Return strRet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' WebURIExist  - Test Web URI Exists
    ''' </summary>
    ''' <param name="URILoc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function WebURIExist(ByVal URILoc As String) As Boolean
        Try
            ' Create a request for the URL. 
            Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(URILoc), HttpWebRequest)
            ' Get the response.
            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

                ' GetResponse follows redirects by default and throws WebException for 4xx and 5xx,
                ' which the Catch turns into False. A 2xx other than 200, such as 204, skips this
                ' Return, so the function yields the Boolean default, False.
                If response.StatusCode = HttpStatusCode.OK Then
                    Return True
                End If
            End Using

        Catch ex As WebException
            If ex.Response IsNot Nothing Then ex.Response.Close()
            Return False
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' WebURIStatus  - Test Web URI Status
    ''' </summary>
    ''' <param name="URILoc"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function WebURIStatus(ByVal URILoc As String) As HttpStatusCode
        Try
            Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(URILoc), HttpWebRequest)

            ' Get the response, and close it once its status is read.
            Using response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)
                Return response.StatusCode
            End Using
        Catch ex As WebException
            ' HTTP error statuses such as 404 come as a WebException that carries the server's
            ' response; without one (no connection) the WebExceptionStatus is returned.
            If ex.Response IsNot Nothing Then
                Using errorResponse As HttpWebResponse = DirectCast(ex.Response, HttpWebResponse)
                    Return errorResponse.StatusCode
                End Using
            End If
            Return CType(ex.Status, HttpStatusCode)
        Catch
        End Try
    End Function

    ''' <summary>
    ''' SaveUrlImg  - Save a URL Image (Must be the URL to the ACTUAL IMAGE FILE
    ''' </summary>
    ''' <param name="aUrl"></param>
    ''' <remarks></remarks>
    Public Shared Sub SaveUrlImg(ByVal aUrl As String)
        Try
            Dim request As WebRequest = System.Net.WebRequest.Create(aUrl)
            Dim response As WebResponse = request.GetResponse()
            Dim responseStream As System.IO.Stream = response.GetResponseStream()
            ' For StreamReader to read the responseStream, 
            ' set the character encoding that the StreamReader 
            ' uses when it reads the response stream, for example, UTF-8.
            Dim sr As New StreamReader(responseStream)
            ' GDI+ needs the source stream open for as long as the Image is used, so Save must run
            ' before responseStream is closed below. The bytes are decoded from any format GDI+
            ' recognizes and re-encoded as JPEG, so transparency is not kept.
            Dim imx As System.Drawing.Image = System.Drawing.Image.FromStream(responseStream)
            ' The output name is the input plus ".jpg": "C:\img\a.png" is saved as
            ' "C:\img\a.png.jpg", and "http://site/img/a.png" as "a.png.jpg" in the current folder.
            imx.Save(If(request.RequestUri.IsFile, aUrl, Path.GetFileName(request.RequestUri.LocalPath)) & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
            response.Close()
            responseStream.Close()
            sr.Close()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shared properties belong to the application domain, not to a request. A value set while
    ''' serving one request is seen by every other request, including concurrent ones.
    ''' </summary>
    Public Shared Property Zenvetro_Agent As String
    Public Shared Property Zenvetro_Now As String
    Public Shared Property Zenvetro_Robo As String
    Public Shared Property Zenvetro_APIKey As String
    Public Shared Property Zenvetro_APIVersion As String
    Public Shared Property Zenvetro_Program As String
    Public Shared Property Zenvetro_Applications As String
    Public Shared Property Zenvetro_VerOfApp As String
    Public Shared Property Zenvetro_Information As String
    Public Shared Property Zenvetro_Devices As String

    'Extra
    Public Enum MLWebAPIResponseConstEnum

        ''' <summary>
        ''' Default HTML TEXT Response Format
        ''' </summary>
        ''' <remarks></remarks>
        [Default]

        ''' <summary>
        ''' Response Format XML
        ''' </summary>
        ''' <remarks></remarks>
        [XML] = 1

        ''' <summary>
        ''' Response Format JSON
        ''' </summary>
        ''' <remarks></remarks>
        [JSON] = 2

    End Enum

    ''' <summary>
    ''' MLHttpWebReq - POST Web API Function
    ''' </summary>
    ''' <param name="PostURI">WebAPI URL</param>
    ''' <param name="PostData">WebAPI Parameters and/or Content</param>
    ''' <param name="Method">WebAPI Method ex: POST, PUT, GET </param>
    ''' <param name="ContentType">WebAPI Content/data type</param>
    ''' <returns> </returns>
    ''' <remarks></remarks>
    Public Shared Function MLHttpWebReq(ByVal PostURI As String, PostData As String, Method As String, ContentType As String) As String
        Try
            Dim encoding As New ASCIIEncoding()

            Dim postBytes As Byte()
            ' ASCII turns every character above 127 into "?". Unlike GetResponseFromRequest,
            ' PostData is not trimmed here, and an HTTP error status comes back as the bare
            ' WebException without the server's reply text.
            postBytes = encoding.GetBytes(PostData)

            'Send the PostData via a WebRequest 
            Dim myWebRequest As HttpWebRequest = HttpWebRequest.Create(PostURI)
            With myWebRequest
                .Method = Method
                .ContentType = ContentType
                .ContentLength = postBytes.Length
                ' 120000 ms is two minutes, twice the limit used by GetResponseFromRequest.
                .Timeout = 120000
                .Referer = "Referer"
                .UserAgent = "UserAgent"
            End With
            ' HttpWebRequest refuses a request body for GET and HEAD, so GetRequestStream throws
            ' ProtocolViolationException for those methods even when PostData is empty. Method
            ' must be one that carries a body, such as POST or PUT.
            Dim newStream As Stream = myWebRequest.GetRequestStream()
            newStream.Write(postBytes, 0, postBytes.Length)
            newStream.Close()

            ' Send the PostData and get the response 	
            Dim myWebResponse As HttpWebResponse = myWebRequest.GetResponse()

            ' Get the response
            Dim reader As New StreamReader(myWebResponse.GetResponseStream())

            ' Read the content into a string variable
            Dim str As String = reader.ReadToEnd()
            reader.Close()
            myWebResponse.Close()

            ' Response 
            Return str
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    Public Shared Function MLHttpWebRequest(ByVal PostURI As String, PostData As String) As String
        Try
            ' This sends a form POST, so PostData is expected as URL-encoded name=value pairs
            ' joined by &.
            Return MLHttpWebReq(PostURI, PostData, "POST", "application/x-www-form-urlencoded")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function MLHttpWebRequest(ByVal PostURI As String, PostData As String, FileName As String) As String
        Try
            Dim str As String = MLHttpWebReq(PostURI, PostData, "POST", "application/x-www-form-urlencoded")
            ' Write Response to File
            Dim fx As IO.StreamWriter = IO.File.CreateText(FileName)
            fx.WriteLine(str)
            fx.Close()
            Return str
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function MLHttpWebReqPostContent(PostURI As String, Content As String, Optional Method As String = "POST", Optional ContentType As String = "text/plain") As String
        Try
            ' The defaults send a plain-text POST. Other methods passed here must still be ones
            ' that allow a request body.
            Return MLHttpWebReq(PostURI, Content, Method, ContentType)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function MLHttpWebRequestMethod(ByVal PostURI As String, ByVal method As String, ByVal POSTdata As String) As String
        Try
            'This function is used to call a web page
            'following the method specified.  Resulting
            'string of the page called are returned
            Dim strData As String = ""
            Try
                Dim sURL As String = PostURI
                Dim sMethod As String = method
                Dim sPostData As String = POSTdata

                Dim hrWebRequest As HttpWebRequest = DirectCast(WebRequest.Create(sURL), HttpWebRequest)
                hrWebRequest.Accept = "*/*"
                hrWebRequest.AllowAutoRedirect = True
                hrWebRequest.UserAgent = "http_requester/0.1"
                hrWebRequest.Timeout = 60000
                hrWebRequest.Method = sMethod
                ' Only a method that reads back as "POST" gets the form body. PUT or any other
                ' method is sent without POSTdata.
                If hrWebRequest.Method = "POST" Then
                    hrWebRequest.ContentType = "application/x-www-form-urlencoded"
                    Dim encoding As New ASCIIEncoding()
                    'Encoding
                    Dim postByteArray() As Byte = encoding.GetBytes(sPostData)
                    hrWebRequest.ContentLength = postByteArray.Length
                    Dim postStream As Stream = hrWebRequest.GetRequestStream()
                    postStream.Write(postByteArray, 0, postByteArray.Length)
                    postStream.Close()
                End If

                Dim hrWebResponse As HttpWebResponse = DirectCast(hrWebRequest.GetResponse(), HttpWebResponse)

                ' A success status other than 200, such as 201 or 204, leaves strData empty, so ""
                ' is returned.
                If hrWebResponse.StatusCode = HttpStatusCode.OK Then
                    Dim responseStream As New StreamReader(hrWebResponse.GetResponseStream())
                    strData = responseStream.ReadToEnd()
                End If
                hrWebResponse.Close()
            Catch ex As Exception
                ' Failures never throw out of this method. Any error, including an HTTP error
                ' status, is returned as text beginning with "An error occurred: ", in the same
                ' string that normally holds the reply body.
                strData = "An error occurred: " & ex.Message
            End Try

            Return strData
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function MLHttpWebRequestMethodDataTable(ByVal PostURI As String, ByVal method As String, ByVal POSTdata As String) As DataTable
        Try
            Dim strData As String = MLHttpWebRequestMethod(PostURI, method, POSTdata)
            Dim ds As New DataSet()
            ' An error text from MLHttpWebRequestMethod is not XML, so it fails here as an XML
            ' parse error instead of reaching the caller as text.
            ds.ReadXml(New StringReader(strData))
            ' The reply must produce at least one table, or this index throws
            ' IndexOutOfRangeException.
            Return ds.Tables(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function MLHttpWebRequestMethodDataSet(ByVal PostURI As String, ByVal method As String, ByVal POSTdata As String) As DataSet
        Try
            Dim strData As String = MLHttpWebRequestMethod(PostURI, method, POSTdata)
            Dim ds As New DataSet()
            ds.ReadXml(New StringReader(strData))
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function MLHttpWebRequestMethodXMLDocument(ByVal PostURI As String, ByVal method As String, ByVal POSTdata As String) As XmlDocument
        Try
            Dim strData As String = MLHttpWebRequestMethod(PostURI, method, POSTdata)
            Dim XmlDoc As New XmlDocument()
            ' LoadXml throws XmlException both for the error text and for an empty reply, because
            ' neither has a root element.
            XmlDoc.LoadXml(strData)
            Return XmlDoc
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
