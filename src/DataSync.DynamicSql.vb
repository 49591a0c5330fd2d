Imports System.Data.SqlClient
Imports System.Xml
Imports System.Reflection
Imports System.Net
Partial Public Class DataSync
    Public Shared Async Function GetDataTableAsync(sqlCommand As String, Optional sCS As String = Nothing) As Task(Of DataTable)
        Console.Write($"sqlCommand : {System.Reflection.MethodBase.GetCurrentMethod().Name}{Environment.NewLine}{sqlCommand}")
        Try
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Dim dtResult As New DataTable
            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand("ExecuteDynamicSQL", sqlConnection1)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@SqlCommand", SqlDbType.NVarChar)).Value = sqlCommand
                    Try
                        Await sqlConnection1.OpenAsync
                        Using reader As SqlDataReader = Await cmd.ExecuteReaderAsync()
                            ' DataTable.Load reads the current result set. Any further result sets
                            ' the procedure returns are left unread when the reader is disposed,
                            ' so only the first reaches the caller.
                            dtResult.Load(reader)
                        End Using
                    Catch ex As Exception
                        ' A bare Throw rethrows the same exception object. The Finally below
                        ' closes the connection while it propagates.
                        Throw
                    Finally
                        ' This Close runs whether the read succeeded or threw, and it runs before
                        ' the Using blocks dispose the command and the connection.
                        sqlConnection1.Close()
                    End Try
                End Using
            End Using
            Return dtResult
        Catch ex As SqlException
            ' A SqlException raised anywhere in the body is caught here and thrown again to the
            ' caller, including one from opening the connection or from the inner Catch.
            ' Exceptions of other types are not caught here and pass straight out.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Takes the same path as GetDataTableAsync, but keeps every result set the procedure returns.
    ''' Each result set becomes its own DataTable, added to the DataSet in the order the server
    ''' sends them.
    ''' </summary>
    Public Shared Async Function GetDataSetAsync(sqlCommand As String, Optional sCS As String = Nothing) As Task(Of DataSet)
        Try
            Console.Write($"sqlCommand : {System.Reflection.MethodBase.GetCurrentMethod().Name}{Environment.NewLine}{sqlCommand}")
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Dim dsResult As New DataSet
            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand("ExecuteDynamicSQL", sqlConnection1)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@SqlCommand", SqlDbType.NVarChar)).Value = sqlCommand
                    Try
                        Await sqlConnection1.OpenAsync
                        Using reader As SqlDataReader = Await cmd.ExecuteReaderAsync()
                            ' Each DataTable.Load consumes one result set and moves the reader to
                            ' the next, and after the last set it closes the reader, which ends
                            ' the loop. For example, a batch with two SELECT statements yields
                            ' Tables(0) and Tables(1).
                            Do
                                Dim dtResult As New DataTable
                                dtResult.Load(reader)
                                dsResult.Tables.Add(dtResult)
                            Loop While Not reader.IsClosed
                        End Using
                    Catch ex As Exception
                        Throw
                    Finally
                        sqlConnection1.Close()
                    End Try
                End Using
            End Using
            Return dsResult
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Runs the SQL through ExecuteDynamicSQL and returns the first column of the first row as
    ''' text. Convert.ToString turns both Nothing (no rows) and DBNull (a SQL NULL) into an empty
    ''' string, so the caller cannot tell these two cases apart.
    ''' </summary>
    Public Shared Async Function ExcecuteSQLCommand(sqlCommand As String, Optional sCS As String = Nothing) As Task(Of String)
        Try
            Console.Write($"sqlCommand : {System.Reflection.MethodBase.GetCurrentMethod().Name}{Environment.NewLine}{sqlCommand}")
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand("ExecuteDynamicSQL", sqlConnection1)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@SqlCommand", SqlDbType.NVarChar)).Value = sqlCommand
                    ' There is no Finally here. The Using blocks close the connection when Return
                    ' or an exception leaves them.
                    Await sqlConnection1.OpenAsync()
                    Return Convert.ToString(Await cmd.ExecuteScalarAsync())
                End Using
            End Using
        Catch ex As SqlException
            ' Every failure leaves this method wrapped in an ApplicationException, whose message
            ' carries the original text and whose InnerException holds the original exception. A
            ' caller catching SqlException will therefore never see one from this method.
            Throw New ApplicationException("An SQL error occurred: " & ex.Message, ex) ' Centralized error handling
        Catch ex As Exception
            Throw New ApplicationException("An error occurred: " & ex.Message, ex)
        End Try
    End Function
    Public Shared Async Function SelectRecordByPK(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, Optional sCS As String = Nothing) As Task(Of DataTable)
        Try
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Dim dtResult As New DataTable
            Dim sqlCommand As New Text.StringBuilder
            With sqlCommand
                .Append("SELECT * FROM ")
                .Append(QuoteSqlName(tableName))
                .Append(" WHERE ")
                .Append(QuoteSqlName(primaryKeyColumn))
                .Append(" = @PrimaryKeyValue")
            End With

            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand(sqlCommand.ToString(), sqlConnection1)
                    ' The key is always sent as NVarChar, so the server applies its
                    ' type-precedence rules when comparing it with the column. A value like "abc"
                    ' against an int column fails conversion and surfaces as a SqlException.
                    cmd.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue
                    Try
                        Await sqlConnection1.OpenAsync
                        Using reader As SqlDataReader = Await cmd.ExecuteReaderAsync()
                            dtResult.Load(reader)
                        End Using
                    Catch ex As Exception
                        Throw
                    Finally
                        sqlConnection1.Close()
                    End Try
                End Using
            End Using
            Return dtResult
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the same shape of result as SelectRecordByPK. Here the table name, column name and
    ''' key value are all passed as NVarChar parameters to the stored procedure
    ''' SelectRecordByPrimaryKey, so how the names are used is decided by that procedure.
    ''' </summary>
    Public Shared Async Function SelectRecordByPrimaryKey(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, Optional sCS As String = Nothing) As Task(Of DataTable)
        Try
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Dim dtResult As New DataTable
            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand("SelectRecordByPrimaryKey", sqlConnection1)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@TableName", SqlDbType.NVarChar)).Value = tableName
                    cmd.Parameters.Add(New SqlParameter("@PrimaryKeyColumn", SqlDbType.NVarChar)).Value = primaryKeyColumn
                    cmd.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue
                    Try
                        Await sqlConnection1.OpenAsync
                        Using reader As SqlDataReader = Await cmd.ExecuteReaderAsync()
                            dtResult.Load(reader)
                        End Using
                    Catch ex As Exception
                        Throw
                    Finally
                        sqlConnection1.Close()
                    End Try
                End Using
            End Using
            Return dtResult
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Runs sCommand as plain text, since CommandType keeps its default, and returns the raw
    ''' scalar. The result is Nothing when no row comes back and DBNull.Value when the first column
    ''' is SQL NULL.
    ''' </summary>
    Public Shared Async Function ExecuteScalarSQL(sCommand As String, Optional ByVal _SQLParamsList As Dictionary(Of String, Object) = Nothing, Optional ByVal sCS As String = Nothing) As Task(Of Object)
        Try
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Dim sqlResult = Nothing
            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand(sCommand, sqlConnection1)
                    If _SQLParamsList IsNot Nothing Then
                        For Each kvp In _SQLParamsList
                            ' AddWithValue infers each parameter's SQL type from its .NET value.
                            ' The dictionary keys name the placeholders used in sCommand, for
                            ' example {"@Id", 5} for SELECT Name FROM T WHERE Id = @Id.
                            cmd.Parameters.AddWithValue(kvp.Key, kvp.Value)
                        Next
                    End If
                    Try
                        Await sqlConnection1.OpenAsync()
                        sqlResult = Await cmd.ExecuteScalarAsync()
                    Catch ex As Exception
                        Throw
                    Finally
                        sqlConnection1.Close()
                    End Try
                End Using
            End Using
            Return sqlResult
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Passes the three values to the stored procedure ExecuteDynamicDelete and returns the count
    ''' that ExecuteNonQuery reports. That count depends on the procedure; it comes back as -1 when
    ''' the server reports no row counts, for example under SET NOCOUNT ON.
    ''' </summary>
    Public Shared Async Function ExecuteDynamicDelete(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, Optional sCS As String = Nothing) As Task(Of Integer)
        Try
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Dim rowsAffected As Integer = 0
            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand("ExecuteDynamicDelete", sqlConnection1)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add(New SqlParameter("@TableName", SqlDbType.NVarChar)).Value = tableName
                    cmd.Parameters.Add(New SqlParameter("@PrimaryKeyColumn", SqlDbType.NVarChar)).Value = primaryKeyColumn
                    cmd.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue
                    Try
                        Await sqlConnection1.OpenAsync()
                        rowsAffected = Await cmd.ExecuteNonQueryAsync()
                    Catch ex As Exception
                        Throw
                    Finally
                        sqlConnection1.Close()
                    End Try
                End Using
            End Using
            Return rowsAffected
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    Public Shared Async Function DeleteRecordByPK(tableName As String, primaryKeyColumn As String, primaryKeyValue As String, Optional sCS As String = Nothing) As Task(Of Integer)
        Try
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            Dim rowsAffected As Integer = 0
            Using sqlConnection1 As New SqlConnection(sCS)
                Using cmd As New SqlClient.SqlCommand("DELETE FROM " & QuoteSqlName(tableName) & " WHERE " & QuoteSqlName(primaryKeyColumn) & " = @PrimaryKeyValue", sqlConnection1)
                    cmd.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue
                    Try
                        Await sqlConnection1.OpenAsync()
                        rowsAffected = Await cmd.ExecuteNonQueryAsync()
                    Catch ex As Exception
                        Throw
                    Finally
                        sqlConnection1.Close()
                    End Try
                End Using
            End Using
            Return rowsAffected
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Quotes a one-part or multi-part name one dot-separated part at a time, so each part becomes
    ''' exactly one bracketed identifier. Passing Nothing makes Split throw before any quoting
    ''' happens.
    ''' </summary>
    Private Shared Function QuoteSqlName(name As String) As String
        Dim parts As String() = name.Split("."c)
        Using builder As New SqlCommandBuilder()
            For i As Integer = 0 To parts.Length - 1
                Dim part As String = parts(i).Trim()
                ' A part that is already bracketed is unwrapped first, with doubled ]] turned back
                ' into ], so that quoting it again does not nest brackets. For example,
                ' "[My]]Tab]" becomes My]Tab and then "[My]]Tab]" again.
                If part.Length >= 2 AndAlso part.StartsWith("[") AndAlso part.EndsWith("]") Then
                    part = part.Substring(1, part.Length - 2).Replace("]]", "]")
                End If
                ' SqlCommandBuilder.QuoteIdentifier wraps the part in [ and ] and doubles any ]
                ' inside it. A plain "Orders" becomes "[Orders]", and an empty part becomes "[]".
                parts(i) = builder.QuoteIdentifier(part)
            Next
        End Using
        ' The parts are joined again with single dots. Because each part was trimmed, " dbo .
        ' Orders " gives "[dbo].[Orders]".
        Return String.Join(".", parts)
    End Function
    ''' <summary>
    ''' Passes the table name, the column names joined with ", " and the values joined with ", "
    ''' (each formatted by FormatValue) to the stored procedure ExecuteDynamicInsert. For example,
    ''' the columns {"Name","Qty"} become "Name, Qty". The method has no Try block, so any exception
    ''' reaches the caller unchanged, and it returns no result.
    ''' </summary>
    Public Shared Async Function ExecuteDynamicInsert(tableName As String, columns As List(Of String), values As List(Of Object), Optional sCS As String = Nothing) As Task
        If sCS Is Nothing Then
            sCS = SOLLEZA.CS
        End If
        Dim columnList As String = String.Join(", ", columns)
        Dim valueList As String = String.Join(", ", values.Select(Function(v) FormatValue(v)))

        Using sqlConnection1 As New SqlClient.SqlConnection(sCS)
            Using cmd As New SqlClient.SqlCommand("ExecuteDynamicInsert", sqlConnection1)
                cmd.CommandType = CommandType.StoredProcedure
                cmd.Parameters.AddWithValue("@TableName", tableName)
                cmd.Parameters.AddWithValue("@ColumnList", columnList)
                cmd.Parameters.AddWithValue("@ValueList", valueList)
                Await sqlConnection1.OpenAsync()
                Await cmd.ExecuteNonQueryAsync()
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Does not open a connection. Instead it posts the SQL text, the connection string, the
    ''' culture and the output format name as form fields to ExecuteDynamicSQLDS.aspx at the address
    ''' in SOLLEZA.RASOnBoard.RASDATASYNC, then parses the reply according to OUTPUT. A blank or
    ''' whitespace reply reaches the end of the function without a Return, so the caller receives
    ''' Nothing.
    ''' </summary>
    Public Shared Async Function GetDataTableByPrimaryKeyAsync(sqlCommand As String, Optional sCS As String = Nothing, Optional Selected_Culture As String = "en-US", Optional OUTPUT As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.JSON) As Task(Of DataTable)
        Try
            Console.Write($"sqlCommand : {Environment.NewLine}{sqlCommand}")
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            ' Only Nothing is replaced by "en-US". An empty string is posted as given.
            If Selected_Culture Is Nothing Then
                Selected_Culture = "en-US"
            End If
            ' The server receives the enum member's name in upper case, for example "JSON" or
            ' "XML".
            Dim sOutput As String = OUTPUT.ToString.ToUpper
            Dim postData As New Dictionary(Of String, String)
            postData.Add("SQLCOMMAND", sqlCommand)
            postData.Add("CS", sCS)
            postData.Add("Selected_Culture", Selected_Culture)
            postData.Add("OUTPUT", sOutput)
            Console.Write($"postData : {Environment.NewLine}{postData.ToString}")
            Dim ResponseStr = Await HttpHelper.PostDataAsync(SOLLEZA.RASOnBoard.RASDATASYNC & "ExecuteDynamicSQLDS.aspx", postData)
            Console.Write($"ResponseStr : {MethodBase.GetCurrentMethod().Name}{Environment.NewLine}{ResponseStr}")
            If Not String.IsNullOrWhiteSpace(ResponseStr) Then
                If OUTPUT = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                    ' An XML reply keeps only the first table of the parsed DataSet, a JSON reply
                    ' is parsed by JSONOps.JSON2DTDICT, and any other OUTPUT value goes to
                    ' ResponseDataTable.
                    Return WebAPIResponse.XmlString2DataSet(ResponseStr).Tables(0)
                ElseIf OUTPUT = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                    Return JSONOps.JSON2DTDICT(ResponseStr)
                Else
                    Return ResponseDataTable(ResponseStr)
                End If
            End If
        Catch ex As SqlException
            ' SqlException and WebException are thrown again here. Errors of other types, such as
            ' parsing failures, are not caught and also reach the caller.
            Throw ex
        Catch ex As WebException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends the same form fields as GetDataTableByPrimaryKeyAsync, but posts them to
    ''' ExecuteDynamicSQLSTR.aspx and parses JSON replies with WebAPIResponse.JSON2DT. A blank reply
    ''' likewise returns Nothing.
    ''' </summary>
    Public Shared Async Function GetDataTableStrAsync(sqlCommand As String, Optional sCS As String = Nothing, Optional Selected_Culture As String = "en-US", Optional OUTPUT As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.JSON) As Task(Of DataTable)
        Try
            Console.Write($"sqlCommand : {MethodBase.GetCurrentMethod().Name}{Environment.NewLine}{sqlCommand}")
            If sCS Is Nothing Then
                sCS = SOLLEZA.CS
            End If
            If Selected_Culture Is Nothing Then
                Selected_Culture = "en-US"
            End If
            Dim sOutput As String = OUTPUT.ToString.ToUpper
            Dim postData As New Dictionary(Of String, String)
            postData.Add("SQLCOMMAND", sqlCommand)
            postData.Add("CS", sCS)
            postData.Add("Selected_Culture", Selected_Culture)
            postData.Add("OUTPUT", sOutput)
            Console.Write($"postData : {Environment.NewLine}{postData.ToString}")
            Dim ResponseStr = Await HttpHelper.PostDataAsync(SOLLEZA.RASOnBoard.RASDATASYNC & "ExecuteDynamicSQLSTR.aspx", postData)
            Console.Write($"ResponseStr : {Environment.NewLine}{ResponseStr}")
            If Not String.IsNullOrWhiteSpace(ResponseStr) Then
                If OUTPUT = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                    ' As in the method above, only Tables(0) of the parsed XML is returned, and
                    ' any further tables in the reply are dropped.
                    Return WebAPIResponse.XmlString2DataSet(ResponseStr).Tables(0)
                ElseIf OUTPUT = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then
                    Return WebAPIResponse.JSON2DT(ResponseStr)
                Else
                    Return ResponseDataTable(ResponseStr)
                End If
            End If
        Catch ex As SqlException
            Throw ex
        Catch ex As WebException
            Throw ex
        End Try
    End Function
End Class
