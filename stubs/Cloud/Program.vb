' Stand-in for the vendor's cloud services: an HTTP listener on 127.0.0.1
' serving the pages the library posts to.
'   apis/serial/*.aspx           the licence server: every call is refused (403).
'   apis/sms/capture1.aspx       keeps the SMS body it is sent and says so.
'   apis/                        the service API: SystemLog_InsertUser stores the row it is sent.
'   DataSync/ExecuteDynamicSQL*  runs SQLCOMMAND on the posted CS, answers as OUTPUT asks.
'   DataSync/ExecuteDynamic*     the service client's scalar, select, delete and insert pages.
'   xmldata/<name>.aspx          answers from the reference database's procedures.
'
' Usage: CloudStandIn.exe <port> "<storage connection string>" "<reference connection string>"
Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json

Module Program
    Private storage, reference As String

    ''' <summary>The reference procedure behind each xmldata page.</summary>
    Private ReadOnly XmlDataProcedures As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"AnyTable", "prs_AnyTable_SelectRecords"}, {"AnyCommand", "prs_AnyCommand_SelectRecords"},
        {"aipsSerials12Category", "prs_aipsSerials12_Category_SelectRecords"}, {"aipsSerials12", "prs_aipsSerials12_SelectRecords"},
        {"aipsSerials12CategoryDistinct", "prs_aipsSerials12_Category_SelectRecordsDistinct"},
        {"WorldCitiesCountry", "prs_WorldCitiesCountry"}, {"WorldCitiesState", "prs_WorldCitiesState"},
        {"WorldCitiesCity", "prs_WorldCitiesCity"}, {"WorldCitiesLocality", "prs_WorldCitiesLocality"},
        {"VehiclesMake", "prs_VehiclesMake"}, {"VehiclesModel", "prs_VehiclesModel"}}

    Sub Main(args As String())
        storage = args(1)
        reference = args(2)
        Run(storage, "CREATE TABLE IF NOT EXISTS CloudServiceCalls (Id INT AUTO_INCREMENT PRIMARY KEY, ServiceName NVARCHAR(250), " &
                     "ReceivedOn DATETIME DEFAULT CURRENT_TIMESTAMP, Parameters LONGTEXT)")
        Run(storage, "CREATE TABLE IF NOT EXISTS CloudSmsCaptures (Id INT AUTO_INCREMENT PRIMARY KEY, ReceivedOn DATETIME DEFAULT CURRENT_TIMESTAMP, SMSBody LONGTEXT)")
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("listening on 127.0.0.1:" & args(0))
        While True
            Dim context As HttpListenerContext = listener.GetContext()
            Threading.Tasks.Task.Run(Sub() Answer(context))
        End While
    End Sub

    Private Sub Answer(context As HttpListenerContext)
        Dim status As Integer = 200
        Dim body As String
        Try
            Dim form = HttpUtility.ParseQueryString(New StreamReader(context.Request.InputStream).ReadToEnd())
            Dim path As String = context.Request.Url.AbsolutePath
            Dim page As String = IO.Path.GetFileNameWithoutExtension(path)
            If path.StartsWith("/apis/serial/", StringComparison.OrdinalIgnoreCase) Then
                status = 403
                body = "Refused: the licence server grants no serial, feature or activation here (fields " & String.Join(", ", form.AllKeys) & ")."
            ElseIf path.Equals("/apis/sms/capture1.aspx", StringComparison.OrdinalIgnoreCase) Then
                Dim id As Object = Scalar(storage, "INSERT INTO CloudSmsCaptures (SMSBody) VALUES (@SMSBody); SELECT LAST_INSERT_ID()", {"@SMSBody", form("SMSBody")})
                body = "Captured SMS " & id.ToString()
            ElseIf path.Equals("/apis/", StringComparison.OrdinalIgnoreCase) Then
                If Not form("ServiceName").EndsWith(".SystemLog_InsertUser") Then Throw New ArgumentException("Unknown service " & form("ServiceName"))
                Dim row = form.AllKeys.Where(Function(k) k <> "ServiceName").ToDictionary(Function(k) k, Function(k) form(k))
                body = Scalar(storage, "INSERT INTO CloudServiceCalls (ServiceName, Parameters) VALUES (@ServiceName, @Parameters); SELECT LAST_INSERT_ID()",
                              {"@ServiceName", form("ServiceName")}, {"@Parameters", JsonConvert.SerializeObject(row)}).ToString()
            ElseIf path.StartsWith("/DataSync/ExecuteDynamic", StringComparison.OrdinalIgnoreCase) Then
                body = DataSyncPage(page, form)
            ElseIf path.StartsWith("/xmldata/", StringComparison.OrdinalIgnoreCase) AndAlso XmlDataProcedures.ContainsKey(page) Then
                Dim parameters = form.AllKeys.Where(Function(k) k <> "APIResponse").ToDictionary(Function(k) k, Function(k) CObj(form(k)))
                body = Format(Query(reference, XmlDataProcedures(page), CommandType.StoredProcedure, parameters), form("APIResponse"))
            Else
                status = 404
                body = "No such page: " & path
            End If
        Catch ex As Exception
            status = 500
            body = ex.Message
        End Try
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body)
        context.Response.StatusCode = status
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        context.Response.Close()
    End Sub

    ''' <summary>
    ''' XML as DataSet.GetXml, JSON as an array of the first table's row objects, DATASET as the
    ''' DataSet's XML with its schema, otherwise the first value as text.
    ''' </summary>
    Private Function Format(ds As DataSet, output As String) As String
        Dim table As DataTable = ds.Tables(0)
        Select Case If(output, "").ToUpperInvariant()
            Case "XML" : Return ds.GetXml()
            Case "JSON" : Return JsonConvert.SerializeObject(table)
            Case "DATASET"
                Dim xml As New StringWriter()
                ds.WriteXml(xml, XmlWriteMode.WriteSchema)
                Return xml.ToString()
            Case Else : Return If(table.Rows.Count = 0, "", Convert.ToString(table.Rows(0)(0)))
        End Select
    End Function

    ''' <summary>
    ''' The DataSync pages, run on the posted CS: SQL text with the parameters of its PARAMETERS
    ''' object; the table-and-key select, delete and insert through the SQL or procedures of the
    ''' library's direct members (MxSql.prs_ExecuteDynamic*), the key and the values as parameters.
    ''' Rows answer as OUTPUT asks; a delete answers its count.
    ''' </summary>
    Private Function DataSyncPage(page As String, form As Specialized.NameValueCollection) As String
        Dim cs As String = form("CS")
        Dim key As New Dictionary(Of String, Object) From {{"PrimaryKeyValue", form("PrimaryKeyValue")}}
        Dim keyed As New Dictionary(Of String, Object) From {{"TableName", form("TableName")}, {"PrimaryKeyColumn", form("PrimaryKeyColumn")}, {"PrimaryKeyValue", form("PrimaryKeyValue")}}
        Dim byKey As String = If(form("PrimaryKeyColumn") Is Nothing, Nothing, " FROM " & QuoteName(form("TableName")) & " WHERE " & QuoteName(form("PrimaryKeyColumn")) & " = @PrimaryKeyValue")
        Select Case page.ToUpperInvariant()
            Case "EXECUTEDYNAMICSELECT" : Return Format(Query(cs, "SELECT *" & byKey, CommandType.Text, key), form("OUTPUT"))
            Case "EXECUTEDYNAMICSELECTPRS" : Return Format(Query(cs, "SelectRecordByPrimaryKey", CommandType.StoredProcedure, keyed), form("OUTPUT"))
            Case "EXECUTEDYNAMICDELETE" : Return Execute(cs, "DELETE" & byKey, CommandType.Text, key)
            Case "EXECUTEDYNAMICDELETEPRS" : Return Execute(cs, "ExecuteDynamicDelete", CommandType.StoredProcedure, keyed)
            Case "EXECUTEDYNAMICINSERT"
                Dim values As IEnumerable(Of String) = JsonConvert.DeserializeObject(Of List(Of Object))(form("VALUES")).Select(AddressOf Literal)
                Return Execute(cs, "ExecuteDynamicInsert", CommandType.StoredProcedure, New Dictionary(Of String, Object) From {
                               {"TableName", form("TableName")}, {"ColumnList", form("ColumnList")}, {"ValueList", String.Join(", ", values)}})
            Case Else
                Dim parameters = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(If(form("PARAMETERS"), "{}"))
                Return Format(Query(cs, form("SQLCOMMAND"), CommandType.Text, parameters), form("OUTPUT"))
        End Select
    End Function

    ''' <summary>A table or column name in brackets, part by part.</summary>
    Private Function QuoteName(name As String) As String
        Return String.Join(".", name.Split("."c).Select(Function(part) "[" & part.Trim("["c, "]"c).Replace("]", "]]") & "]"))
    End Function

    ''' <summary>A value as an SQL literal for ExecuteDynamicInsert's value list.</summary>
    Private Function Literal(value As Object) As String
        If value Is Nothing Then Return "NULL"
        If TypeOf value Is Boolean Then Return If(CBool(value), "1", "0")
        If TypeOf value Is Date Then Return "'" & CDate(value).ToString("yyyy-MM-dd HH:mm:ss.fff", System.Globalization.CultureInfo.InvariantCulture) & "'"
        If TypeOf value Is String Then Return "'" & value.ToString().Replace("'", "''") & "'"
        Return Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Runs text or a procedure and answers the number of rows it changed.</summary>
    Private Function Execute(connectionString As String, text As String, type As CommandType, parameters As Dictionary(Of String, Object)) As String
        Using connection As New SqlConnection(connectionString), command As New SqlCommand(text, connection) With {.CommandType = type}
            AddParameters(command, parameters)
            connection.Open()
            Return command.ExecuteNonQuery().ToString()
        End Using
    End Function

    Private Sub AddParameters(command As SqlCommand, parameters As Dictionary(Of String, Object))
        For Each p In parameters
            command.Parameters.AddWithValue("@" & p.Key.TrimStart("@"c), If(p.Value, DBNull.Value))
        Next
    End Sub

    ''' <summary>Runs text or a procedure with the parameters (each name becomes @name); each result set is a table.</summary>
    Private Function Query(connectionString As String, text As String, type As CommandType, parameters As Dictionary(Of String, Object)) As DataSet
        Using connection As New SqlConnection(connectionString), command As New SqlCommand(text, connection) With {.CommandType = type}
            AddParameters(command, parameters)
            Dim ds As New DataSet("NewDataSet")
            Call New SqlDataAdapter(command).Fill(ds)
            If ds.Tables.Count = 0 Then ds.Tables.Add("Table")
            Return ds
        End Using
    End Function

    Private Sub Run(connectionString As String, text As String)
        Scalar(connectionString, text)
    End Sub

    Private Function Scalar(connectionString As String, text As String, ParamArray parameters As String()()) As Object
        Using connection As New SqlConnection(connectionString), command As New SqlCommand(text, connection)
            For Each p As String() In parameters
                command.Parameters.AddWithValue(p(0), If(CObj(p(1)), DBNull.Value))
            Next
            connection.Open()
            Return command.ExecuteScalar()
        End Using
    End Function
End Module
