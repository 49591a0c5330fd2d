' Stand-in for the vendor's service client that DataSync's members call (WebAPIInstance, namespace
' ZENVETRO.CALRATRO.WebAPI), which is not part of this repository. Only the members DataSync calls:
' each posts its arguments as a form to a page under modSOLLEZA.SOLLEZA.RASOnBoard.RASDATASYNC and
' turns the answer (a DataSet written as XML with its schema, or text) into the type it returns.
Imports System.Net.Http
Imports Newtonsoft.Json

Namespace WebAPI
    Public Class WebAPIInstance
        Private Shared ReadOnly client As New HttpClient()

        ''' <summary>Posts the fields (CS defaults to SOLLEZA.CS) and returns the answer's body; an error answer throws with the server's message.</summary>
        Private Shared Async Function Post(page As String, fields As Dictionary(Of String, String)) As Task(Of String)
            If fields("CS") Is Nothing Then fields("CS") = modSOLLEZA.SOLLEZA.CS
            Dim response = Await client.PostAsync(modSOLLEZA.SOLLEZA.RASOnBoard.RASDATASYNC & page, New FormUrlEncodedContent(fields))
            Dim body As String = Await response.Content.ReadAsStringAsync()
            If Not response.IsSuccessStatusCode Then Throw New InvalidOperationException(body)
            Return body
        End Function

        ''' <summary>Posts to a page that answers with a DataSet written as XML with its schema.</summary>
        Private Shared Async Function PostForDataSet(page As String, fields As Dictionary(Of String, String)) As Task(Of DataSet)
            fields("OUTPUT") = "DATASET"
            Dim ds As New DataSet()
            ds.ReadXml(New IO.StringReader(Await Post(page, fields)), XmlReadMode.ReadSchema)
            Return ds
        End Function

        Private Shared Function SqlFields(sqlCommand As String, connectionString As String) As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"SQLCOMMAND", sqlCommand}, {"CS", connectionString}}
        End Function

        Private Shared Function KeyFields(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, connectionString As String) As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {{"TableName", tableName}, {"PrimaryKeyColumn", primaryKeyColumn}, {"PrimaryKeyValue", primaryKeyValue}, {"CS", connectionString}}
        End Function

        Public Shared Async Function ExecuteDynamicSQLDT(sqlCommand As String, connectionString As String) As Task(Of DataTable)
            Return (Await PostForDataSet("ExecuteDynamicSQLDS.aspx", SqlFields(sqlCommand, connectionString))).Tables(0)
        End Function

        Public Shared Async Function ExecuteDynamicSQLDS(sqlCommand As String, connectionString As String) As Task(Of DataSet)
            Return Await PostForDataSet("ExecuteDynamicSQLDS.aspx", SqlFields(sqlCommand, connectionString))
        End Function

        Public Shared Async Function prs_ExecuteDynamicSQLSTR(sqlCommand As String, connectionString As String) As Task(Of String)
            Return Await Post("ExecuteDynamicSQLSTR.aspx", SqlFields(sqlCommand, connectionString))
        End Function

        ''' <summary>The parameters travel as one JSON object of names and values.</summary>
        Public Shared Async Function prs_ExecuteDynamicScalar(sqlCommand As String, parameters As Dictionary(Of String, Object), connectionString As String) As Task(Of Object)
            Dim fields As Dictionary(Of String, String) = SqlFields(sqlCommand, connectionString)
            fields("PARAMETERS") = JsonConvert.SerializeObject(If(parameters, New Dictionary(Of String, Object)))
            Dim table As DataTable = (Await PostForDataSet("ExecuteDynamicScalar.aspx", fields)).Tables(0)
            Return If(table.Rows.Count = 0, Nothing, table.Rows(0)(0))
        End Function

        Public Shared Async Function prs_ExecuteDynamicSelect(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, connectionString As String) As Task(Of DataTable)
            Return (Await PostForDataSet("ExecuteDynamicSelect.aspx", KeyFields(tableName, primaryKeyColumn, primaryKeyValue, connectionString))).Tables(0)
        End Function

        Public Shared Async Function prs_ExecuteDynamicSelectPRS(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, connectionString As String) As Task(Of DataTable)
            Return (Await PostForDataSet("ExecuteDynamicSelectPRS.aspx", KeyFields(tableName, primaryKeyColumn, primaryKeyValue, connectionString))).Tables(0)
        End Function

        Public Shared Async Function prs_ExecuteDynamicDeletePRS(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, connectionString As String) As Task(Of Integer)
            Return CInt(Await Post("ExecuteDynamicDeletePRS.aspx", KeyFields(tableName, primaryKeyColumn, primaryKeyValue, connectionString)))
        End Function

        Public Shared Async Function prs_ExecuteDynamicDelete(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, connectionString As String) As Task(Of Integer)
            Return CInt(Await Post("ExecuteDynamicDelete.aspx", KeyFields(tableName, primaryKeyColumn, primaryKeyValue, connectionString)))
        End Function

        ''' <summary>The columns travel joined by commas, the values as one JSON array.</summary>
        Public Shared Async Function prs_ExecuteDynamicInsert(tableName As String, columns As List(Of String), values As List(Of Object), connectionString As String) As Task
            Await Post("ExecuteDynamicInsert.aspx", New Dictionary(Of String, String) From {
                       {"TableName", tableName}, {"ColumnList", String.Join(", ", columns)}, {"VALUES", JsonConvert.SerializeObject(values)}, {"CS", connectionString}})
        End Function

        ''' <summary>Answers in the format asked for, read as DataSync.GetDataTableByPrimaryKeyAsync reads it.</summary>
        Public Shared Async Function wer_ExecuteDynamicSQLDS(SQLCOMMAND As String, CS As String, Selected_Culture As String, APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum) As Task(Of DataTable)
            Return Await DataSync.GetDataTableByPrimaryKeyAsync(SQLCOMMAND, CS, Selected_Culture, APIResponse)
        End Function
    End Class
End Namespace
