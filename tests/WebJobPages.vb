Imports System.Web
Imports System.Web.Routing
Imports System.Web.SessionState
Imports System.Web.UI
Imports System.Web.UI.HtmlControls

''' <summary>Runs the library's web job named by the query value "job" inside a real request.</summary>
Public Class JobHandler
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' False makes ASP.NET create a new handler for each request instead of pooling one.
    ''' </summary>
    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Builds a new DataSet on every call: table "Items" with a string column Name and an Integer
    ''' column Qty, rows pen/2 and ink/5. The tests look for exactly these values, and no job can
    ''' alter what a later job sees.
    ''' </summary>
    Public Shared Function Sample() As DataSet
        Dim ds As New DataSet("Shop")
        Dim t As DataTable = ds.Tables.Add("Items")
        t.Columns.Add("Name") : t.Columns.Add("Qty", GetType(Integer))
        t.Rows.Add("pen", 2) : t.Rows.Add("ink", 5)
        Return ds
    End Function

    ''' <summary>
    ''' Most jobs let the library write the response itself. Only html, dumps, request, country,
    ''' text, routes, locale and export write through r.
    ''' </summary>
    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim r As HttpResponse = context.Response
        ' The query value wins. When it is missing, the route's DataTokens "job" is used, which
        ' RouteSetup sets to "routes" for shop/... URLs. If both are missing or unknown, no case
        ' matches and the body stays empty.
        Dim job As String = If(context.Request.QueryString("job"), CStr(context.Request.RequestContext.RouteData.DataTokens("job")))
        Select Case job
            Case "ds2xml" : WebAPIResponse.DS2XML(Sample())
            Case "dt2xml" : DataSync.DT2XML(Sample().Tables(0))
            Case "dt2xmlnull" : WebAPIResponse.DT2XMLNULL(Sample().Tables(0))
            Case "dsjson" : DataSync.DS2JSON(Sample())
            Case "dtjson" : DataSync.DT2JSON(Sample().Tables(0))
            Case "csv" : WebAPIResponse.OutputDataSetAsCSV(Sample())
            Case "html" : r.Write(WebAPIResponse.OutputDataSetAsHtml(Sample()))
            Case "excel" : clsDSToExcel.Convert(Sample(), r)
            Case "spreadsheet" : WebRuntime.ExportToSpreadsheet(Sample().Tables(0), "items")
            Case "remember"
                ' Stores state that a later dumps request in the same session reads back.
                context.Session("Basket") = context.Request.QueryString("item")
                context.Application("Visitors") = 7
            Case "dumps"
                ' Server variables are fetched once and reused for both the row count and the port
                ' lookup. Fields are joined with '#' in a fixed order (query, session,
                ' application, form, server rows, session rows, port), and the tests read them by
                ' position. A '#' inside any value would shift every later field. Select(...)(0)
                ' throws if no SERVER_PORT row exists.
                Dim server As DataTable = ServerVariableClass.GetServerVariablesDataTable()
                r.Write(QueryStringsClass.GetQueryString() & "#" & SessionVariableClass.GetSessionVariablesString() & "#" &
                        ApplicationVariableClass.GetAppSessionVariablesString() & "#" & FormFieldsClass.GetFormFieldsString() & "#" &
                        server.Rows.Count & "#" & SessionVariableClass.GetSessionVariablesDataTable().Rows.Count & "#" & server.Select("Name = 'SERVER_PORT'")(0)("Value"))
            Case "request"
                ' The folder and file are created first so GetFilesDataTable returns at least one
                ' row. Rows(0) would throw on an empty folder.
                IO.Directory.CreateDirectory(context.Server.MapPath("~/App_Data/files"))
                IO.File.WriteAllText(context.Server.MapPath("~/App_Data/files/a.txt"), "abc")
                ' '|'-joined in the order IP, virtual path, resolved URL, first file's FullName,
                ' browser info, matching the indexes the test reads.
                r.Write(WebRuntime.GetIPAddress() & "|" & WebRuntime.GetVirtualPath(context.Server.MapPath("~/App_Data/files/a.txt")) & "|" &
                        WebRuntime.ResolveServerUrl("/shop", True) & "|" & WebRuntime.GetFilesDataTable(context.Server.MapPath("~/App_Data/files")).Rows(0)("FullName") &
                        "|" & WebRuntime.WebBrowser_Information())
            Case "country" : r.Write(WebRuntime.IPAddressToCountry())
            Case "text"
                ' Fixed inputs, joined with '|'. The query string's '&' lets the test check that
                ' it comes back HTML-encoded.
                r.Write(WebRuntime.ConvertTextToHyperlink("http://example.com/?a=1&b=2", "Shop") & "|" & WebRuntime.GetIFrameText("map?q=1") & "|" &
                        WebRuntime.GetYouTubeEmbedURL("http://video/x", False) & "|" & clsGMAP.GetIFrameText_Lat_Lon2("15.49", "73.82", True))
            Case "routes"
                ' The properties are read only after RouteCreateClassObject. Reached through the
                ' Shop route, the test expects the URL segment followed by the DataTokens
                ' RouteSetup registers.
                Dim routes As New WebRoutes()
                routes.RouteCreateClassObject()
                r.Write(routes.RouteParamPath & "|" & routes.ThisRouteName & "|" & routes.RouteToAddPriority & "|")
                routes.PrintResponse_Routes()
            Case "error"
                ' The exception is actually thrown so it carries a stack trace. The angle brackets
                ' in its message let the test check HTML encoding.
                Try
                    Throw New InvalidOperationException("Stock <ran> out")
                Catch ex As InvalidOperationException
                    MLWebDisplayError.ShowDisplayErrorDialog(ex)
                End Try
            Case "logs"
                ' The temp folder is created before either writer gets the same virtual folder.
                IO.Directory.CreateDirectory(context.Server.MapPath("~/App_Data/temp"))
                WebRuntime.WriteLogFile("orders.log", "order 7", "~/App_Data/temp")
                WebRuntime.WriteAPIRequestLogFile("api.log", "GET /stock", "~/App_Data/temp")
            Case "locale"
                ' The locale is set before the loaders run; the test places Countries.xml in an
                ' en-US locale folder. Items(1) is the second entry.
                context.Session("ThisSessionsLocaleSelected") = "en-US"
                Dim combo As New DevExpress.Web.ASPxComboBox()
                DxControlsStandardsW.LoadDataFromLocaleXMLInComboxBoxDevexpress(combo, "Countries.xml")
                Dim view As New DevExpress.Web.ASPxDataView()
                DxControlsStandardsW.LoadDataFromLocaleXMLInDataviewDevexpress(view, "Countries.xml")
                r.Write(combo.Items(1).Text & "=" & combo.Items(1).Value & "|" & view.Items.Count)
            ' The source URL comes from the query and is relayed under the name copy.txt.
            Case "download" : WebRuntime.DownloadFile(context.Request.QueryString("url"), "copy.txt")
            Case "downloadxml" : WebRuntime.DownloadFileXML(context.Request.QueryString("url"), "copy.xml")
            Case "mail" : WebRuntime.PrintResponse_Mail()
            Case "export"
                ' The connection string comes from the "cs" query value. Using closes the
                ' connection even if the command fails. The row comment is written after the
                ' exporter's output, and the test expects it at the very end of the body.
                Using connection As New SqlClient.SqlConnection(context.Request.QueryString("cs"))
                    connection.Open()
                    Dim ds As DataSet = DataSetExporter.GetDataSetFromSqlCommand(New SqlClient.SqlCommand("SELECT Body FROM Notes ORDER BY Body", connection), connection)
                    r.Write("<!-- rows " & ds.Tables(0).Rows.Count & " -->")
                End Using
        End Select
    End Sub
End Class

''' <summary>A page with a form, where the library's startup scripts and posting form are written.</summary>
Public Class ScriptPage
    Inherits Page

    ''' <summary>
    ''' The form is added in OnInit so it exists before OnLoad registers scripts. Form then refers
    ''' to it, and the ScriptManager is placed inside it.
    ''' </summary>
    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)
        Controls.Add(New HtmlForm With {.ID = "form1"})
        Form.Controls.Add(New ScriptManager())
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' A missing or unknown job adds no script.
        Select Case Request.QueryString("job")
            Case "alert" : WebRuntime.AlertMsg(Me, "Saved 'ok'")
            Case "redirect" : WebRuntime.RedirectWithMsg(Me, "Bye", "/home")
            Case "post" : WebRuntime.RedirectAndPOST(Me, "/pay", New Specialized.NameValueCollection From {{"amount", "10"}})
        End Select
    End Sub
End Class

''' <summary>A site page built on PageRequestInputStreamWriter, saving the posted body.</summary>
Public Class SaveBodyPage
    Inherits PageRequestInputStreamWriter

    ''' <summary>
    ''' The base OnLoad runs first. kind=image saves the body as a base64 image under
    ''' App_Data/picture (the test expects picture.jpg); any other request saves plain text to
    ''' App_Data/body.txt.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If Request.QueryString("kind") = "image" Then
            SaveDataImageFromBas64("App_Data/picture")
        Else
            SaveDataTextPlain("App_Data/body.txt")
        End If
    End Sub
End Class

''' <summary>Registers a route carrying the DataTokens WebRoutes reads.</summary>
Public Class RouteSetup
    Implements IHttpModule
    ''' <summary>
    ''' Shared across all module instances. ASP.NET calls Init once per HttpApplication instance,
    ''' and adding a second route with the same name throws.
    ''' </summary>
    Private Shared registered As Boolean

    Public Sub Init(application As HttpApplication) Implements IHttpModule.Init
        ' Locking on the type makes the check and the set of the flag happen together when several
        ' applications initialize at once.
        SyncLock GetType(RouteSetup)
            If registered Then Return
            ' "job" sends routed requests to the routes case of JobHandler, and WebRoutes reads
            ' the other tokens.
            Dim tokens As New RouteValueDictionary From {{"job", "routes"}, {"ThisRouteName", "Shop"}, {"ThisRouteUrl", "shop/{RouteParamPath}"},
                                                        {"RouteToAddPriority", "3"}, {"physicalFile", "~/shop.aspx"}}
            ' The defaults let a bare "shop" URL match, with RouteParamPath "all". There are no
            ' constraints.
            RouteTable.Routes.Add("Shop", New Route("shop/{RouteParamPath}", New RouteValueDictionary From {{"AloneParamsPaths", "Shop"}, {"RouteParamPath", "all"}}, Nothing, tokens, New JobRouteHandler()))
            registered = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' Nothing is held, and the route stays registered.
    ''' </summary>
    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub
End Class

''' <summary>
''' Routed requests get a new JobHandler. Because the URL has no job query, that handler takes its
''' job from DataTokens.
''' </summary>
Public Class JobRouteHandler
    Implements IRouteHandler

    Public Function GetHttpHandler(requestContext As RequestContext) As IHttpHandler Implements IRouteHandler.GetHttpHandler
        Return New JobHandler()
    End Function
End Class
