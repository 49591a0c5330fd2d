' Turns JSON text into DataTables and DataTables back into JSON using Json.NET. The shared
' converters are independent alternatives that read the input in different ways: as a list of
' dictionaries, as a JArray walked by hand, as the first array nested inside an object, or through
' Json.NET's own DataTable converter. The hand-built variants take their column set from the first
' array element, and later elements are read against that schema. Some wrap failures in an
' ApplicationException with the original as the inner exception, others rethrow the exception as
' is, and JSON2DT2 lets it propagate.
Imports System.Data
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Schema
Imports System.Net.Http.Headers

Public Class JSONOps

#Region "Convert JSON STR 2 DataTable DICTIONARY"
    ''' <summary>
    ''' Expects a JSON array of flat objects. JSON nulls become DBNull, and a key missing from a
    ''' later object leaves that cell DBNull. A key absent from the first object has no column, so
    ''' the row assignment throws and surfaces as the ApplicationException below. An empty array
    ''' returns a table with no columns and no rows.
    ''' </summary>
    Public Shared Function JSON2DTDICT(jsonString As String) As DataTable
        Try
            ' Deserialize JSON Array to List(Of Dictionary)
            Dim rows As List(Of Dictionary(Of String, Object)) = JsonConvert.DeserializeObject(Of List(Of Dictionary(Of String, Object)))(jsonString)

            Dim dt As New DataTable()

            ' Get columns from first dictionary (keys)
            If rows.Count > 0 Then
                ' Columns are untyped string columns named after the first object's keys. For
                ' example, [{"a":1,"b":null},{"a":2}] gives columns a and b, with b DBNull in both
                ' rows.
                For Each key As String In rows(0).Keys
                    dt.Columns.Add(key)
                Next

                ' Add rows
                For Each row As Dictionary(Of String, Object) In rows
                    Dim dataRow As DataRow = dt.NewRow()
                    For Each key As String In row.Keys
                        dataRow(key) = If(row(key), DBNull.Value)
                    Next
                    dt.Rows.Add(dataRow)
                Next
            End If

            Return dt
        Catch ex As Exception
            Throw New ApplicationException("Error converting JSON to DataTable.", ex)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Every column is String, and each value is stored as the token's ToString text. Rows are
    ''' filled by walking the table's columns, so any extra properties on later objects are ignored
    ''' and a missing one is written as Nothing. Each element must be a JObject, or the loop's cast
    ''' throws.
    ''' </summary>
    Public Shared Function JSON2DT(json As String) As DataTable
        Try
            Dim dt As New DataTable()
            Dim jsonArray As JArray = JArray.Parse(json)

            If jsonArray.Count > 0 Then
                ' Get schema from first object
                Dim obj As JObject = jsonArray(0)
                For Each prop In obj
                    dt.Columns.Add(prop.Key, GetType(String)) ' Add all as string
                Next
            End If

            ' Add data rows
            For Each item As JObject In jsonArray
                Dim row As DataRow = dt.NewRow()
                For Each col As DataColumn In dt.Columns
                    row(col.ColumnName) = If(item(col.ColumnName) IsNot Nothing, item(col.ColumnName).ToString(), Nothing)
                Next
                dt.Rows.Add(row)
            Next

            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The root must be a JSON object. The first JArray anywhere beneath it in document order is
    ''' used, whatever it holds. Only the scalar properties of its object elements are kept, so
    ''' nested objects and arrays are dropped and non-object elements are skipped. For example,
    ''' {"p":{"items":[{"Id":1,"Tags":["x"]}]}} yields one row with a single Id column. With no
    ''' array, First throws InvalidOperationException.
    ''' </summary>
    Public Shared Function JSON2DT2(json As String) As DataTable

        ' Parse the JSON string 
        Dim root As JObject = JObject.Parse(json)

        ' Get the first array inside properties that contains objects with "FieldName" 
        Dim innerArray = root.Descendants().
            Where(Function(d) TypeOf d Is Newtonsoft.Json.Linq.JArray).First()

        ' Convert JArray of flat objects to DataTable 
        Dim arr = New Newtonsoft.Json.Linq.JArray()
        For Each o In innerArray.Children(Of Newtonsoft.Json.Linq.JObject)()
            Dim flatObj = New Newtonsoft.Json.Linq.JObject()

            For Each prop In o.Properties()
                If TypeOf prop.Value Is JValue Then
                    flatObj.Add(prop.Name, prop.Value)
                End If
            Next

            arr.Add(flatObj)
        Next

        ' Deserialize JSON to DataTable 
        Return JsonConvert.DeserializeObject(Of DataTable)(arr.ToString())

    End Function

    ''' <summary>
    ''' Unlike JSON2DT, this walks each item's own properties, so a property missing from the first
    ''' object has no column and throws. Values are stored as ToString text, and a nested object or
    ''' array is stored as its JSON text.
    ''' </summary>
    Public Shared Function JSON2DT3(jsonString As String) As DataTable
        Try
            ' Parse JSON string to JArray
            Dim jsonArray As JArray = JArray.Parse(jsonString)

            ' Create a DataTable
            Dim dataTable As New DataTable()

            ' Check if JSON array has any elements
            If jsonArray.Count > 0 Then
                ' Add columns to the DataTable based on the keys of the first JSON object
                For Each prop In DirectCast(jsonArray(0), JObject).Properties()
                    dataTable.Columns.Add(prop.Name)
                Next

                ' Add rows to the DataTable from the JSON array
                For Each item As JObject In jsonArray
                    Dim row As DataRow = dataTable.NewRow()
                    For Each prop In item.Properties()
                        row(prop.Name) = prop.Value.ToString()   ' Convert value to string and add to DataRow
                    Next
                    dataTable.Rows.Add(row)
                Next
            End If

            Return dataTable
        Catch ex As Exception
            Throw New ApplicationException("Error converting JSON to DataTable.", ex)
        End Try

    End Function

#Region "Convert DT 2 JSON"
    ''' <summary>
    ''' Json.NET writes the table as an indented JSON array with one object per row, keyed by column
    ''' name.
    ''' </summary>
    Public Shared Function ConvertDTToJSONStr(dt As DataTable) As String
        Try
            Return JsonConvert.SerializeObject(dt, Formatting.Indented)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only the first table is serialized, and a DataSet with no tables makes Tables(0) throw.
    ''' </summary>
    Public Shared Function ConvertDSToJSONStr(ds As DataSet) As String
        Try
            Return JsonConvert.SerializeObject(ds.Tables(0), Formatting.Indented)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Relies entirely on Json.NET's DataTable converter, which expects a JSON array of objects.
    ''' JSON2DTDeserial below behaves the same way.
    ''' </summary>
    Public Shared Function ConvertJsonToDataTable(jsonString As String) As DataTable
        Try
            Dim dataTable As DataTable = JsonConvert.DeserializeObject(Of DataTable)(jsonString)
            Return dataTable
        Catch ex As Exception
            Throw New ApplicationException("Error converting JSON to DataTable.", ex)
        End Try
    End Function
    Public Shared Function JSON2DTDeserial(jsonString As String) As DataTable
        Try
            Dim dataTable As DataTable = JsonConvert.DeserializeObject(Of DataTable)(jsonString)
            Return dataTable
        Catch ex As Exception
            Throw New ApplicationException("Error converting JSON to DataTable.", ex)
        End Try
    End Function
End Class
