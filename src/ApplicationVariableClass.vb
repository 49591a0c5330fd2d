Imports System.Web
Imports System.Text
Imports System.Data
Public Class ApplicationVariableClass
    Public Shared Function GetAppSessionVariablesString(Optional ByVal This_HttpContext As HttpContext = Nothing) As String
        Dim strBuilder As New StringBuilder
        If This_HttpContext Is Nothing Then
            This_HttpContext = HttpContext.Current
        End If
        strBuilder.Append("<br>")
        strBuilder.Append("<br>")
        strBuilder.Append("Application.Variables.Begin")
        strBuilder.Append("<br>")
        strBuilder.Append("<br>")
        ' The count is taken before the loop, so it includes every entry, DataTable ones as well.
        strBuilder.Append("Application.Variables.Counts :- " & This_HttpContext.Application.Contents.Count)
        strBuilder.Append("<br>")
        For Each Key As String In This_HttpContext.Application.Contents
            ' The test compares the exact runtime type name, so only DataTable itself takes this
            ' branch and a derived type is printed like any other value; the entry's key is not
            ' written here, only the row count.
            If This_HttpContext.Application.Contents(Key) IsNot Nothing AndAlso This_HttpContext.Application.Contents(Key).GetType().ToString = "System.Data.DataTable" Then
                Dim dt As DataTable = This_HttpContext.Application.Contents(Key)
                strBuilder.Append("<br>")
                strBuilder.Append(" Application System.Data.DataTable Rows  : " & dt.Rows.Count)
                strBuilder.Append("<br>")


            Else
                ' Writes "key :-value<br>", for example "Hits :-5<br>" for key Hits holding 5;
                ' String.Format renders a Nothing value as empty text, so null entries still get a
                ' line.
                strBuilder.Append(String.Format("{0}:-{1}<br>", Key + " ", This_HttpContext.Application.Contents(Key)))
            End If

        Next
        strBuilder.Append("<br>")
        strBuilder.Append("Application.Variables.End")
        strBuilder.Append("<br>")
        strBuilder.Append("<br>")


        Return strBuilder.ToString
    End Function
    Public Shared Function GetAppSessionVariablesDataTable(Optional ByVal This_HttpContext As HttpContext = Nothing) As DataTable

        If This_HttpContext Is Nothing Then
            This_HttpContext = HttpContext.Current
        End If

        Dim dtAppSessionVariablesDataTable As New DataTable("AppSessionVariables")

        Dim pkCol, fkCol1, fkCol2 As DataColumn

        pkCol = New DataColumn("ID", GetType(Int32))
        fkCol1 = New DataColumn("Name", GetType(String))
        fkCol2 = New DataColumn("Value", GetType(String))
        dtAppSessionVariablesDataTable.Columns.Add(pkCol)
        dtAppSessionVariablesDataTable.Columns.Add(fkCol1)
        dtAppSessionVariablesDataTable.Columns.Add(fkCol2)
        Dim i As Integer
        i = 0
        ' IDs are 1-based in enumeration order, so the first key gets ID 1 and the last gets the
        ' entry count.
        For Each Key As String In This_HttpContext.Application.Contents


            Dim drNewRow As DataRow = dtAppSessionVariablesDataTable.NewRow()
            i = i + 1
            drNewRow.Item("ID") = i
            drNewRow.Item("Name") = Key
            ' The Value column is typed String, so each stored object is converted to text when
            ' assigned.
            drNewRow.Item("Value") = This_HttpContext.Application.Contents(Key)
            dtAppSessionVariablesDataTable.Rows.Add(drNewRow)


        Next
        Return dtAppSessionVariablesDataTable
    End Function
End Class
