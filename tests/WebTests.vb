''' <summary>
''' Drives the test site's handler and pages through real requests and checks what they write:
''' content types, body fragments, and files left under the site root. Most tests call job.axd with
''' a job query; page.axd and save.axd reach the page classes, and one test goes through the shop
''' route. The second fixture serves the remote files for the relay test. Several tests split the
''' body on '#' or '|' and read fields by position, so they depend on the order the handler writes
''' them in.
''' </summary>
Public Class WebTests
    Implements IClassFixture(Of AspNetSite), IClassFixture(Of LengthWebServer)
    Private ReadOnly site As AspNetSite
    Private ReadOnly web As LocalWebServer

    Public Sub New(fixture As AspNetSite, server As LengthWebServer)
        site = fixture
        web = server
    End Sub

    <Fact>
    Public Sub G1_WritingTablesToTheResponse()
        Dim xml As WebAnswer = site.Request("job.axd", "job=ds2xml")
        ' Splitting on ';' drops any charset parameter before comparing.
        Assert.Equal("text/xml", xml.ContentType.Split(";"c)(0))
        Assert.Contains("<Name>ink</Name>", xml.Body)
        Assert.Contains("<Qty>2</Qty>", site.Request("job.axd", "job=dt2xml").Body)
        Assert.Contains("<Name>ink</Name>", site.Request("job.axd", "job=dt2xmlnull").Body)
        Assert.Contains("""Name"": ""pen""", site.Request("job.axd", "job=dsjson").Body)
        Dim json As WebAnswer = site.Request("job.axd", "job=dtjson")
        Assert.StartsWith("[", json.Body.Trim())
        Assert.Equal("application/json", json.ContentType.Split(";"c)(0))
        Assert.Contains("""pen"",""2""", site.Request("job.axd", "job=csv").Body)
        Dim html As WebAnswer = site.Request("job.axd", "job=html")
        Assert.Contains("<td align='left' valign='top'>ink</td>", html.Body)
        Assert.Equal("text/html", html.ContentType.Split(";"c)(0))
        Dim excel As WebAnswer = site.Request("job.axd", "job=excel")
        Assert.Equal("application/vnd.ms-excel", excel.ContentType.Split(";"c)(0))
        Assert.Contains("<td>pen</td>", excel.Body)
        Assert.StartsWith("Name;Qty;", site.Request("job.axd", "job=spreadsheet").Body)
    End Sub

    <Fact>
    Public Sub G2_RequestSessionAndApplicationDumps()
        ' This must run first: dump(1) shows Basket only if both requests share one session.
        site.Request("job.axd", "job=remember&item=pen")
        ' The third argument is posted as form data and appears in dump(3). The SERVER_PORT=1
        ' query value must not win over the real server variable, so dump(6) is still 80.
        Dim dump As String() = site.Request("job.axd", "job=dumps&shelf=7&SERVER_PORT=1", "colour=red").Body.Split("#"c)
        Assert.Contains("shelf", dump(0))
        Assert.Contains("Basket", dump(1))
        Assert.Contains("pen", dump(1))
        Assert.Contains("Visitors", dump(2))
        Assert.Contains("colour", dump(3))
        Assert.True(CInt(dump(4)) > 10)
        Assert.True(CInt(dump(5)) >= 1)
        Assert.Equal("80", dump(6))
        Dim facts As String() = site.Request("job.axd", "job=request").Body.Split("|"c)
        Assert.Equal("127.0.0.1", facts(0))
        Assert.Equal("~/App_Data/files/a.txt", facts(1))
        Assert.StartsWith("https://", facts(2))
        Assert.EndsWith("/shop", facts(2))
        Assert.Equal("~/App_Data/files/a.txt", facts(3))
        Assert.Contains("CalratroTests/1.0", facts(4))
        ' 2130706433 is 127×16777216+1, the integer form of 127.0.0.1. A remote of ::1 gives 0.
        Assert.Equal({"2130706433", "0"}, {site.Request("job.axd", "job=country").Body, site.Request("job.axd", "job=country&remote=::1").Body})
    End Sub

    <Fact>
    Public Sub G3_PageScripts()
        Assert.Contains("alert('Saved \u0027ok\u0027');", site.Request("page.axd", "job=alert").Body)
        Assert.Contains("document.location.href='/home';", site.Request("page.axd", "job=redirect").Body)
        Dim post As String = site.Request("page.axd", "job=post").Body
        Assert.Contains("action=""/pay"" method=""POST""", post)
        Assert.Contains("name=""amount"" value=""10""", post)
        Dim text As String() = site.Request("job.axd", "job=text").Body.Split("|"c)
        Assert.Contains("http://example.com/?a=1&amp;b=2", text(0))
        Assert.Contains("<iframe", text(1))
        Assert.Equal("<embed src='http://video/x' type='application/x-shockwave-flash' allowfullscreen='true' allowScriptAccess='always' width='640' height='385' > </embed>", text(2))
        Assert.Contains("15.49", text(3))
    End Sub

    <Fact>
    Public Sub G4_RoutesCarryTheirDataTokens()
        ' There is no job query, so the route's tokens select the routes job, and "pens" fills
        ' RouteParamPath.
        Dim body As String = site.Request("shop/pens").Body
        Assert.StartsWith("pens|Shop|3|", body)
        Assert.Contains("Values Item : AloneParamsPaths : Shop", body)
        Assert.Contains("PhysicalFile Property : ~/shop.aspx", body)
        Assert.Contains("RouteParamPath : pens", body)
    End Sub

    <Fact>
    Public Sub G5_ErrorPage()
        Dim body As String = site.Request("job.axd", "job=error").Body
        Assert.Contains("Message:Stock &lt;ran&gt; out", body)
        Assert.Contains("Method :ShowDisplayErrorDialog", body)
    End Sub

    <Fact>
    Public Sub G6_PostedBodyIsSaved()
        ' TrimEnd tolerates a trailing line break after the saved text.
        site.Request("save.axd", "", "plain body text", "text/plain")
        Assert.Equal("plain body text", File.ReadAllText(Path.Combine(site.Root, "App_Data", "body.txt")).TrimEnd())
        ' The saved file is picture.jpg for PNG bytes, so the extension does not follow the
        ' content. The bytes must round-trip unchanged.
        site.Request("save.axd", "kind=image", Convert.ToBase64String(LocalWebServer.Png), "text/plain")
        Assert.Equal(LocalWebServer.Png, File.ReadAllBytes(Path.Combine(site.Root, "App_Data", "picture.jpg")))
    End Sub

    <Fact>
    Public Sub G7_LogFilesUnderAppData()
        site.Request("job.axd", "job=logs")
        Dim logs As String = Path.Combine(site.Root, "App_Data", "temp")
        Assert.Contains("order 7", File.ReadAllText(Path.Combine(logs, "orders.log")))
        Assert.Contains("GET /stock", File.ReadAllText(Path.Combine(logs, "api.log")))
    End Sub

    <Fact>
    Public Sub G8_LocaleXmlLoaders()
        ' This matches the en-US locale the handler puts in the session.
        Dim folder As String = Path.Combine(site.Root, "App_Data_Storage", "XMLData", "Locale", "en-US")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "Countries.xml"), "<Countries><Country><TxtField>India</TxtField><ValField>IN</ValField></Country><Country><TxtField>Chile</TxtField><ValField>CL</ValField></Country></Countries>")
        Assert.Equal("Chile=CL|2", site.Request("job.axd", "job=locale").Body)
    End Sub

    <Fact>
    Public Sub G9_RemoteFilesAreRelayed()
        Dim relay As WebAnswer = site.Request("job.axd", "job=download&url=" & Uri.EscapeDataString(web.Url & "text"))
        Assert.Equal("plain text", relay.Body)
        ' Compared whole, with no split, so a charset suffix would fail this check.
        Assert.Equal("application/download", relay.ContentType)
        Assert.Contains("<Name>ink</Name>", site.Request("job.axd", "job=downloadxml&url=" & Uri.EscapeDataString(web.Url & "data.xml")).Body)
    End Sub

    <Fact>
    Public Sub H3_MailSettingsPage()
        Dim body As String = site.Request("job.axd", "job=mail").Body
        Assert.Contains("ApplicationAdminEmailSender : shop@example.com", body)
        ' The password is expected masked, not printed.
        Assert.Contains("ApplicationAdminEmailPassword : ********", body)
    End Sub
End Class
