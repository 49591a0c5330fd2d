Imports System.Net
Imports System.Net.Sockets

''' <summary>The README's command for the example site (examples/Web/run.sh) serves both pages.</summary>
Public Class ExampleSiteTests
    <Fact>
    Public Sub ExampleServesItsPages()
        Dim port As Integer = 18089
        Dim start As New ProcessStartInfo("bash", $"{SqlServerFixture.RepoRoot}/examples/Web/run.sh") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        start.EnvironmentVariables("PORT") = port.ToString()
        start.EnvironmentVariables("FASTCGI") = "19009"
        Using site As Process = Process.Start(start)
            Try
                Dim page As String = Nothing
                For i As Integer = 1 To 120
                    Try
                        page = New WebClient().DownloadString($"http://127.0.0.1:{port}/Default.aspx?amount=99")
                        Exit For
                    Catch ex As WebException
                        Threading.Thread.Sleep(500)
                    End Try
                Next
                Assert.Contains("99 = Ninety Nine Rupees", page)
                Assert.Contains("Context: Web", page)
                Dim client As New WebClient()
                client.Headers(HttpRequestHeader.ContentType) = "text/plain"
                Assert.Equal("saved", client.UploadString($"http://127.0.0.1:{port}/SaveBody.aspx", "posted to the example"))
                Assert.Equal("posted to the example", File.ReadAllText(Path.Combine(SqlServerFixture.RepoRoot, "examples", "Web", "App_Data", "body.txt")).TrimEnd())
            Finally
                Process.Start("kill", "-TERM " & site.Id).WaitForExit()
                site.WaitForExit(10000)
            End Try
        End Using
    End Sub
End Class
