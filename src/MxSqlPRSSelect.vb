Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Web

''' <summary>
''' Utility class for exporting a <see cref="System.Data.DataSet" /> to XML format.
''' </summary>
Public Class DataSetExporter
    ''' <summary>
    ''' Exports the given <paramref name="ds" /> to XML and writes it to the provided <paramref name="outputStream" />.
    ''' </summary>
    ''' <param name="ds">The <see cref="System.Data.DataSet" /> to be exported.</param>
    ''' <param name="outputStream">
    ''' The <see cref="System.IO.Stream" /> to which the XML output will be written. This
    ''' must be a writable stream, such as <see cref="System.IO.MemoryStream" /> or <see cref="System.IO.FileStream" />.
    ''' </param>
    ''' <param name="writeSchema">
    ''' Optional. Indicates whether to include the inline schema in the XML output.
    ''' Default value is True.
    ''' </param>
    ''' <exception cref="ApplicationException">
    ''' Thrown if the <paramref name="ds" /> is null, empty, or if an error occurs during the XML export process.
    ''' </exception>
    ''' <remarks>
    ''' This method assumes the stream passed in is open and writeable, and will not close
    ''' it. Callers should dispose of the stream appropriately.
    ''' </remarks>
    Public Shared Sub ExportDataSetToXml(ByVal ds As DataSet, ByVal outputStream As Stream, Optional ByVal writeSchema As Boolean = True)
        Try
            ' Validate input
            If (ds Is Nothing OrElse ds.Tables.Count = 0) Then Throw New ApplicationException("The dataset is empty or null.")

            ' Set XmlWriteMode based on whether schema should be included
            Dim mode As XmlWriteMode = If(writeSchema, XmlWriteMode.WriteSchema, XmlWriteMode.IgnoreSchema)

            ' Write the dataset to the output stream
            ds.WriteXml(outputStream, mode)
        Catch ex As Exception
            ' The validation exception is wrapped too. Callers therefore always receive
            ' ApplicationException, with the cause in InnerException.
            Throw New ApplicationException("An error occurred while exporting the DataSet to XML.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Must run inside an ASP.NET request, because the results are written as XML with schema to
    ''' HttpContext.Current.Response. The filled DataSet is returned.
    ''' </summary>
    Public Shared Function GetDataSetFromSqlCommand(ByVal Cmd As SqlCommand, ByVal _SqlConnection As SqlConnection) As DataSet
        Dim ds As New DataSet()

        Try
            Using da As New SqlDataAdapter(Cmd)
                Dim dsData As New DataSet()
                ' The connection must already be open. Fill leaves a closed connection closed, and
                ' ExecuteReader below needs it open.
                da.Fill(dsData)

                ' Retrieve the schema information using ExecuteReader with CommandBehavior.SchemaOnly
                Using reader As SqlDataReader = Cmd.ExecuteReader(CommandBehavior.SchemaOnly)
                    ' The schema table has one row per column of the first result set. Row i
                    ' therefore gives the BaseTableName of column i.
                    Dim schemaTable As DataTable = reader.GetSchemaTable()

                    ' Rename each table by combining TableName and TableAlias/ColumnAlias
                    For i As Integer = 0 To dsData.Tables.Count - 1
                        Dim dt As DataTable = dsData.Tables(i)

                        ' Retrieve the table name from the schema
                        Dim tableName As String = If(schemaTable IsNot Nothing AndAlso schemaTable.Rows.Count > i, schemaTable.Rows(i)("BaseTableName").ToString(), "UnknownTable")

                        ' Use table index for alias (0-based)
                        Dim tableAlias As String = "Alias" & i.ToString()

                        ' Rename the table as TableName_Alias_TableIndex
                        dt.TableName = tableName & "_" & tableAlias & "_" & i.ToString()
                    Next
                End Using

                ' Write the DataSet as usual
                dsData.WriteXml(HttpContext.Current.Response.OutputStream, XmlWriteMode.WriteSchema)
                ds = dsData

                ' Close SqlConnection safely
                If _SqlConnection.State = ConnectionState.Open Then
                    _SqlConnection.Close()
                End If
            End Using
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while processing the DataSet to XML.", ex)
        End Try

        Return ds
    End Function

End Class

''' <summary>
''' Each scalar helper closes the connection after reading, so one instance serves one scalar call.
''' </summary>
Public Class MxSqlPRSSelect
    Inherits MLClassInherit
    Public _sqlcs As String = String.Empty
    Private _SqlConnection As SqlConnection
    Private _sqlCmdTxt As String = String.Empty
    Public Cmd As SqlCommand

    ''' <summary>
    ''' A CS of Nothing selects SOLLEZA.CS. Any other value, including an empty string, is used as
    ''' given.
    ''' </summary>
    Public Sub New(ByVal sqlCmdTxt As String, Optional sqlCmdTyp As CommandType = CommandType.StoredProcedure, Optional ByVal CS As String = Nothing)
        Try
            ' Initialize
            If CS Is Nothing Then
                _sqlcs = SOLLEZA.CS
            Else
                _sqlcs = CS
            End If
            _sqlCmdTxt = sqlCmdTxt
            ' Set Connection
            _SqlConnection = New SqlConnection(_sqlcs)
            ' Open Connection
            _SqlConnection.Open()
            ' Intialize Command
            ' Create the SqlCommand object
            Cmd = New SqlCommand(_sqlCmdTxt, _SqlConnection)
            With Cmd
                .CommandType = sqlCmdTyp
                .CommandTimeout = 0
            End With
        Catch ex As SqlException
            Throw ex
        End Try
    End Sub
    Public Function SelectDS() As DataSet
        Try
            Using da As New SqlDataAdapter(Cmd)
                Using ds As New DataSet
                    da.Fill(ds)
                    SelectDS = ds
                End Using
            End Using
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectDT() As DataTable
        Try
            Using da As New SqlDataAdapter(Cmd)
                Dim dt As New DataTable
                da.Fill(dt)
                SelectDT = dt
            End Using
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectFirstDR() As DataRow
        Try
            ' With no rows, Rows(0) throws IndexOutOfRangeException. That exception is not a
            ' SqlException, so it passes through this Catch unchanged.
            Return SelectDT.Rows(0)
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' DataTable.Load reads the reader to its end. This helper does not close the connection.
    ''' </summary>
    Public Function SelectDR() As DataTable
        Try
            Dim dr As SqlDataReader
            Dim dt As New DataTable
            dr = Cmd.ExecuteReader()
            dt.Load(dr)
            Return dt
        Catch ex As SqlException
            Throw ex
        End Try
    End Function
    Public Function SelectScalar() As String
        Try
            ' No rows gives Nothing, and ToString then throws NullReferenceException. A NULL value
            ' gives "".
            SelectScalar = Cmd.ExecuteScalar().ToString()
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarInt16() As Short
        Try
            ' No rows gives 0, a NULL throws InvalidCastException, and values outside -32768 to
            ' 32767 throw OverflowException.
            SelectScalarInt16 = Convert.ToInt16(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarInt32() As Integer
        Try
            SelectScalarInt32 = Convert.ToInt32(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarInt64() As Long
        Try
            SelectScalarInt64 = Convert.ToInt64(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarBoolean() As Boolean
        Try
            ' No rows gives False. A NULL throws InvalidCastException.
            SelectScalarBoolean = Convert.ToBoolean(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarDateTime() As Date
        Try
            ' No rows gives DateTime.MinValue. A NULL throws InvalidCastException.
            SelectScalarDateTime = Convert.ToDateTime(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarDecimal() As Decimal
        Try
            ' No rows gives 0. A NULL throws InvalidCastException.
            SelectScalarDecimal = Convert.ToDecimal(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarDouble() As Double
        Try
            ' No rows gives 0. A NULL throws InvalidCastException.
            SelectScalarDouble = Convert.ToDouble(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarToBase64String() As String
        Try
            ' Example: the bytes 1, 2, 3 give "AQID". No rows gives Nothing, and ToBase64String
            ' then throws ArgumentNullException.
            SelectScalarToBase64String = Convert.ToBase64String(CType(Cmd.ExecuteScalar(), Byte()))
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function RecordExits() As Boolean
        Try
            ' Late-bound comparison: no rows (Nothing) counts as 0 and returns False. Any non-zero
            ' scalar returns True.
            If Cmd.ExecuteScalar <> 0 Then
                Return True
            End If
            Return False
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
    Public Function SelectScalarToByte() As String
        Try
            ' The byte is returned as text, so 200 gives "200". Values above 255 or below 0 throw
            ' OverflowException.
            SelectScalarToByte = Convert.ToByte(Cmd.ExecuteScalar())
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
End Class
