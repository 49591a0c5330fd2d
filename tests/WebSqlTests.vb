''' <summary>
''' Seeds a Notes table with two rows through the shared SQL fixture, runs the handler's export job
''' with that fixture's connection string, then parses the response back as XML to check the row
''' values, their order, the table name and the trailing row-count comment.
''' </summary>
<Collection("SqlServer")>
Public Class WebSqlTests
    Implements IClassFixture(Of AspNetSite)
    Private ReadOnly sql As SqlServerFixture
    Private ReadOnly site As AspNetSite

    Public Sub New(fixture As SqlServerFixture, web As AspNetSite)
        sql = fixture
        site = web
    End Sub

    <Fact>
    Public Sub I11_QueryResultsWrittenAsXmlToTheResponse()
        sql.Exec("CREATE TABLE IF NOT EXISTS Notes (PK_Notes CHAR(36) PRIMARY KEY, Body NVARCHAR(100))")
        sql.Exec("DELETE FROM Notes; INSERT INTO Notes VALUES (UUID(), N'first'), (UUID(), N'second')")
        ' The connection string is escaped because its ';' and '=' characters would otherwise
        ' split the query string.
        Dim xml As String = site.Request("job.axd", "job=export&cs=" & Uri.EscapeDataString(sql.ConnectionString)).Body
        Dim back As New DataSet()
        back.ReadXml(New StringReader(xml))
        Assert.Equal({"first", "second"}, back.Tables(0).AsEnumerable().Select(Function(r) r("Body").ToString()))
        Assert.EndsWith("_Alias0_0", back.Tables(0).TableName)
        Assert.EndsWith("<!-- rows 2 -->", xml)
    End Sub
End Class
