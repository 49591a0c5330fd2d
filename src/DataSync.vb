Imports System.Web
Imports ZENVETRO.CALRATRO.WebAPI
Imports Newtonsoft.Json

Public Class DataSync

    ''' <summary>
    ''' Executes a dynamic SQL query against the database through the WEB API and returns the results as a DataTable.
    ''' </summary>
    ''' <param name="sqlCommand">The SQL query to be executed.</param>
    ''' <param name="connectionString">Optional connection string to the database. If not provided, uses the default.</param>
    ''' <returns>A DataTable containing the query results, or an empty DataTable in case of an error.</returns>
    Public Shared Async Function prs_ExecuteDynamicSQLDT(sqlCommand As String, Optional connectionString As String = Nothing) As Task(Of DataTable)
#If COCO = 1 Then
        Return Await WebAPIInstance.ExecuteDynamicSQLDT(sqlCommand, connectionString)
#End If
#If MOS = 1 Then

        Dim query As Services.DynamicSql.GetDataWithDynamicSqlQuery = New Services.DynamicSql.GetDataWithDynamicSqlQuery(sqlCommand, connectionString)
        Dim response = Await WebAPIInstance.SendToWebAPIWithTokenAsync(query)
        If response.IsSuccess Then
            Return response.Data.Table(0)
        Else
            Console.WriteLine("     !!!!!!!!! DataSync.vb - Error[127] prs_ExecuteDynamicSQLDT : " & response.Errors.ToString())
            Return Nothing
        End If
#End If
    End Function

    ''' <summary>
    ''' Executes a dynamic SQL query against the database through the WEB API and returns the results as a DataSet.
    ''' </summary>
    ''' <param name="sqlCommand">The SQL query to be executed.</param>
    ''' <param name="connectionString">Optional connection string to the database. If not provided, uses the default.</param>
    ''' <returns>A DataSet containing the query results, or an empty DataSet in case of an error.</returns>
    Public Shared Async Function prs_ExecuteDynamicSQLDS(sqlCommand As String, Optional connectionString As String = Nothing) As Task(Of DataSet)
#If COCO = 1 Then
        Return Await WebAPIInstance.ExecuteDynamicSQLDS(sqlCommand, connectionString)
#End If
#If MOS = 1 Then
        Return Await WebAPIInstance.ExecuteDynamicSQLDS(sqlCommand, connectionString)
#End If
    End Function

    ''' <summary>
    ''' Executes a dynamic SQL query against the database through the WEB API and returns the results as a string.
    ''' </summary>
    ''' <param name="sqlCommand">The SQL query to be executed.</param>
    ''' <returns>A string containing the query result, or an empty string in case of an error.</returns>
    Public Shared Async Function prs_ExecuteDynamicSQLSTR(sqlCommand As String, Optional connectionString As String = Nothing) As Task(Of String)
#If COCO = 1 Then
        Return Await WebAPIInstance.prs_ExecuteDynamicSQLSTR(sqlCommand, connectionString)
#End If
#If MOS = 1 Then
        Return Await WebAPIInstance.prs_ExecuteDynamicSQLSTR(sqlCommand, connectionString)
#End If
    End Function

    ''' <summary>
    ''' Executes a SELECT SQL command dynamically against a specified table in the database through the WEB API and returns the result as a DataTable.
    ''' </summary>
    ''' <param name="tableName">The name of the table to execute the SELECT command on.</param>
    ''' <param name="primaryKeyColumn">The name of the primary key column in the table.</param>
    ''' <param name="primaryKeyValue">The value of the primary key used for filtering the records to be selected.</param>
    ''' <returns>A DataTable containing the rows selected from the table.</returns>
    Public Shared Async Function prs_ExecuteDynamicSelect(
    tableName As String,
    primaryKeyColumn As String,
    primaryKeyValue As String,
    Optional connectionString As String = Nothing) As Task(Of DataTable)

#If COCO = 1 Then
        Return Await WebAPIInstance.prs_ExecuteDynamicSelect(tableName, primaryKeyColumn, primaryKeyValue, connectionString)
#End If

    End Function

    ''' <summary>
    ''' Executes a SELECT SQL command dynamically against a specified table in the database through the WEB API and returns the result as a DataTable.
    ''' </summary>
    ''' <param name="tableName">The name of the table to execute the SELECT command on.</param>
    ''' <param name="primaryKeyColumn">The name of the primary key column in the table.</param>
    ''' <param name="primaryKeyValue">The value of the primary key used for filtering the records to be selected.</param>
    ''' <returns>A DataTable containing the rows selected from the table.</returns>
    Public Shared Async Function prs_ExecuteDynamicSelectPRS(
    tableName As String,
    primaryKeyColumn As String,
    primaryKeyValue As String,
    Optional connectionString As String = Nothing) As Task(Of DataTable)

#If COCO = 1 Then
        Return Await WebAPIInstance.prs_ExecuteDynamicSelectPRS(tableName, primaryKeyColumn, primaryKeyValue, connectionString)
#End If
    End Function

    ''' <summary>
    ''' Executes a SQL statement dynamically against the database through the WEB API and returns the scalar value resulting from the execution.
    ''' </summary>
    ''' <param name="sqlCommand">The SQL statement to be executed.</param>
    ''' <param name="parameters">A dictionary containing the parameters and their values to be used in the SQL statement.</param>
    ''' <returns>The scalar value resulting from the execution of the SQL statement.</returns>
    Public Shared Async Function prs_ExecuteDynamicScalar(
    sqlCommand As String, Optional parameters As Dictionary(Of String, Object) = Nothing, Optional connectionString As String = Nothing) As Task(Of Object)

#If COCO = 1 Then
        Return Await WebAPIInstance.prs_ExecuteDynamicScalar(sqlCommand, parameters, connectionString)
#End If
    End Function


    ''' <summary>
    ''' Executes a DELETE SQL command dynamically against a specified table in the database through the WEB API using a primary key value for identification.
    ''' </summary>
    ''' <param name="tableName">The name of the table to execute the DELETE command on.</param>
    ''' <param name="primaryKeyColumn">The name of the primary key column in the table.</param>
    ''' <param name="primaryKeyValue">The value of the primary key used for the deletion.</param>
    ''' <returns>An integer representing the number of affected rows.</returns>
    Public Shared Async Function prs_ExecuteDynamicDeletePRS(
    tableName As String, primaryKeyColumn As String, primaryKeyValue As String, Optional connectionString As String = Nothing) As Task(Of Integer)
#If COCO = 1 Then
        Return Await WebAPIInstance.prs_ExecuteDynamicDeletePRS(tableName, primaryKeyColumn, primaryKeyValue, connectionString)
#End If
    End Function

    ''' <summary>
    ''' Executes a DELETE SQL command dynamically against a specified table in the database through the WEB API using a primary key value for identification.
    ''' </summary>
    ''' <param name="tableName">The name of the table to execute the DELETE command on.</param>
    ''' <param name="primaryKeyColumn">The name of the primary key column in the table.</param>
    ''' <param name="primaryKeyValue">The value of the primary key used for the deletion.</param>
    ''' <returns>An integer representing the number of affected rows.</returns>
    Public Shared Async Function prs_ExecuteDynamicDelete(
    tableName As String, primaryKeyColumn As String, primaryKeyValue As String, Optional connectionString As String = Nothing) As Task(Of Integer)

#If COCO = 1 Then
        Return Await WebAPIInstance.prs_ExecuteDynamicDelete(tableName, primaryKeyColumn, primaryKeyValue, connectionString)
#End If
    End Function

    ''' <summary>
    ''' Executes an INSERT SQL command dynamically against a specified table in the database through the WEB API.
    ''' </summary>
    ''' <param name="tableName">The name of the table to execute the INSERT command on.</param>
    ''' <param name="columns">A list of column names for the INSERT command.</param>
    ''' <param name="values">A list of values to be inserted into the table.</param>
    Public Shared Async Function prs_ExecuteDynamicInsert(
    tableName As String, columns As List(Of String), values As List(Of Object), Optional connectionString As String = Nothing) As Task

#If COCO = 1 Then
        Await WebAPIInstance.prs_ExecuteDynamicInsert(tableName, columns, values, connectionString)
#End If
    End Function

    ''' <summary>
    ''' Executes an arbitrary SQL command against the CALRATRO database and returns the result as a DataTable.
    ''' </summary>
    ''' <param name="SQLCOMMAND">The SQL command to be executed.</param>
    ''' <param name="CS">The connection string to the database (optional).</param>
    ''' <param name="Selected_Culture">The selected language culture for the query (optional).</param>
    ''' <param name="APIResponse">The desired response format (optional). Default: XML.</param>
    ''' <returns>A DataTable containing the query results, or an empty DataTable in case of an error.</returns>
    Public Shared Async Function wer_ExecuteDynamicSQLDS(
    SQLCOMMAND As String,
    Optional CS As String = Nothing,
    Optional Selected_Culture As String = Nothing,
    Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As Task(Of DataTable)
#If COCO = 1 Then
        Return Await WebAPIInstance.wer_ExecuteDynamicSQLDS(SQLCOMMAND, CS, Selected_Culture, APIResponse)
#End If
    End Function


    Public Shared Async Function wer_ExecuteDynamicSQLSTR(
    SQLCOMMAND As String,
    Optional CS As String = Nothing,
    Optional Selected_Culture As String = Nothing,
    Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As Task(Of DataTable)
#If COCO = 1 Then
        Return Await WebAPIInstance.wer_ExecuteDynamicSQLDS(SQLCOMMAND, CS, Selected_Culture, APIResponse)
#End If
    End Function

    ''' <summary>
    ''' Formats a JSON string by adding indentation and newline breaks for better readability.
    ''' </summary>
    ''' <param name="json">The JSON string to be formatted.</param>
    ''' <returns>The formatted JSON string.</returns>
    Public Shared Function FormatJson(json As String) As String
        Try
            ' Desserializar a string JSON para um objeto dinâmico
            Dim parsedJson = JsonConvert.DeserializeObject(json)

            ' Re-serializar o objeto para uma string com formatação identada
            Return JsonConvert.SerializeObject(parsedJson, Formatting.Indented)
        Catch ex As Exception
            Throw New ApplicationException("Error formatting JSON.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Converts a DataTable to a JSON string, writes it to the current HTTP response and returns it.
    ''' </summary>
    ''' <param name="dtSource">The DataTable to be converted to JSON.</param>
    ''' <returns>The JSON string representation of the DataTable.</returns>
    Public Shared Function DT2JSON(dtSource As DataTable) As String
        Try
            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ContentType = "application/json"
            ' Clonar o DataTable para garantir que estamos retornando uma estrutura correta
            Dim dt As DataTable = dtSource.Clone()

            ' Adicionar linhas e colunas do DataTable original ao clone
            For Each row As DataRow In dtSource.Rows
                Dim newRow As DataRow = dt.NewRow()
                For Each col As DataColumn In dtSource.Columns
                    If row.IsNull(col) Then
                        newRow(col.ColumnName) = DBNull.Value
                    Else
                        newRow(col.ColumnName) = row(col)
                    End If
                Next
                dt.Rows.Add(newRow)
            Next

            ' Converter o clone do DataTable para JSON
            Dim json As String = JsonConvert.SerializeObject(dt, Formatting.Indented)

            ' Retornar o JSON
            HttpContext.Current.Response.Write(json)
            HttpContext.Current.Response.End()
            Return json
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Converts a DataSet to a JSON string, writes it to the current HTTP response and returns it.
    ''' </summary>
    ''' <param name="dsSource">The DataSet to be converted to JSON.</param>
    ''' <returns>The JSON string representation of the DataSet.</returns>
    Public Shared Function DS2JSON(dsSource As DataSet) As String
        Try
            HttpContext.Current.Response.Clear()
            HttpContext.Current.Response.ContentType = "application/json"
            Dim ds As DataSet = New DataSet()

            For Each dt As DataTable In dsSource.Tables
                Dim tableClone = dt.Clone()

                For Each row As DataRow In dt.Rows
                    Dim newRow As DataRow = tableClone.NewRow()
                    For Each col As DataColumn In dt.Columns
                        If row.IsNull(col) Then
                            newRow(col.ColumnName) = DBNull.Value
                        Else
                            newRow(col.ColumnName) = row(col)
                        End If
                    Next
                    tableClone.Rows.Add(newRow)
                Next

                ds.Tables.Add(tableClone)
            Next

            Dim json As String = JsonConvert.SerializeObject(ds, Formatting.Indented)

            HttpContext.Current.Response.Write(json)
            HttpContext.Current.Response.End()
            Return json
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes a DataSet as XML to the current HTTP response.
    ''' </summary>
    ''' <param name="ds">The DataSet to be converted to XML.</param>
    Public Shared Sub DS2XML(ds As DataSet)
        Try
            If ds IsNot Nothing AndAlso ds.Tables.Count > 0 Then
                HttpContext.Current.Response.ContentType = "text/xml"
                ds.WriteXml(HttpContext.Current.Response.OutputStream)
            Else
                Throw New ApplicationException("The DataSet is empty or null.")
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while converting DataSet to XML.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a DataTable as XML to the current HTTP response.
    ''' </summary>
    ''' <param name="dt">The DataTable to be converted to XML.</param>
    Public Shared Sub DT2XML(dt As DataTable)
        Try
            If dt IsNot Nothing Then
                HttpContext.Current.Response.ContentType = "text/xml"
                dt.WriteXml(HttpContext.Current.Response.OutputStream)
            Else
                Throw New ApplicationException("The DataSet is empty or null.")
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while converting DataSet to XML.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a table to store a response message.
    ''' </summary>
    ''' <param name="responseMessage">The response message to be stored in the table.</param>
    ''' <returns>A DataTable containing the "Response" column with the specified response message.</returns>
    Public Shared Function ResponseDataTable(responseMessage As String) As DataTable
        Dim dt As New DataTable("Table")

        ' Add a column to the DataTable
        dt.Columns.Add("Response", GetType(String))

        ' Add a row to the DataTable
        Dim dr As DataRow = dt.NewRow()
        dr("Response") = responseMessage
        dt.Rows.Add(dr)

        Return dt
    End Function

    Public Shared Function sql_Serials12DisCat(Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default, Optional WhereLike As String = Nothing) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .AppendLine(" SELECT DISTINCT Category  FROM [dbo].[aipsSerials12] ")
                .AppendLine(" AS [Category]")
                If Not WhereLike Is Nothing Then .AppendLine(" WHERE [Category] LIKE '%" & SqlText(WhereLike) & "%'")
                .AppendLine(" ORDER BY Category")

                If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.Default Then
                    .AppendLine(" ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                    .AppendLine(" FOR XML PATH ('Record')," & vbTab &
                            "ROOT ('Records'),TYPE, ELEMENTS XSINIL ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                    .AppendLine(" FOR JSON AUTO , INCLUDE_NULL_VALUES ")
                Else
                    .AppendLine("")
                End If
            End With

            ' Debugging: Print SQL and parameter values
            Console.WriteLine("DataSync.sql_Serials12DisCat")
            Console.WriteLine("sbSQL : " & sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_Serials12(ByVal Category As String, Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .AppendLine(" SELECT DISTINCT Title,Code  FROM [dbo].[aipsSerials12] ")
                .AppendLine(" AS [Category]")
                .AppendLine(" WHERE ")
                .AppendLine(" Category='" & SqlText(Category) & "'")
                .AppendLine(" ORDER BY  TITLE ")

                If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.Default Then
                    .AppendLine(" ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                    .AppendLine(" FOR XML PATH ('Record')," & vbTab &
                            "ROOT ('Records'),TYPE, ELEMENTS XSINIL ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                    .AppendLine(" FOR JSON AUTO , INCLUDE_NULL_VALUES ")
                Else
                    .AppendLine("")
                End If
            End With

            ' Debugging: Print SQL and parameter values
            Console.WriteLine("DataSync.sql_Serials12")
            Console.WriteLine("Category : " & Category)
            Console.WriteLine("sbSQL : " & sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_Serials12SCS(ByVal Category As String, ByVal CategoryCode As String, Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .AppendLine(" SELECT DISTINCT SubCategoryTitle  FROM [dbo].[aipsSerials12SCS] ")
                .AppendLine(" AS [SubCategory]")
                .AppendLine(" WHERE ")
                .AppendLine(" Category='" & SqlText(Category) & "'")
                .AppendLine(" AND ")
                .AppendLine(" CategoryCode='" & SqlText(CategoryCode) & "'")
                .AppendLine(" ORDER BY  SubCategoryTitle ")

                If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.Default Then
                    .AppendLine(" ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                    .AppendLine(" FOR XML PATH ('Record')," & vbTab &
                            "ROOT ('Records'),TYPE, ELEMENTS XSINIL ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                    .AppendLine(" FOR JSON AUTO , INCLUDE_NULL_VALUES ")
                Else
                    .AppendLine("")
                End If
            End With

            ' Debugging: Print SQL and parameter values
            Console.WriteLine("DataSync.sql_Serials12SCS")
            Console.WriteLine("Category : " & Category)
            Console.WriteLine("CategoryCode : " & CategoryCode)
            Console.WriteLine("sbSQL : " & sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_LVFromType(Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            ' Construct the SQL command with literal values directly in the string
            With sbSQL
                .AppendLine("SELECT 'Locations' AS FROMTYPE,")
                .AppendLine("[PK_aipsSerialsActiveLocations] AS [FROMUI],")
                .AppendLine("[LocationCode] AS [FROMCODE],")
                .AppendLine("[Title] AS [FROMTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveLocations]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Departments' AS FROMTYPE,")
                .AppendLine("[PK_aipsSerialsActiveDepartments] AS [FROMUI],")
                .AppendLine("[DepartmentCode] AS [FROMCODE],")
                .AppendLine("[Title] AS [FROMTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveDepartments]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Customers' AS FROMTYPE,")
                .AppendLine("[PK_aipsSerialsActiveCustomers] AS [FROMUI],")
                .AppendLine("[CustomerCode] AS [FROMCODE],")
                .AppendLine("[Title] AS [FROMTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveCustomers]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Suppliers' AS FROMTYPE,")
                .AppendLine("[PK_aipsSerialsActiveSuppliers] AS [FROMUI],")
                .AppendLine("[SupplierCode] AS [FROMCODE],")
                .AppendLine("[Title] AS [FROMTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveSuppliers]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Employees' AS FROMTYPE,")
                .AppendLine("[PK_aipsSerialsActiveEmployees] AS [FROMUI],")
                .AppendLine("[EmployeeCode] AS [FROMCODE],")
                .AppendLine("[Title] AS [FROMTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveEmployees]")
                .AppendLine("ORDER BY FROMTYPE, FROMTITLE")

                ' Appending the response format directly
                Select Case APIResponse
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.XML
                        .AppendLine("FOR XML PATH ('Record'), ROOT ('Records'), TYPE, ELEMENTS XSINIL")
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.JSON
                        .AppendLine("FOR JSON AUTO, INCLUDE_NULL_VALUES")
                    Case Else
                        .AppendLine("")
                End Select
            End With

            ' Debugging: Print SQL string
            Console.WriteLine("Generated SQL: " & sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_LVTOType(Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            ' Construct the SQL command with literal values directly in the string
            With sbSQL
                .AppendLine("SELECT 'Locations' AS TOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveLocations] AS [TOUI],")
                .AppendLine("[LocationCode] AS [TOCODE],")
                .AppendLine("[Title] AS [TOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveLocations]")
                .AppendLine("WHERE MxCmp = '" & SOLLEZA.RASSas.MxCmp.ToString() & "'")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Departments' AS TOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveDepartments] AS [TOUI],")
                .AppendLine("[DepartmentCode] AS [TOCODE],")
                .AppendLine("[Title] AS [TOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveDepartments]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Customers' AS TOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveCustomers] AS [TOUI],")
                .AppendLine("[CustomerCode] AS [TOCODE],")
                .AppendLine("[Title] AS [TOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveCustomers]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Suppliers' AS TOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveSuppliers] AS [TOUI],")
                .AppendLine("[SupplierCode] AS [TOCODE],")
                .AppendLine("[Title] AS [TOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveSuppliers]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Employees' AS TOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveEmployees] AS [TOUI],")
                .AppendLine("[EmployeeCode] AS [TOCODE],")
                .AppendLine("[Title] AS [TOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveEmployees]")
                .AppendLine("WHERE MxCmp = '" & SOLLEZA.RASSas.MxCmp.ToString() & "'")
                .AppendLine("ORDER BY TOTYPE, TOTITLE")

                ' Appending the response format directly
                Select Case APIResponse
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.XML
                        .AppendLine("FOR XML PATH ('Record'), ROOT ('Records'), TYPE, ELEMENTS XSINIL")
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.JSON
                        .AppendLine("FOR JSON AUTO, INCLUDE_NULL_VALUES")
                    Case Else
                        .AppendLine("")
                End Select
            End With

            ' Debugging: Print SQL string
            Console.WriteLine("Generated SQL: " & sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_UnitID(Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            ' Construct the SQL command with literal values directly in the string
            With sbSQL
                .AppendLine("SELECT 'Rooms' AS UnitType,")
                .AppendLine("[PK_aipsSerialsActiveRooms] AS [UnitUI],")
                .AppendLine("[RoomCode] AS [UnitCode],")
                .AppendLine("[Title] AS [UnitTitle]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveRooms]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Tables' AS UnitType,")
                .AppendLine("[PK_aipsSerialsActiveTables] AS [UnitUI],")
                .AppendLine("[TableCode] AS [UnitCode],")
                .AppendLine("[Title] AS [UnitTitle]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveTables]")
                .AppendLine("ORDER BY UnitType, UnitTitle")

                ' Appending the response format directly
                Select Case APIResponse
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.XML
                        .AppendLine("FOR XML PATH ('Record'), ROOT ('Records'), TYPE, ELEMENTS XSINIL")
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.JSON
                        .AppendLine("FOR JSON AUTO, INCLUDE_NULL_VALUES")
                    Case Else
                        .AppendLine("")
                End Select
            End With

            ' Debugging: Print SQL string
            Console.WriteLine("Generated SQL: " & sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_LVBILLTO(Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            ' Construct the SQL command with literal values directly in the string
            With sbSQL
                .AppendLine("SELECT 'Customers' AS BILLTOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveCustomers] AS [BILLTOUI],")
                .AppendLine("[CustomerCode] AS [BILLTOCODE],")
                .AppendLine("[Title] AS [BILLTOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveCustomers]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Suppliers' AS BILLTOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveSuppliers] AS [BILLTOUI],")
                .AppendLine("[SupplierCode] AS [BILLTOCODE],")
                .AppendLine("[Title] AS [BILLTOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveSuppliers]")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Employees' AS BILLTOTYPE,")
                .AppendLine("[PK_aipsSerialsActiveEmployees] AS [BILLTOUI],")
                .AppendLine("[EmployeeCode] AS [BILLTOCODE],")
                .AppendLine("[Title] AS [BILLTOTITLE]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveEmployees]")
                .AppendLine("WHERE MxCmp = '" & SOLLEZA.RASSas.MxCmp.ToString() & "'")
                .AppendLine("ORDER BY BILLTOTYPE, BILLTOTITLE")

                ' Appending the response format directly
                Select Case APIResponse
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.XML
                        .AppendLine("FOR XML PATH ('Record'), ROOT ('Records'), TYPE, ELEMENTS XSINIL")
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.JSON
                        .AppendLine("FOR JSON AUTO, INCLUDE_NULL_VALUES")
                    Case Else
                        .AppendLine("")
                End Select
            End With

            ' Debugging: Print SQL string
            Console.WriteLine("Generated SQL: " & sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_SelectData1(ByVal TableName As String, ByVal UI As String, Optional ByVal Category As String = Nothing, Optional ByVal SubCategory As String = Nothing, Optional ByVal Columns As String = Nothing,
                                       Optional ByVal OrderBy As String = Nothing,
                                       Optional ByVal BeginDate As Date = Nothing,
                                       Optional ByVal EndDate As Date = Nothing,
                                       Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default,
                                       Optional ByVal Location As Boolean = False) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .AppendLine("SELECT  ")
                If Columns Is Nothing Or String.IsNullOrEmpty(Columns) Then
                    .AppendLine(" * ")
                Else
                    .AppendLine(Columns)
                End If
                .AppendLine("  FROM ")
                .AppendLine(TableName)

                .AppendLine("WHERE 1=1")

                If Not String.IsNullOrEmpty(UI.ToString.Trim) Then
                    .AppendLine("AND (")
                    .AppendLine("PK_" & TableName & " = '" & SqlText(UI.ToString) & "'")
                    If TableName = "aipsSerialsActiveCompany" Then
                        .AppendLine("OR EntityID = '" & SqlText(UI.ToString) & "'")
                    End If

                    .AppendLine("OR MxCmp = '" & SqlText(UI.ToString) & "'")
                    If (Location = True) Then
                        .AppendLine("OR MxLoc = '" & SqlText(UI.ToString) & "'")
                    End If

                    .AppendLine("OR MxAU = '" & SqlText(UI.ToString) & "'")
                    .AppendLine("OR TransUI = '" & SqlText(UI.ToString) & "'")
                    .AppendLine(")")
                End If

                If Category IsNot Nothing Then
                    .AppendLine(" AND ")
                    .AppendLine(" Category = '" & SqlText(Category.ToString.Trim) & "'")
                    If SubCategory IsNot Nothing Then
                        .AppendLine(" AND ")
                        .AppendLine(" SubCategory = '" & SqlText(SubCategory.ToString.Trim) & "'")
                    End If
                End If
                If BeginDate <> Nothing AndAlso BeginDate <> Nothing Then
                    .AppendLine("AND Date >= '" & BeginDate.ToString("yyyy-MM-dd 00:00:00") & "'")
                End If

                If EndDate <> Nothing AndAlso EndDate <> Nothing Then
                    .AppendLine("AND Date <= '" & EndDate.ToString("yyyy-MM-dd 23:59:59") & "'")
                End If
                .AppendLine(" AND Status='a'  ")
                If OrderBy IsNot Nothing Then
                    .AppendLine(" ORDER BY ")
                    .AppendLine(OrderBy.ToString.Trim)
                Else
                    .AppendLine(" ORDER BY Title")
                End If

                If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.Default Then
                    .AppendLine(" ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                    .AppendLine(" FOR XML PATH ('Record')," & vbTab &
                            "ROOT ('Records'),TYPE, ELEMENTS XSINIL ")
                ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                    .AppendLine(" FOR JSON AUTO , INCLUDE_NULL_VALUES ")
                Else
                    .AppendLine("")
                End If
            End With


            Console.WriteLine("DataSync.sql_SelectData1")

            Console.WriteLine("TableName : " & TableName)
            Console.WriteLine("UI : " & UI)
            Console.WriteLine("Category : " & Category)
            Console.WriteLine("SubCategory : " & SubCategory)
            Console.WriteLine("Columns : " & Columns)
            Console.WriteLine("OrderBy : " & OrderBy)
            Console.WriteLine("BeginDate : " & BeginDate.ToLongDateString)
            Console.WriteLine("EndDate : " & EndDate.ToLongDateString)

            Console.WriteLine("sbSQL")
            Console.WriteLine(sbSQL.ToString)

            Return sbSQL.ToString

        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Shared Function sql_SelectData2(ByVal masterTableName As String, ByVal detailTableName As String, ByVal UI As String,
                                           Optional ByVal Category As String = Nothing,
                                           Optional ByVal SubCategory As String = Nothing,
                                           Optional ByVal Columns As String = Nothing, Optional ByVal OrderBy As String = Nothing,
                                           Optional ByVal BeginDate As Date = Nothing, Optional ByVal EndDate As Date = Nothing,
                                           Optional ByVal APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.Default) As String
        Try
            Dim sbSQL As New System.Text.StringBuilder

            With sbSQL
                .AppendLine("SELECT ")
                If Columns Is Nothing Or String.IsNullOrEmpty(Columns) Then
                    .AppendLine(" m.*, d.* ")
                Else
                    .AppendLine(Columns)
                End If
                .AppendLine(" FROM " & masterTableName & " m ")
                .AppendLine(" JOIN " & detailTableName & " d ON m.PK_" & masterTableName & " = d.FK_" & masterTableName)
                .AppendLine("WHERE 1=1")

                If Not String.IsNullOrWhiteSpace(UI) Then
                    .AppendLine(" AND (m.PK_" & masterTableName & " = @UI OR m.MxCmp = @UI OR m.MxAU = @UI OR m.TransUI = @UI)")
                End If

                If Not String.IsNullOrWhiteSpace(Category) Then
                    .AppendLine(" AND m.Category = @Category")
                    If Not String.IsNullOrWhiteSpace(SubCategory) Then
                        .AppendLine(" AND m.SubCategory = @SubCategory")
                    End If
                End If

                If Not BeginDate = Nothing Then
                    .AppendLine(" AND m.Date >= @BeginDate")
                End If

                If Not EndDate = Nothing Then
                    .AppendLine(" AND m.Date <= @EndDate")
                End If

                .AppendLine(" AND m.Status = 'a'")

                If Not String.IsNullOrWhiteSpace(OrderBy) Then
                    .AppendLine(" ORDER BY " & OrderBy)
                End If

                Select Case APIResponse
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.XML
                        .AppendLine(" FOR XML PATH ('Record'), ROOT ('Records'), TYPE, ELEMENTS XSINIL ")
                    Case WebAPIResponse.MLWebAPIResponseConstEnum.JSON
                        .AppendLine(" FOR JSON AUTO, INCLUDE_NULL_VALUES ")
                    Case Else
                        ' No response format specified, proceed with regular query
                End Select
            End With

            Console.WriteLine(sbSQL.ToString())
            Return sbSQL.ToString()
        Catch ex As Data.SqlClient.SqlException
            Throw ex
        End Try
    End Function


    Public Shared Async Function InsertSystemLog(PK_Row As String,
                               FileNameImport As String,
                               SerialClient As String,
                               TransUI As String,
                               IPA As String,
                               PCID As String,
                               LCDN As String,
                               UserName As String,
                               ComputerName As String,
                               SystemFamily As String,
                               SystemManufacturer As String,
                               SystemProductName As String,
                               SystemSKU As String,
                               SystemVersion As String,
                               OSFullName As String,
                               OSPlatform As String,
                               OSVersion As String) As Task(Of String)


        Dim params As New Dictionary(Of String, Object) From {
            {"@PK_RowReplacing", Utils.Guid_GetModuleGuid(Utils.ModulesConstants.Logs, Utils.LogsGuidConstants.SystemLogs)},
            {"@FileNameImport", FileNameImport},
            {"@Type", "rws"},
            {"@FromUI", "SystemLog"},
            {"@FromTitle", "SystemLog"},
            {"@ToUI", SerialClient},
            {"@ToTitle", SerialClient},
            {"@MxCmp", SerialClient},
            {"@MxLoc", SerialClient},
            {"@MxAU", SerialClient},
            {"@Date", DateTime.Now},
            {"@TransUI", TransUI},
            {"@TransTitle", "Version Start"},
            {"@IPA", IPA},
            {"@PCID", PCID},
            {"@LCDN", LCDN},
            {"@UserName", UserName},
            {"@ComputerName", ComputerName},
            {"@SystemFamily", SystemFamily},
            {"@SystemManufacturer", SystemManufacturer},
            {"@SystemProductName", SystemProductName},
            {"@SystemSKU", SystemSKU},
            {"@SystemVersion", SystemVersion},
            {"@OSFullName", OSFullName},
            {"@OSPlatform", OSPlatform},
            {"@OSVersion", OSVersion}
        }

        Return Await Utils.ExecuteWebAPI2(Of String)("ZENVETRO.CALRATRO6000.Services.Logs.SystemLog_InsertUser", params)

    End Function

    Private Shared Function FormatValue(value As Object) As String
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return "NULL"
        ElseIf TypeOf value Is String OrElse TypeOf value Is DateTime Then
            Return "'" & value.ToString().Replace("'", "''") & "'"
        ElseIf TypeOf value Is Boolean Then
            Return If(CBool(value), "1", "0")
        Else
            Return value.ToString()
        End If
    End Function

    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

End Class
