Imports System.Drawing
Imports System.Net

''' <summary>
''' An HTTP server on 127.0.0.1 for the client jobs: text, XML, JSON, a PNG, an echo of POSTs
''' (body and headers), 204 for /empty and 404 for anything else.
''' </summary>
Public Class LocalWebServer
    Implements IDisposable
    ''' <summary>
    ''' Base address ending in a slash, so tests append paths without a leading slash.
    ''' </summary>
    Public ReadOnly Url As String
    Private ReadOnly listener As New HttpListener()
    ''' <summary>
    ''' Built once per process, so downloaded bytes can be compared with this exact array.
    ''' </summary>
    Public Shared ReadOnly Png As Byte() = MakePng()

    ''' <summary>Whether answers carry a Content-Length header; otherwise they are chunked.</summary>
    Protected Overridable ReadOnly Property SendsLength As Boolean
        Get
            ' Without a length the listener sends chunked answers, so clients have to read to the
            ' end of the stream.
            Return False
        End Get
    End Property

    Public Sub New()
        ' HttpListener prefixes must end in a slash, and the port comes from the SQL fixture's
        ' free-port helper.
        Url = $"http://127.0.0.1:{SqlServerFixture.FreePort()}/"
        listener.Prefixes.Add(Url)
        listener.Start()
        ' Serve runs on a pool thread and answers one request at a time, in arrival order.
        Task.Run(AddressOf Serve)
    End Sub

    Private Shared Function MakePng() As Byte()
        ' A blank 4 by 4 bitmap, so the image tests can check for width 4 after each round trip.
        Using bmp As New Bitmap(4, 4), ms As New MemoryStream()
            bmp.Save(ms, Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    Private Sub Serve()
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ' GetContext blocks until a request arrives and throws once Dispose closes the
                ' listener, which ends the loop.
                ctx = listener.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim body As Byte() = Nothing
            Dim type As String = "text/plain"
            Select Case ctx.Request.Url.AbsolutePath
                Case "/text" : body = System.Text.Encoding.UTF8.GetBytes("plain text")
                Case "/data.xml" : body = System.Text.Encoding.UTF8.GetBytes("<Items><Item><Name>pen</Name><Qty>2</Qty></Item><Item><Name>ink</Name><Qty>5</Qty></Item></Items>") : type = "text/xml"
                Case "/data.json" : body = System.Text.Encoding.UTF8.GetBytes("[{""Name"":""pen"",""Qty"":2}]") : type = "application/json"
                Case "/img.png" : body = Png : type = "image/png"
                Case "/empty" : body = New Byte() {} : ctx.Response.StatusCode = 204
                ' Wraps the posted body in XML so the XML readers get back a Body column holding
                ' exactly what was posted.
                Case "/posted.xml" : body = System.Text.Encoding.UTF8.GetBytes("<Posted><Form><Body>" & New StreamReader(ctx.Request.InputStream).ReadToEnd() & "</Body></Form></Posted>") : type = "text/xml"
                Case "/echo"
                    Dim posted As String = New StreamReader(ctx.Request.InputStream).ReadToEnd()
                    ' Each header becomes a name=value line, so a test can look for one header
                    ' with Contains.
                    Dim heads As String = String.Join(vbLf, ctx.Request.Headers.AllKeys.Select(Function(k) k & "=" & ctx.Request.Headers(k)))
                    body = System.Text.Encoding.UTF8.GetBytes(ctx.Request.HttpMethod & " " & posted & vbLf & heads)
            End Select
            ' Any path not matched above leaves body as Nothing and becomes a 404 whose text is
            ' "missing".
            If body Is Nothing Then
                ctx.Response.StatusCode = 404
                body = System.Text.Encoding.UTF8.GetBytes("missing")
            End If
            ctx.Response.ContentType = type
            ' An empty body always gets an explicit zero length, so even the chunked server sends
            ' the 204 answer without chunk framing.
            If SendsLength OrElse body.Length = 0 Then ctx.Response.ContentLength64 = body.Length
            ctx.Response.OutputStream.Write(body, 0, body.Length)
            ' Closing ends this response and frees the connection for the next request.
            ctx.Response.Close()
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        listener.Close()
    End Sub
End Class

''' <summary>The same server, answering with a Content-Length header.</summary>
Public Class LengthWebServer
    Inherits LocalWebServer

    Protected Overrides ReadOnly Property SendsLength As Boolean
        Get
            Return True
        End Get
    End Property
End Class

Public Class HttpTests
    Implements IClassFixture(Of LocalWebServer)
    ''' <summary>
    ''' One server is shared by every test in the class through IClassFixture and disposed after the
    ''' last one.
    ''' </summary>
    Private ReadOnly web As LocalWebServer

    Public Sub New(server As LocalWebServer)
        web = server
    End Sub

    <Fact>
    Public Sub F1_RequestsAndResponses()
        ' The echo starts with the method, a space and the body, so one StartsWith checks both
        ' that a POST was made and that the body arrived unchanged.
        Assert.StartsWith("POST a=1&b=2", WebAPIResponse.GetResponseFromRequest(web.Url & "echo", "a=1&b=2"))
        Assert.StartsWith("POST x=1", WebAPIResponse.MLHttpWebRequestMethod(web.Url & "echo", "POST", "x=1"))
        Assert.Equal("plain text", WebAPIResponse.MLHttpWebRequestMethod(web.Url & "text", "GET", Nothing))
        ' For the 404 this method returns text with an error prefix instead of throwing.
        Assert.StartsWith("An error occurred: ", WebAPIResponse.MLHttpWebRequestMethod(web.Url & "nothing", "GET", Nothing))
        Assert.StartsWith("POST hello", WebAPIResponse.MLHttpWebReqPostContent(web.Url & "echo", "hello"))
        ' Rows(1) is the second Item element, "ink", because rows keep document order.
        Assert.Equal("ink", WebAPIResponse.MLHttpWebRequestMethodDataTable(web.Url & "data.xml", "GET", Nothing).Rows(1)("Name"))
        Assert.Equal("ink", WebAPIResponse.ReadFileXMLDataTable(web.Url & "data.xml").Rows(1)("Name"))
        ' Each call closes its response: more than two calls to one host would otherwise wait.
        For i As Integer = 1 To 3
            Assert.StartsWith("POST n=" & i, WebAPIResponse.MLHttpWebReq(web.Url & "echo", "n=" & i, "POST", "application/x-www-form-urlencoded"))
            Assert.True(WebAPIResponse.WebURIExist(web.Url & "text"))
            ' A 404 makes WebURIExist return False rather than throw.
            Assert.False(WebAPIResponse.WebURIExist(web.Url & "nothing"))
            Assert.Equal("plain text", WebAPIResponse.ReadFileString(web.Url & "text"))
        Next
        Assert.Equal(HttpStatusCode.OK, WebAPIResponse.WebURIStatus(web.Url & "text"))
        Assert.Equal(HttpStatusCode.NotFound, WebAPIResponse.WebURIStatus(web.Url & "nothing"))
        Assert.Equal(HttpStatusCode.NoContent, WebAPIResponse.WebURIStatus(web.Url & "empty"))
    End Sub

    <Fact>
    Public Sub F1_IdentityHeadersArrive()
        ' The echo answer shows which headers this class adds to each request.
        Dim req As New WebAPIResponseHeads With {.PostURI = web.Url & "echo", .PostData = "q=1"}
        Dim answer As String = req.MLHttpWebReq()
        Assert.StartsWith("POST q=1", answer)
        ' The added headers carry the application's assembly name and the machine name.
        Assert.Contains("Zenvetro_Application_AssemblyName=ZENVETRO.CALRATRO", answer)
        Assert.Contains("Zenvetro_Computer_ComputerName=" & Environment.MachineName, answer)
        req.PostURI = web.Url & "posted.xml"
        req.MLHttpWebReq()
        ' Neither reader takes an address, so both work from the object's PostURI and PostData,
        ' and each must give a Body cell equal to the posted q=1.
        Assert.Equal({"q=1", "q=1"}, {req.ReadFileXMLDataSet().Tables(0).Rows(0)("Body"), req.ReadFileXMLDataTable().Rows(0)("Body")})
    End Sub

    <Fact>
    Public Async Function F1_HttpHelperPostsForms() As Task
        Dim form As New Dictionary(Of String, String) From {{"a", "1"}}
        Assert.StartsWith("POST a=1", Await HttpHelper.PostDataAsync(web.Url & "echo", form))
        Assert.StartsWith("POST b=2", Await New HttpHelper().GetFromApi(web.Url & "echo", New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)("b", "2")}))
        ' ThrowsAsync(Of Exception) matches the exact type, so the 404 must surface as a plain
        ' Exception and not as a subclass.
        Await Assert.ThrowsAsync(Of Exception)(Function() New HttpHelper().GetFromApi(web.Url & "nothing", New List(Of KeyValuePair(Of String, String))))
    End Function

    <Fact>
    Public Async Function F1_XmlFromTheWeb() As Task
        Dim x As New MLXMLFilesWeb()
        ' GetColumnData filters the loaded rows by column value and returns Nothing, not an empty
        ' table, when no row matches.
        Await x.FetchFromWeb(web.Url & "data.xml")
        Assert.Single(x.GetColumnData("Name", "ink").Rows)
        Assert.Null(x.GetColumnData("Name", "none"))
        Dim sync As New MLXMLFilesWeb()
        ' The synchronous load leaves its table in FetchXMLDT, which must hold both items.
        sync.GetDTXMLURL(web.Url & "data.xml")
        Assert.Equal(2, sync.FetchXMLDT.Rows.Count)
        Assert.Equal(2, CType(DataTableOps.GetDTXMLURL(web.Url & "data.xml"), DataTable).Rows.Count)
    End Function

    <Fact>
    Public Sub F1_WebImagesAndOnlineChecks()
        ' The byte form returns the download unchanged, so it equals the server's PNG array.
        Assert.Equal(LocalWebServer.Png, ImagingOperations.GetImageFromUrls(web.Url & "img.png"))
        Assert.Equal(4, ImagingOperations.GetImageFromURL(web.Url & "img.png").Width)
        Dim local As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        File.WriteAllBytes(local, LocalWebServer.Png)
        ' A local path works as well as a URL, and the JPEG is written beside it with ".jpg"
        ' appended to the full file name.
        WebAPIResponse.SaveUrlImg(local)
        Assert.Equal(4, Image.FromFile(local & ".jpg").Width)
        ' For a URL the copy lands in the current directory, named after the last path segment
        ' plus ".jpg".
        WebAPIResponse.SaveUrlImg(web.Url & "img.png")
        Assert.Equal(4, Image.FromFile("img.png.jpg").Width)
        ' The target is filled with 10,000 zero bytes and then given three non-image answers, and
        ' the final PNG download must still leave exactly the PNG bytes.
        File.WriteAllBytes(local, New Byte(9999) {})
        For Each attempt As Integer In {1, 2, 3}
            ImagingOperations.DownloadImage(web.Url & "text", local)
        Next
        ImagingOperations.DownloadImage(web.Url & "img.png", local)
        Assert.Equal(LocalWebServer.Png, File.ReadAllBytes(local))
        Dim onboard As New clsRASOnBoard()
        ' A 200 answer counts as online, and the WebClient variant reports a 404 as offline.
        Assert.True(onboard.IsWebpageOnline(web.Url & "text"))
        Assert.False(onboard.IsWebpageOnlineWebClient(web.Url & "nothing"))
    End Sub
End Class
