Imports System.Web
Imports System.Text
Imports System.Data

Public Class FormFieldsClass

    ''' <summary>
    ''' Builds a three-column table (ID, Name, Value) with one row per posted form field, in the
    ''' order the form collection lists its keys. With no context argument it uses the current
    ''' request.
    ''' </summary>
    Public Shared Function GetFormFieldsDataTable(Optional ByVal This_HttpContext As HttpContext = Nothing) As DataTable

        If This_HttpContext Is Nothing Then This_HttpContext = HttpContext.Current

        Dim dt As DataTable
        Dim Col1 As DataColumn
        Dim Col2 As DataColumn
        Dim Col3 As DataColumn
        Dim Row As DataRow

        dt = New DataTable("FormFields")
        Col1 = New DataColumn("ID", GetType(System.Int32))
        Col2 = New DataColumn("Name", GetType(System.String))
        Col3 = New DataColumn("Value", GetType(System.String))

        dt.Columns.Add(Col1)
        dt.Columns.Add(Col2)
        dt.Columns.Add(Col3)

        ' ID is a 1-based counter, so fields a, b, c get IDs 1, 2, 3. An empty form gives a table
        ' with its columns and no rows.
        Dim ID As Int32 = 0
        With This_HttpContext.Request.Form
            For Each fieldName As String In .AllKeys
                Row = dt.NewRow
                ID = ID + 1
                Row.Item("ID") = ID
                Row.Item("Name") = fieldName
                ' A key posted more than once yields one row whose value is the values joined with
                ' commas, e.g. x=1&x=2 gives "1,2".
                Row.Item("Value") = .Item(fieldName)

                dt.Rows.Add(Row)
            Next
        End With

        Return dt
    End Function

    ''' <summary>
    ''' Renders the posted form as an HTML table: a header row of field names, then a second row of
    ''' their values, both HTML-encoded. Both rows walk the keys in the same order, so each value
    ''' sits under its name.
    ''' </summary>
    Public Shared Function GetFormFieldsString(Optional ByVal This_HttpContext As HttpContext = Nothing) As String
        If This_HttpContext Is Nothing Then This_HttpContext = HttpContext.Current

        Dim sb As StringBuilder = New StringBuilder
        Dim fieldName As String

        sb.Append("<table border=""1"" cellpadding=""0"" cellspacing=""0""  >")
        sb.Append("<tr>")

        For Each fieldName In This_HttpContext.Request.Form
            sb.Append("<td>")
            sb.Append(HttpUtility.HtmlEncode(fieldName))
            sb.Append("</td>")
        Next
        sb.Append("</tr>")

        sb.Append("<tr>")
        For Each fieldName In This_HttpContext.Request.Form
            sb.Append("<td>")
            sb.Append(HttpUtility.HtmlEncode(This_HttpContext.Request.Form.Item(fieldName)))
            sb.Append("</td>")
        Next

        sb.Append("</tr>")
        sb.Append("</table>")
        Return sb.ToString
    End Function
End Class
