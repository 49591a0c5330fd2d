' Reads the current request's query string, server variables and session contents, and turns each
' one into either a DataTable with ID, Name and Value columns or an HTML fragment of "name
' :-value<br>" lines. Methods that take an optional HttpContext fall back to HttpContext.Current
' when given Nothing, so they work without a passed context only while a request is being served.
' The table builders share one pattern: a counter is bumped before each row, so IDs run 1..n in
' the collection's enumeration order. The string builders HTML-encode names and values and wrap
' the lines in begin and end markers.
Imports System.Data
Imports System.Web
Imports System.Collections.Specialized

Public Class QueryStringsClass

    ''' GET STRING OF QUERYSTRINGS
    Public Shared Function GetQueryString() As String
        ' Uses HttpContext.Current with no fallback, so a call made outside a request throws a
        ' NullReferenceException.
        Return (System.Web.HttpContext.Current.Request.QueryString.ToString())
    End Function
    ''' GET TABLE OF QUERYSTRINGS whith their values
    Public Shared Function GetQueryStringDataTable(Optional This_HttpContext As HttpContext = Nothing) As DataTable
        If This_HttpContext Is Nothing Then This_HttpContext = HttpContext.Current

        Dim dt_queryStrings As New DataTable("QueryStrings")

        Dim dc_QS_ID As New DataColumn("ID", GetType(Integer))
        Dim dc_QS_Name As New DataColumn("Name", GetType(String))
        Dim dc_QS_Value As New DataColumn("Value", GetType(String))


        dt_queryStrings.Columns.Add(dc_QS_ID)
        dt_queryStrings.Columns.Add(dc_QS_Name)
        dt_queryStrings.Columns.Add(dc_QS_Value)

        ' Starts at zero and is incremented before it is written, so the first row gets ID 1; for
        ' ?a=1&b=2 the rows are (1,a,1) and (2,b,2).
        Dim index As Integer = 0
        Dim QS As NameValueCollection = This_HttpContext.Request.QueryString
        ' A name repeated in the URL, such as ?a=1&a=2, appears once as a key, and QS(key) returns
        ' the values joined by commas, "1,2", in a single row.
        For Each key As String In QS
            Dim dr_QS As DataRow = dt_queryStrings.NewRow()
            index += 1
            dr_QS("ID") = index
            dr_QS("Name") = key
            dr_QS("Value") = QS(key)

            dt_queryStrings.Rows.Add(dr_QS)
        Next
        Return (dt_queryStrings)
    End Function

    ' Return QueryString Name-Value Pairs collection
    Public Shared Function QSNameValue() As NameValueCollection
        ' Hands back the request's own collection object rather than building a new one, unlike
        ' the table and string forms above.
        Return (System.Web.HttpContext.Current.Request.QueryString)
    End Function


End Class


Public Class ServerVariableClass
    Public Shared Function GetServerVariablesString(Optional This_HttpContext As HttpContext = Nothing) As String
        If This_HttpContext Is Nothing Then This_HttpContext = HttpContext.Current
        Dim strOutput As New System.Text.StringBuilder
        strOutput.Append("<br>")
        strOutput.Append("<br>")
        strOutput.Append("Request.ServerVariables.Begin")
        strOutput.Append("<br>")
        strOutput.Append("<br>")
        ' The count comes from the same collection the loop below walks, so it matches the number
        ' of name lines printed.
        strOutput.Append("Request.ServerVariables.Counts :- " & This_HttpContext.Request.ServerVariables.Count)
        strOutput.Append("<br>")
        For Each key As String In This_HttpContext.Request.ServerVariables
            ' Encoding both parts keeps the output safe to drop into a page as markup, and the
            ' appended space turns each line into "NAME :-value<br>".
            strOutput.Append(String.Format("{0}:-{1}<br>", HttpUtility.HtmlEncode(key) + " ", HttpUtility.HtmlEncode(This_HttpContext.Request.ServerVariables(key))))
        Next
        strOutput.Append("<br>")
        strOutput.Append("Request.ServerVariables.End")
        strOutput.Append("<br>")
        strOutput.Append("<br>")

        Return strOutput.ToString
    End Function

    Public Shared Function GetServerVariablesDataTable(Optional This_HttpContext As HttpContext = Nothing) As DataTable
        If This_HttpContext Is Nothing Then This_HttpContext = HttpContext.Current

        Dim dt_ServerVariables As New DataTable("ServerVariables")

        Dim dc_SV_ID As New DataColumn("ID", GetType(Integer))
        Dim dc_SV_Name As New DataColumn("Name", GetType(String))
        Dim dc_SV_Value As New DataColumn("Value", GetType(String))


        dt_ServerVariables.Columns.Add(dc_SV_ID)
        dt_ServerVariables.Columns.Add(dc_SV_Name)
        dt_ServerVariables.Columns.Add(dc_SV_Value)

        Dim index As Integer = 0
        For Each key As String In This_HttpContext.Request.ServerVariables

            Dim dr_SV As DataRow = dt_ServerVariables.NewRow()
            index += 1
            dr_SV("ID") = index
            dr_SV("Name") = key
            ' Server variable values are already strings, so they fit the String column without
            ' conversion.
            dr_SV("Value") = This_HttpContext.Request.ServerVariables(key)

            dt_ServerVariables.Rows.Add(dr_SV)
        Next
        Return dt_ServerVariables

    End Function


End Class

Public Class SessionVariableClass
    Public Shared Function GetSessionVariablesString(Optional This_HttpContext As HttpContext = Nothing) As String
        If This_HttpContext Is Nothing Then This_HttpContext = HttpContext.Current
        Dim strOutput As New System.Text.StringBuilder
        strOutput.Append("<br>")
        strOutput.Append("<br>")
        strOutput.Append("Session.Variables.Begin")
        strOutput.Append("<br>")
        strOutput.Append("Session.Variables.Counts :- " & This_HttpContext.Session.Contents.Count)
        strOutput.Append("<br>")
        ' Contents enumerates keys in session order, and the count printed above reflects the same
        ' collection.
        For Each key As String In This_HttpContext.Session.Contents
            ' Only values whose type is exactly System.Data.DataTable match, because the full type
            ' name is compared; subclasses and Nothing fall to the Else branch.
            If This_HttpContext.Session.Contents.Item(key) IsNot Nothing AndAlso This_HttpContext.Session.Contents.Item(key).GetType.ToString = "System.Data.DataTable" Then
                ' A DataTable entry is summarised by its row count only, and its key is not
                ' printed.
                Dim dt_Tmp As DataTable = CType(This_HttpContext.Session(key), DataTable)
                strOutput.Append("<br>")
                strOutput.Append(" Session System.Data.DataTable Rows  : " & dt_Tmp.Rows.Count)
                strOutput.Append("<br>")
            Else
                ' Convert.ToString turns Nothing into an empty string, and ?. leaves the type
                ' empty, so a null entry prints as "key :- ()".
                strOutput.Append(String.Format("{0}:-{1} ({2})<br>", HttpUtility.HtmlEncode(key) + " ", HttpUtility.HtmlEncode(Convert.ToString(This_HttpContext.Session.Contents.Item(key))), HttpUtility.HtmlEncode(This_HttpContext.Session.Contents.Item(key)?.GetType.ToString)))
            End If
        Next
        strOutput.Append("<br>")
        strOutput.Append("Session.Variables.End")
        strOutput.Append("<br>")
        strOutput.Append("<br>")

        Return strOutput.ToString
    End Function
    Public Shared Function GetSessionVariablesDataTable(Optional This_HttpContext As HttpContext = Nothing) As DataTable
        If This_HttpContext Is Nothing Then This_HttpContext = HttpContext.Current

        Dim dt_SessionVariables As New DataTable("SessionVariables")

        Dim dc_SV_ID As New DataColumn("ID", GetType(Integer))
        Dim dc_SV_Name As New DataColumn("Name", GetType(String))
        Dim dc_SV_Value As New DataColumn("Value", GetType(String))


        dt_SessionVariables.Columns.Add(dc_SV_ID)
        dt_SessionVariables.Columns.Add(dc_SV_Name)
        dt_SessionVariables.Columns.Add(dc_SV_Value)

        Dim index As Integer = 0
        ' Unlike the string form, this loop gives DataTable values no special summary.
        For Each key As String In This_HttpContext.Session.Contents

            Dim dr_SV As DataRow = dt_SessionVariables.NewRow()
            index += 1
            dr_SV("ID") = index
            dr_SV("Name") = key
            ' The raw session object is handed to the String column, so the stored text depends on
            ' the column's conversion of that object, not on the encoding used in the string form.
            dr_SV("Value") = This_HttpContext.Session.Contents.Item(key)

            dt_SessionVariables.Rows.Add(dr_SV)
        Next
        Return dt_SessionVariables


    End Function

End Class
