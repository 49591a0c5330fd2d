' Stand-in for the vendor's cloud services: an HTTP listener on 127.0.0.1
' serving the pages the library posts to.
'   apis/serial/*.aspx           the licence server: every call is refused (403).
'   apis/sms/capture1.aspx       keeps the SMS body it is sent and says so.
'   apis/                        the service API: SystemLog_InsertUser stores the row it is sent.
'   DataSync/ExecuteDynamicSQL*  runs SQLCOMMAND on the posted CS, answers as OUTPUT asks.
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
            ElseIf path.StartsWith("/DataSync/ExecuteDynamicSQL", StringComparison.OrdinalIgnoreCase) Then
                body = Format(Query(form("CS"), form("SQLCOMMAND"), CommandType.Text, form), form("OUTPUT"))
            ElseIf path.StartsWith("/xmldata/", StringComparison.OrdinalIgnoreCase) AndAlso XmlDataProcedures.ContainsKey(page) Then
                Dim parameters = HttpUtility.ParseQueryString("")
                For Each key As String In form.AllKeys.Where(Function(k) k <> "APIResponse")
                    parameters(key) = form(key)
                Next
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

    ''' <summary>XML as DataSet.GetXml, JSON as an array of row objects, otherwise the first value as text.</summary>
    Private Function Format(table As DataTable, output As String) As String
        Select Case If(output, "").ToUpperInvariant()
            Case "XML"
                Dim ds As New DataSet("NewDataSet")
                ds.Tables.Add(table)
                Return ds.GetXml()
            Case "JSON" : Return JsonConvert.SerializeObject(table)
            Case Else : Return If(table.Rows.Count = 0, "", Convert.ToString(table.Rows(0)(0)))
        End Select
    End Function

    ''' <summary>Runs text or a procedure; for a procedure each form field becomes @field.</summary>
    Private Function Query(connectionString As String, text As String, type As CommandType, parameters As Specialized.NameValueCollection) As DataTable
        Using connection As New SqlConnection(connectionString), command As New SqlCommand(text, connection) With {.CommandType = type}
            If type = CommandType.StoredProcedure Then
                For Each key As String In parameters.AllKeys
                    command.Parameters.AddWithValue("@" & key, parameters(key))
                Next
            End If
            Dim table As New DataTable("Table")
            connection.Open()
            Using reader As SqlDataReader = command.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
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
