Imports System.Web
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.WebControls
Public Class clsDSToExcel
    ''' <summary>
    ''' Renders the first table of the data set as an HTML table through a DataGrid and sends it
    ''' marked with the Excel content type. Response.End then stops the request, so nothing after it
    ''' runs.
    ''' </summary>
    Public Shared Sub Convert(ByVal ds As DataSet, ByVal response As System.Web.HttpResponse)

        response.Clear()
        ' An empty charset leaves the charset out of the Content-Type header.
        response.Charset = ""
        response.ContentType = "application/vnd.ms-excel"
        Dim stringWrite As System.IO.StringWriter = New System.IO.StringWriter()
        Dim htmlWrite As System.Web.UI.HtmlTextWriter = New HtmlTextWriter(stringWrite)

        Dim dg As DataGrid = New DataGrid()

        dg.DataSource = ds.Tables(0)
        dg.DataBind()
        dg.RenderControl(htmlWrite)
        response.Write(stringWrite.ToString())
        response.End()
    End Sub
    Public Shared Sub Convert(ByVal ds As DataSet, ByVal TableIndex As Integer, ByVal response As System.Web.HttpResponse)
        ' An index past the last table falls back to the first table. That overload ends the
        ' response, so the lines below are not reached in that case.
        If TableIndex > ds.Tables.Count - 1 Then
            Convert(ds, response)
        End If
        response.Clear()
        response.Charset = ""
        response.ContentType = "application/vnd.ms-excel"
        Dim stringWrite As System.IO.StringWriter = New System.IO.StringWriter()
        Dim htmlWrite As System.Web.UI.HtmlTextWriter = New HtmlTextWriter(stringWrite)

        Dim dg As DataGrid = New DataGrid()

        dg.DataSource = ds.Tables(TableIndex)
        dg.DataBind()
        dg.RenderControl(htmlWrite)
        response.Write(stringWrite.ToString())
        response.End()
    End Sub
    Public Shared Sub Convert(ByVal ds As DataSet, ByVal TableName As String, ByVal response As System.Web.HttpResponse)
        ' A missing table name returns Nothing from the collection and falls back the same way to
        ' the first table.
        If ds.Tables(TableName) Is Nothing Then
            Convert(ds, response)
        End If

        response.Clear()
        response.Charset = ""
        response.ContentType = "application/vnd.ms-excel"
        Dim stringWrite As System.IO.StringWriter = New System.IO.StringWriter()
        Dim htmlWrite As System.Web.UI.HtmlTextWriter = New HtmlTextWriter(stringWrite)

        Dim dg As DataGrid = New DataGrid()

        dg.DataSource = ds.Tables(TableName)
        dg.DataBind()
        dg.RenderControl(htmlWrite)
        response.Write(stringWrite.ToString())
        response.End()
    End Sub
End Class
