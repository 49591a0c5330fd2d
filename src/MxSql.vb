' Gives a program one class for reading from and writing to SQL Server through ADO.NET's
' SqlClient, in two styles. Most SP_SQLExecute_* instance methods share state: they put a USE line
' for ThisDatabase in front of the caller's SQL, record the text in LastSQLGenerated, and pass it
' as @ppSQL to the stored procedure [dbo].[spx__SQLP__SQLExecute] inside a transaction begun on
' ThisConnection. The caller must assign and open ThisConnection first, because none of those
' methods opens it. Other instance methods and the Shared methods take a connection string and
' open, use and close a connection of their own. Two enums feed command-text builders for @@
' system functions and SERVERPROPERTY values, whose results come back through
' SelectStringExecuteScalar, while the last Shared methods build SELECT and DELETE statements
' whose names pass through QuoteMultipartName and whose key value is always a parameter.
Imports System.Data.SqlClient
Imports System.Configuration
Imports System.Text

Public Class MxSql
#Region "MxSQL"
    ''' <summary>
    ''' Numbering starts at 1 and rises by one per member, ending at 33 for version;
    ''' SqlVariableCommandText turns each member into a SELECT of the @@ function with the same
    ''' name, so a new member needs a matching Case there or the builder returns Nothing for it.
    ''' </summary>
    Public Enum SqlVariableConstEnum As Integer
        connections = 1
        cpu_busy
        cursor_rows
        datefirst
        dbts
        [error]
        fetch_status
        [identity]
        idle
        io_busy
        langid
        language
        lock_timeout
        max_Connections
        max_Precision
        nestlevel
        options
        pack_received
        pack_sent
        packet_errors
        procid
        remserver
        [rowcount]
        servername
        servicename
        spid
        textsize
        timeticks
        total_errors
        total_read
        total_write
        trancount
        version
    End Enum
    ''' <summary>
    ''' Numbering starts at 3001 and rises by one, so the 32 members run from 3001 to 3032 and never
    ''' share a value with SqlVariableConstEnum's 1 to 33. SqlServerPropertyCommandText passes each
    ''' member's name as the SERVERPROPERTY argument; inserting a member shifts every later value.
    ''' </summary>
    Public Enum SqlServerPropertyConstEnum As Integer
        BuildClrVersion = 3001
        Collation
        CollationID
        ComparisonStyle
        ComputerNamePhysicalNetBIOS
        Edition
        EditionID
        EngineEdition
        HadrManagerStatus
        FilestreamShareName
        FilestreamEffectiveLevel
        InstanceName
        IsClustered
        IsFullTextInstalled
        IsHadrEnabled
        IsIntegratedSecurityOnly
        IsLocalDB
        IsSingleUser
        LCID
        LicenseType
        MachineName
        NumLicenses
        ProcessID
        ProductVersion
        ProductLevel
        ResourceLastUpdateDateTime
        ResourceVersion
        ServerName
        SqlCharSet
        SqlCharSetName
        SqlSortOrder
        SqlSortOrderName
    End Enum
    ''' <summary>
    ''' No explicit values, so members count from 0 in declaration order: Boolean is 0, String is 9
    ''' and ByteArray is 14. Inserting or reordering members changes the number of every member that
    ''' follows, which matters wherever these values are stored or compared as integers.
    ''' </summary>
    Public Enum DataTypeEnum
        [Boolean]
        [Byte]
        [Short]
        [Integer]
        [Long]
        [Single]
        [Double]
        [Decimal]
        [Char]
        [String]
        Guid
        DateTime
        [TimeSpan]
        [Object]
        ByteArray
    End Enum
    ''' <summary>
    ''' Also numbered implicitly from 0: Int is 0, NVarchar is 13 and Xml, the 26th member, is 25. A
    ''' new member belongs at the end if existing numeric values must stay the same.
    ''' </summary>
    Public Enum SqlDataTypeEnum
        [Int]
        [BigInt]
        [SmallInt]
        [TinyInt]
        [Bit]
        [Decimal]
        [Float]
        [Real]
        [Money]
        [SmallMoney]
        [Char]
        [VarChar]
        [NChar]
        [NVarchar]
        [Text]
        [NText]
        [Binary]
        [VarBinary]
        [Image]
        [Date]
        [DateTime]
        [DateTime2]
        [SmallDateTime]
        [Time]
        [UniqueIdentifier]
        [Xml]
    End Enum
    ''' <summary>
    ''' Creates the adapter, the data set and the connection-string dictionary, so those properties
    ''' start as objects rather than Nothing. ThisConnection, ThisDatabase and the name properties
    ''' stay Nothing until the caller sets them. Every ThisConnection-based method needs the
    ''' connection assigned, and all of them except CreateCommandExecuteNonQuery and the
    ''' ListTableProperties overloads need it already open.
    ''' </summary>
    Public Sub New()
        ThisAdapt = New SqlDataAdapter
        ThisDatSet = New DataSet
        ThisConnectionStringDict = New Dictionary(Of String, SqlConnectionStringBuilder)
    End Sub
#Region "Properties"
    ''' <summary>
    ''' Each SP_SQLExecute_* method stores the text it built here, USE line included, before calling
    ''' the server, so after a failure this still shows the batch that failed.
    ''' </summary>
    Public Property LastSQLGenerated As String
    ''' <summary>
    ''' Shared by the instance methods. The SP_SQLExecute_* methods call BeginTransaction on it,
    ''' which SqlClient allows only on an open connection. ListTableProperty, ListTableProperties
    ''' and the IfExistObject* methods close it when a SqlException occurs, so after such an error
    ''' it must be reopened.
    ''' </summary>
    Public Property ThisConnection As SqlConnection
    ''' <summary>
    ''' Written between brackets in the ' USE [name]' line that the SP_SQLExecute_* methods put in
    ''' front of their SQL when AddUseStatements is True; it is inserted as it stands, so the value
    ''' must read correctly inside [ ].
    ''' </summary>
    Public Property ThisDatabase As String
    Public Property ThisSchemaName As String
    Public Property ThisTableName As String
    ''' <summary>
    ''' SP_SQLExecute_Dataset_All appends this unquoted after ' SELECT * FROM ' and also uses it as
    ''' the name of the filled DataTable, so it must already be a valid FROM target such as
    ''' [dbo].[Orders].
    ''' </summary>
    Public Property ThisSchemaTableNames As String
    Public Property ThisExtsProperty As String
    ''' <summary>
    ''' SP_SQLExecute_Dataset_Updatable and both ListTableProperties overloads give this adapter a
    ''' new SelectCommand and fill through it. spx__SQLP__ColumnsConcatenate replaces it and leaves
    ''' it Nothing when it finishes, so a new adapter has to be assigned before those other methods
    ''' run again.
    ''' </summary>
    Public Property ThisAdapt As SqlDataAdapter
    ''' <summary>
    ''' Replaced by a new DataSet on each fill through ThisAdapt, so earlier results are not merged
    ''' into later ones; spx__SQLP__ColumnsConcatenate also leaves it Nothing.
    ''' </summary>
    Public Property ThisDatSet As DataSet
    Public Property ThisConnectionStringDict As Dictionary(Of String, SqlConnectionStringBuilder)
#End Region
    ''' <summary>
    ''' Holds "OK" after a successful ConnectionTest and the SqlException message after a failed
    ''' one; other exception types leave it as it was.
    ''' </summary>
    Public Property ConnectionTestException As String
    ''' <summary>
    ''' Opens a fresh connection from the given string, and reaching Open without error is the whole
    ''' test. Only SqlException is turned into a False result; any other exception is not caught
    ''' here.
    ''' </summary>
    Public Function ConnectionTest(ConnectionString As String) As Boolean
        'Test the connection.
        Dim Connection As SqlClient.SqlConnection = Nothing
        Dim IsConnected As Boolean = False
        Try
            Connection = New System.Data.SqlClient.SqlConnection(ConnectionString)
            Connection.Open()
            ' The Return below still runs the Finally block first, so the test connection is
            ' closed before True reaches the caller.
            ConnectionTestException = "OK"
            Return True
        Catch ex As SqlClient.SqlException
            ConnectionTestException = ex.Message
            Return False
        Finally
            ' Runs on both the True and the False path; a failed Open leaves the state Closed, so
            ' Close is called only for a connection that actually opened.
            If Connection.State = ConnectionState.Open Then
                Connection.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Runs cmdText as a text batch on a connection of its own. Fill opens the closed connection
    ''' and closes it again, so no explicit Open is needed. Each result set becomes one table, named
    ''' Table, Table1 and so on by the adapter's default naming.
    ''' </summary>
    Public Function SelectDataSetText(ConnectionString As String, cmdText As String) As DataSet
        Try
            Using sqlConnection1 As New SqlClient.SqlConnection(ConnectionString),
       cmd As New SqlClient.SqlCommand(cmdText, sqlConnection1)
                ' The With block only sets CommandType.Text, which is already a new SqlCommand's
                ' default.
                With cmd
                    .CommandType = CommandType.Text
                End With
                Using da As New SqlClient.SqlDataAdapter(cmd),
              ds As New DataSet
                    da.Fill(ds)
                    Return ds
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            ' Throw without an argument passes the SqlException on with its original stack trace;
            ' the Catch adds nothing else.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns only the first table of SelectDataSetText's result. If cmdText produces no result
    ''' set, Tables(0) raises IndexOutOfRangeException, which this SqlException handler does not
    ''' catch.
    ''' </summary>
    Public Function SelectDataTableText(ConnectionString As String, cmdText As String) As DataTable
        Try
            Return Me.SelectDataSetText(ConnectionString, cmdText).Tables(0)
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same body as SelectDataSetText, including CommandType.Text, so cmdText is sent as a batch. A
    ''' bare procedure name still executes, because T-SQL runs a procedure named as the first
    ''' statement of a batch, but any arguments must be written into the text.
    ''' </summary>
    Public Function SelectDataSetStoredProcedure(ConnectionString As String, cmdText As String) As DataSet
        Try
            Using sqlConnection1 As New SqlClient.SqlConnection(ConnectionString),
       cmd As New SqlClient.SqlCommand(cmdText, sqlConnection1)
                With cmd
                    .CommandType = CommandType.Text
                End With
                Using da As New SqlClient.SqlDataAdapter(cmd),
              ds As New DataSet
                    da.Fill(ds)
                    Return ds
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' First table of SelectDataSetStoredProcedure's result, with the same IndexOutOfRangeException
    ''' when nothing is returned.
    ''' </summary>
    Public Function SelectDataTableStoredProcedure(ConnectionString As String, cmdText As String) As DataTable
        Try
            Return Me.SelectDataSetStoredProcedure(ConnectionString, cmdText).Tables(0)
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' ExecuteScalar gives the first column of the first row and ignores the rest. The Object is
    ''' converted to String on return, so a query with no rows yields Nothing. A NULL value arrives
    ''' as DBNull, which VB cannot convert to String and rejects with InvalidCastException.
    ''' </summary>
    Public Function SelectStringExecuteScalar(ConnectionString As String, cmdText As String) As String
        'The function SELECTString is used to extract data from the database
        Try
            Using sqlConnection1 As New SqlClient.SqlConnection(ConnectionString),
            cmd As New SqlClient.SqlCommand(cmdText, sqlConnection1)
                With cmd
                    .CommandType = CommandType.Text
                    ' Unlike Fill, ExecuteScalar needs the connection already open; the Using
                    ' block closes it once the value is returned.
                    .Connection.Open()
                    Return .ExecuteScalar()
                End With
            End Using
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads every row with a data reader and keeps the named column's value as text, so the list
    ''' has one entry per row in result order. DBNull.ToString gives an empty entry for NULL, a
    ''' query with no rows gives an empty list, and an unknown column name raises
    ''' IndexOutOfRangeException on the first row.
    ''' </summary>
    Public Function SelectListString(ConnectionString As String, cmdText As String, Column As String) As List(Of String)
        Dim lstString As List(Of String)
        Try
            Using sqlConnection1 As New SqlClient.SqlConnection(ConnectionString),
            cmd As New SqlClient.SqlCommand(cmdText, sqlConnection1)
                With cmd
                    .CommandType = CommandType.Text
                    sqlConnection1.Open()
                    lstString = New List(Of String)
                    ' The reader is closed by its own Using before the connection is closed below.
                    Using dReader As SqlDataReader = .ExecuteReader
                        While dReader.Read
                            lstString.Add(dReader(Column).ToString())
                        End While
                    End Using
                End With
                sqlConnection1.Close()
            End Using
            Return lstString
        Catch ex As SqlException
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Queries sys.objects of the database the connection string selects and fetches every matching
    ''' row only to count them; one or more user tables gives True.
    ''' </summary>
    Public Function ExistsAnyTable(ConnectionString As String) As Boolean
        Try
            Dim SqlCommandText As String = "SELECT *  FROM sys.objects WHERE type_desc = 'USER_TABLE' "
            Dim dtTable As DataTable = SelectDataTableText(ConnectionString, SqlCommandText)
            If dtTable.Rows.Count >= 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Same pattern with type_desc SQL_STORED_PROCEDURE: True when the connected database holds at
    ''' least one stored procedure.
    ''' </summary>
    Public Function ExistsAnyProcedure(ConnectionString As String) As Boolean
        Try
            Dim SqlCommandText As String = "SELECT *  FROM sys.objects WHERE type_desc = 'SQL_STORED_PROCEDURE' "
            Dim dtTable As DataTable = SelectDataTableText(ConnectionString, SqlCommandText)
            If dtTable.Rows.Count >= 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Counts only type_desc SQL_SCALAR_FUNCTION, so a database whose only functions are
    ''' table-valued gives False.
    ''' </summary>
    Public Function ExistsAnyFunction(ConnectionString As String) As Boolean
        Try
            Dim SqlCommandText As String = "SELECT *  FROM sys.objects WHERE type_desc = 'SQL_SCALAR_FUNCTION' "
            Dim dtTable As DataTable = SelectDataTableText(ConnectionString, SqlCommandText)
            If dtTable.Rows.Count >= 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Runs queryString as text on ThisConnection and discards the affected-row count. It opens the
    ''' connection itself, so ThisConnection must be assigned and closed beforehand. The connection
    ''' stays open afterwards, which is the state the transaction-based SP_SQLExecute_* methods
    ''' expect.
    ''' </summary>
    Public Sub CreateCommandExecuteNonQuery(ByVal queryString As String)
        Dim command As New SqlCommand(queryString, Me.ThisConnection)
        command.Connection.Open()
        command.ExecuteNonQuery()
    End Sub
    ''' <summary>
    ''' Reads a whole table from the dbo schema through the server-side executor. Any ']' in
    ''' Table_Name is doubled so it stays inside the brackets: with ThisDatabase Sales and
    ''' Table_Name Order]s, the text becomes ' USE [Sales]', a new line, then ' SELECT * FROM
    ''' [dbo].[Order]]s]'. The rows land in a DataTable named after Table_Name.
    ''' </summary>
    Public Function SP_SQLExecute_Dataset_T(Table_Name As String, Optional ByVal AddUseStatements As Boolean = True) As DataSet
        Dim tName As String = Table_Name
        Dim sSQL As String = String.Format(" SELECT * FROM [dbo].[{0}]", Replace(Table_Name, "]", "]]"))
        ' The USE line goes first so the SELECT resolves in ThisDatabase instead of the
        ' connection's current database; passing False leaves the text as built.
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim ds As New DataSet
        ' The adapter's SelectCommand calls the stored procedure rather than the SQL itself; the
        ' built text travels as its @ppSQL argument.
        Dim da = New SqlClient.SqlDataAdapter("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        ' BeginTransaction raises InvalidOperationException when ThisConnection is closed, so the
        ' connection must be opened before this method is called; that failure happens before the
        ' Try.
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With da.SelectCommand
                .Transaction = transaction
                .CommandType = CommandType.StoredProcedure
                ' A CommandTimeout of 0 lets the call run without any time limit.
                .CommandTimeout = 0
                ' No size is given, so SqlClient takes the parameter's size from the assigned
                ' string.
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            ' The first result set becomes a table named tName; any further result sets from the
            ' batch are named tName1, tName2 and so on.
            da.Fill(ds, tName)
            Dim rVal As DataSet = ds
            ' Commit comes only after Fill has read every row, so the read happens entirely inside
            ' the transaction.
            transaction.Commit()
            Return rVal
        Catch SqlEx As SqlClient.SqlException
            Try
                ' Rollback sits in its own Try. If the rollback also fails, that SqlException
                ' leaves the method instead of the original one; otherwise the original error is
                ' rethrown below.
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            ds.Dispose()
            da.Dispose()
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Like SP_SQLExecute_Dataset_T but with a schema chosen by the caller, and both names get ']'
    ''' doubled: Schema_Name sales and Table_Name Orders give ' SELECT * FROM [sales].[Orders]'. The
    ''' DataTable is still named after Table_Name alone.
    ''' </summary>
    Public Function SP_SQLExecute_Dataset_ST(Schema_Name As String, Table_Name As String, Optional ByVal AddUseStatements As Boolean = True) As DataSet
        Dim tName As String = Table_Name
        Dim sSQL As String = String.Format(" SELECT * FROM [{0}].[{1}]", Replace(Schema_Name, "]", "]]"), Replace(Table_Name, "]", "]]"))
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim ds As New DataSet
        Dim da = New SqlClient.SqlDataAdapter("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        ' As in SP_SQLExecute_Dataset_T, ThisConnection must be open here, and a SqlException
        ' rolls the transaction back before the error is rethrown.
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With da.SelectCommand
                .Transaction = transaction
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            da.Fill(ds, tName)
            Dim rVal As DataSet = ds
            transaction.Commit()
            Return rVal
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            ds.Dispose()
            da.Dispose()
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Sends SQL written by the caller unchanged, apart from the optional USE line, through the
    ''' same procedure and transaction pattern. The first result set is named DefaultTableName, so
    ''' callers that look tables up by name should pass the name they expect.
    ''' </summary>
    Public Function SP_SQLExecute_Dataset(sSQL As String, Optional ByVal DefaultTableName As String = "DefaultTableName", Optional ByVal AddUseStatements As Boolean = True) As DataSet
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim ds As New DataSet
        Dim da = New SqlClient.SqlDataAdapter("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With da.SelectCommand
                .Transaction = transaction
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            da.Fill(ds, DefaultTableName)
            Dim rVal As DataSet = ds
            transaction.Commit()
            Return rVal
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            ds.Dispose()
            da.Dispose()
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Selects everything from ThisSchemaTableNames, which is inserted without quoting. With
    ''' ThisSchemaTableNames set to [dbo].[Orders], the SELECT line reads ' SELECT * FROM
    ''' [dbo].[Orders]' and the resulting table is named [dbo].[Orders], brackets included.
    ''' </summary>
    Public Function SP_SQLExecute_Dataset_All(Optional ByVal AddUseStatements As Boolean = True) As DataSet
        Dim sSQL As String = " SELECT * FROM " + ThisSchemaTableNames
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim ds As New DataSet
        Dim da = New SqlClient.SqlDataAdapter("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With da.SelectCommand
                .Transaction = transaction
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            da.Fill(ds, ThisSchemaTableNames)
            Dim rVal As DataSet = ds
            transaction.Commit()
            Return rVal
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            ds.Dispose()
            da.Dispose()
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Same procedure call as SP_SQLExecute_Dataset, but the fill goes through the instance's
    ''' ThisAdapt into a new ThisDatSet, so after return both the adapter and the set remain
    ''' reachable on the instance. The SqlCommand is built by hand and assigned as ThisAdapt's
    ''' SelectCommand before it is configured.
    ''' </summary>
    Public Function SP_SQLExecute_Dataset_Updatable(sSQL As String, Optional ByVal DefaultTableName As String = "DefaultTableName", Optional ByVal AddUseStatements As Boolean = True) As DataSet
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim lDatatable As New DataTable(DefaultTableName)
        Dim lSqlCommand As New SqlCommand
        Me.ThisAdapt.SelectCommand = lSqlCommand
        Dim transaction As SqlTransaction
        transaction = Me.ThisConnection.BeginTransaction()
        Try
            With lSqlCommand
                .CommandTimeout = 0
                .Transaction = transaction
                .Connection = Me.ThisConnection
                .CommandText = "[dbo].[spx__SQLP__SQLExecute]"
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            Me.ThisDatSet = New DataSet
            ' VB's = treats a Nothing string and an empty string alike, so either one takes the
            ' first branch; any other name labels the first result table in ThisDatSet.
            If DefaultTableName = Nothing Then
                Me.ThisAdapt.Fill(Me.ThisDatSet, 0)
            Else
                Me.ThisAdapt.Fill(Me.ThisDatSet, DefaultTableName)
            End If
            Dim rVal As DataSet = Me.ThisDatSet
            ' Commit follows the fill, as in the other dataset methods; a SqlException from either
            ' step rolls back first and is then rethrown.
            transaction.Commit()
            Return rVal
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            lSqlCommand.Dispose()
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Swaps every '*' in sSQL for scolumnname before the USE line is added, so 'SELECT * FROM t'
    ''' with scolumnname 'Id, Name' becomes 'SELECT Id, Name FROM t'. The replacement is purely
    ''' textual: a '*' anywhere else in the text, such as a multiplication or a comment, is replaced
    ''' too. The default '*' leaves the text unchanged.
    ''' </summary>
    Public Function SP_SQLExecute_Dataset_Column(sSQL As String, Optional ByVal DefaultTableName As String = "DefaultTableName", Optional scolumnname As String = "*", Optional ByVal AddUseStatements As Boolean = True) As DataSet
        sSQL = Replace(sSQL, "*", scolumnname)
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim ds As New DataSet
        Dim da = New SqlClient.SqlDataAdapter("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With da.SelectCommand
                .Transaction = transaction
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = Replace(sSQL, "*", scolumnname)
            End With
            da.Fill(ds, DefaultTableName)
            Dim rVal As DataSet = ds
            transaction.Commit()
            Return rVal
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            ds.Dispose()
            da.Dispose()
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Runs a non-query batch through the executor inside a transaction on the open ThisConnection.
    ''' It returns the count ExecuteNonQuery reports for the whole procedure call, which is -1 when
    ''' the executed statements report no row counts, for example under SET NOCOUNT ON.
    ''' </summary>
    Public Function SP_SQLExecute_Command(sSQL As String, Optional ByVal AddUseStatements As Boolean = True) As Integer
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim cmd = New SqlClient.SqlCommand("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With cmd
                .Transaction = transaction
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            ' Commit happens only after the whole batch has run, so a SqlException partway through
            ' rolls back the transaction and with it the batch's earlier changes.
            Dim rowsAffected As Integer = cmd.ExecuteNonQuery()
            transaction.Commit()
            Return rowsAffected
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Same call without a transaction, so each statement keeps its effect as the server runs it,
    ''' and nothing is rolled back when a later one fails. The connection must still be open; the
    ''' Catch only rethrows and the Finally is empty.
    ''' </summary>
    Public Function SP_SQLExecute_Command_NoTrans(sSQL As String, Optional ByVal AddUseStatements As Boolean = True) As Integer
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim cmd = New SqlClient.SqlCommand("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Try
            With cmd
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            Return cmd.ExecuteNonQuery()
        Catch SqlEx As SqlClient.SqlException
            Throw SqlEx
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Returns the first column of the first row as text. A uniqueidentifier value is formatted
    ''' with 'D', 32 hex digits in five hyphen-separated groups; any other value is converted to
    ''' String on return.
    ''' </summary>
    Public Function SP_SQLExecute_Scalar(sSQL As String, Optional ByVal AddUseStatements As Boolean = True) As String
        Try
            If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
            LastSQLGenerated = sSQL
            Dim cmd = New SqlClient.SqlCommand("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
            Dim transaction As SqlTransaction
            transaction = Me.ThisConnection.BeginTransaction
            Try
                With cmd
                    .Transaction = transaction
                    .CommandType = CommandType.StoredProcedure
                    .CommandTimeout = 0
                    .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                    .Parameters("@ppSQL").Value = sSQL
                End With
                Dim result As Object = cmd.ExecuteScalar()
                ' The transaction is committed before the result is inspected, so the batch's
                ' effects are kept whatever the conversion below does.
                transaction.Commit()
                ' The check compares the full .NET type name, lowercased to system.guid, so only a
                ' Guid result reaches the 'D' formatting.
                If result.GetType().ToString().ToLower() = "system.guid" Then
                    Return CType(result, Guid).ToString("D")
                End If
                Return result
            Catch SqlEx As SqlClient.SqlException
                Try
                    transaction.Rollback()
                Catch ex As SqlClient.SqlException
                    Throw ex
                End Try
                Throw SqlEx
            Finally
                transaction.Dispose()
            End Try
        Catch SqlEx As SqlClient.SqlException
            Throw SqlEx
        End Try
    End Function
    ''' <summary>
    ''' Same flow as SP_SQLExecute_Scalar but declared As Long, so the returned Object is converted
    ''' to Long on the way out. A numeric value or numeric text such as "42" becomes 42, and text
    ''' that is not a number raises InvalidCastException.
    ''' </summary>
    Public Function SP_SQLExecute_Scalar_int(sSQL As String, Optional ByVal AddUseStatements As Boolean = True) As Long
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim cmd = New SqlClient.SqlCommand("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With cmd
                .Transaction = transaction
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add(New SqlClient.SqlParameter("@ppSQL", SqlDbType.VarChar))
                .Parameters("@ppSQL").Value = sSQL
            End With
            Dim result As Object = cmd.ExecuteScalar()
            transaction.Commit()
            If result.GetType().ToString().ToLower() = "system.guid" Then
                Return CType(result, Guid).ToString("D")
            End If
            Return result
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' The command is created with the executor's name, but CommandText is then replaced by sSQL
    ''' and CommandType set to Text. The batch therefore runs directly on ThisConnection inside the
    ''' transaction, and the procedure is not involved.
    ''' </summary>
    Public Function SP_SQLExecute_Command_Text(sSQL As String, Optional ByVal AddUseStatements As Boolean = True) As Integer
        If AddUseStatements = True Then sSQL = String.Format(" USE [{0}]", ThisDatabase) + Environment.NewLine + sSQL
        LastSQLGenerated = sSQL
        Dim cmd = New SqlClient.SqlCommand("[dbo].[spx__SQLP__SQLExecute]", Me.ThisConnection)
        Dim transaction As SqlTransaction
        transaction = Me.ThisConnection.BeginTransaction
        Try
            With cmd
                .Transaction = transaction
                .CommandType = CommandType.Text
                .CommandText = sSQL
                .CommandTimeout = 0
            End With
            Dim rowsAffected As Integer = cmd.ExecuteNonQuery()
            transaction.Commit()
            Return rowsAffected
        Catch SqlEx As SqlClient.SqlException
            Try
                transaction.Rollback()
            Catch ex As SqlClient.SqlException
                Throw ex
            End Try
            Throw SqlEx
        Finally
            transaction.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Calls [dbo].[spx__SQLP__ColumnsConcatenate] through an adapter built from the connection
    ''' string, so Fill opens and closes a connection of its own and ThisConnection is not touched.
    ''' The parameter sizes cap what is sent: a delimiter longer than 2 characters is cut, so ' | '
    ''' goes out as ' |', and column or table names beyond 50 characters are cut the same way.
    ''' </summary>
    Public Function spx__SQLP__ColumnsConcatenate(ConStr As String, ColumnName As String, Delimeter As String, Table As String, Schema As String, Database As String) As DataSet
        Try
            Me.ThisAdapt = New SqlClient.SqlDataAdapter("[dbo].[spx__SQLP__ColumnsConcatenate]", ConStr)
            Me.ThisDatSet = New DataSet
            Me.ThisDatSet.Clear()
            With ThisAdapt.SelectCommand
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add("@ppColumnName", SqlDbType.VarChar, 50).Value = ColumnName
                .Parameters.Add("@ppDelimeter", SqlDbType.VarChar, 2).Value = Delimeter
                .Parameters.Add("@ppTable", SqlDbType.VarChar, 50).Value = Table
                .Parameters.Add("@ppSchema", SqlDbType.VarChar, 100).Value = Schema
                .Parameters.Add("@ppDatabase", SqlDbType.VarChar, 100).Value = Database
            End With
            ThisAdapt.Fill(Me.ThisDatSet)
            ' With no result table the If is skipped and the function ends without a Return, which
            ' yields Nothing.
            If Me.ThisDatSet.Tables.Count > 0 Then
                Return Me.ThisDatSet
            End If
        Catch exSql As SqlClient.SqlException
            Throw exSql
        Finally
            ' Runs on every exit, so both ThisAdapt and ThisDatSet are always Nothing after this
            ' method, whether it returned, fell through or threw.
            If Not Me.ThisAdapt Is Nothing Then Me.ThisAdapt.Dispose()
            If Not Me.ThisDatSet Is Nothing Then Me.ThisDatSet.Dispose()
            Me.ThisAdapt = Nothing
            Me.ThisDatSet = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same procedure and parameters, but run with ExecuteScalar on an explicitly opened
    ''' connection, keeping only the first column of the first row. CType turns Nothing, from an
    ''' empty result, into Nothing, while a NULL value arrives as DBNull and makes CType raise
    ''' InvalidCastException.
    ''' </summary>
    Public Function spx__SQLP__ColumnsConcatenate_Scalar(ConStr As String, ColumnName As String, Delimeter As String, Table As String, Schema As String, Database As String) As String
        Dim sconnection As SqlClient.SqlConnection
        Try
            sconnection = New SqlClient.SqlConnection(ConStr)
            Dim sCommand As New SqlClient.SqlCommand("[dbo].[spx__SQLP__ColumnsConcatenate]", sconnection)
            With sCommand
                .CommandType = CommandType.StoredProcedure
                .CommandTimeout = 0
                .Parameters.Add("@ppColumnName", SqlDbType.VarChar, 50).Value = ColumnName
                .Parameters.Add("@ppDelimeter", SqlDbType.VarChar, 2).Value = Delimeter
                .Parameters.Add("@ppTable", SqlDbType.VarChar, 50).Value = Table
                .Parameters.Add("@ppSchema", SqlDbType.VarChar, 100).Value = Schema
                .Parameters.Add("@ppDatabase", SqlDbType.VarChar, 100).Value = Database
            End With
            sconnection.Open()
            Return CType(sCommand.ExecuteScalar(), String)
        Catch exSql As SqlClient.SqlException
            Throw exSql
        Finally
            ' sconnection stays Nothing if the constructor throws, hence the check before Close.
            If sconnection IsNot Nothing Then sconnection.Close()
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__DelColumnValueUniqueIdentifier(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As String,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Deletes through [dbo].[spx__SQLP__DelColumnValueUniqueIdentifier] on a connection and
        ' transaction of its own. AddWithValue infers each parameter's type from the .NET value,
        ' so all six go as nvarchar here, the identifier value included. An optional schema or
        ' database left as Nothing is not sent as NULL: SqlClient omits a parameter whose Value is
        ' Nothing, so the procedure's default applies or the server reports the parameter as
        ' missing.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__DelColumnValueUniqueIdentifier]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            ' The AppSettings text is converted to Integer implicitly. A missing
                            ' CommandTimeout key gives Nothing, which converts to 0 and so means
                            ' no time limit, and a non-numeric entry raises InvalidCastException.
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            ' If ExecuteNonQuery throws, Commit is skipped, and disposing the
                            ' transaction at the end of its Using block rolls the work back.
                            sqlCommand.ExecuteNonQuery()
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__DelColumnValueInteger(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As Long,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Same flow as the uniqueidentifier variant; ppColumnValue is a Long, so AddWithValue
        ' sends it as bigint.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__DelColumnValueInteger]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            sqlCommand.ExecuteNonQuery()
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__DelColumnValueDateTimePart(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As Long,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Same flow again with the Long value sent as bigint; unlike
        ' spx__SQLP__SelectColumnValueDateTimePart, no date-part argument is passed.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__DelColumnValueDateTimePart]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            sqlCommand.ExecuteNonQuery()
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__DelColumnValueDateTimeExact(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As DateTime,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Same flow with a DateTime value, which AddWithValue sends as datetime; that type stores
        ' time in steps of about 3.33 ms, so finer .NET ticks are rounded when the value reaches
        ' the server.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__DelColumnValueDateTimeExact]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            sqlCommand.ExecuteNonQuery()
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__DelColumnValueCharacter(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As String,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Same flow with a String value, sent as nvarchar.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__DelColumnValueCharacter]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            sqlCommand.ExecuteNonQuery()
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__SelectColumnValueCharacter(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As String,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Runs the select procedure inside a transaction of its own and keeps the first column of
        ' the first row. Convert.ToString maps Nothing and DBNull alike to String.Empty, so a
        ' no-row result and a NULL result look the same to the caller.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__SelectColumnValueCharacter]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            ' Assigning to the function name sets the return value while the
                            ' remaining statements still run, so Commit and Close happen before
                            ' the value reaches the caller.
                            spx__SQLP__SelectColumnValueCharacter = Convert.ToString(sqlCommand.ExecuteScalar())
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__SelectColumnValueDateTimeExact(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As DateTime,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Select counterpart of the DateTime delete: the value goes as datetime and the scalar
        ' comes back as text through Convert.ToString.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__SelectColumnValueDateTimeExact]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            spx__SQLP__SelectColumnValueDateTimeExact = Convert.ToString(sqlCommand.ExecuteScalar())
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__SelectColumnValueDateTimePart(ConStr As String, ppDatePart As String,
                                                              ppColumnInput As String, ppOperator As String,
                                                              ppColumnValue As Long, ppTable As String,
                                                              Optional ppSchema As String = Nothing,
                                                              Optional ppDatabase As String = Nothing) As String
        ' The one select variant with an extra ppDatePart argument, sent first as nvarchar ahead
        ' of the same six parameters; the Long value goes as bigint.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__SelectColumnValueDateTimePart]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppDatePart", ppDatePart)
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            spx__SQLP__SelectColumnValueDateTimePart = Convert.ToString(sqlCommand.ExecuteScalar())
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__SelectColumnValueInteger(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As Long,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Integer select: the Long value is sent as bigint and the scalar is returned as text.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__SelectColumnValueInteger]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            spx__SQLP__SelectColumnValueInteger = Convert.ToString(sqlCommand.ExecuteScalar())
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ' ---------------- INPUT HANDLED -------------------------------------------------
    Public Shared Function spx__SQLP__SelectColumnValueUniqueIdentifier(ConStr As String, ppColumnInput As String,
                                               ppOperator As String, ppColumnValue As String,
                                               ppTable As String, Optional ppSchema As String = Nothing,
                                               Optional ppDatabase As String = Nothing) As String
        ' Uniqueidentifier select: the value is passed as a String and so sent as nvarchar, and
        ' the scalar is returned as text.
        Try
            Dim sqlName As String = "[dbo].[spx__SQLP__SelectColumnValueUniqueIdentifier]"
            Using sqlConnection As New SqlClient.SqlConnection(ConStr)
                sqlConnection.Open()
                Using trans As SqlClient.SqlTransaction = sqlConnection.BeginTransaction
                    Using sqlCommand As New SqlClient.SqlCommand(sqlName, sqlConnection, trans)
                        With sqlCommand
                            .CommandType = CommandType.StoredProcedure
                            .CommandTimeout = ConfigurationManager.AppSettings("CommandTimeout")
                            .Parameters.AddWithValue("@ppColumnInput", ppColumnInput)
                            .Parameters.AddWithValue("@ppOperator", ppOperator)
                            .Parameters.AddWithValue("@ppColumnValue", ppColumnValue)
                            .Parameters.AddWithValue("@ppTable", ppTable)
                            .Parameters.AddWithValue("@ppSchema", ppSchema)
                            .Parameters.AddWithValue("@ppDatabase", ppDatabase)
                            spx__SQLP__SelectColumnValueUniqueIdentifier = Convert.ToString(sqlCommand.ExecuteScalar())
                            trans.Commit()
                            sqlConnection.Close()
                        End With
                    End Using
                End Using
            End Using
        Catch exSql As SqlClient.SqlException
            Throw exSql
        End Try
    End Function
    ''' <summary>
    ''' Reads one property value through the procedure on ThisConnection, which must already be open
    ''' because ExecuteScalar does not open it. Each AddWithValue call first receives the SqlDbType
    ''' member as its value, and the chained .Value assignment then replaces it with the name
    ''' string, so only the strings are sent. The Object result is converted to String on return.
    ''' </summary>
    Public Function ListTableProperty() As String
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__Cspx__SQLP__ListTableProperty", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.AddWithValue("@ppTable", SqlDbType.VarChar).Value = ThisTableName
                .Parameters.AddWithValue("@ppSchema", SqlDbType.VarChar).Value = ThisSchemaName
                .Parameters.AddWithValue("@ppProperty", SqlDbType.VarChar).Value = ThisExtsProperty
            End With
            Return sqlCommand.ExecuteScalar()
        Catch ex As SqlException
            ' Closing on failure means the next ThisConnection-based call needs the connection
            ' reopened first.
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Overload taking the three names as arguments instead of ThisTableName, ThisSchemaName and
    ''' ThisExtsProperty; the call is otherwise identical.
    ''' </summary>
    Public Function ListTableProperty(TableName As String, SchemaName As String, ExtsProperty As String) As String
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__Cspx__SQLP__ListTableProperty", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.AddWithValue("@ppTable", SqlDbType.VarChar).Value = TableName
                .Parameters.AddWithValue("@ppSchema", SqlDbType.VarChar).Value = SchemaName
                .Parameters.AddWithValue("@ppProperty", SqlDbType.VarChar).Value = ExtsProperty
            End With
            Return sqlCommand.ExecuteScalar()
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Fills a new ThisDatSet through ThisAdapt with the procedure's result. Fill opens
    ''' ThisConnection if it is closed and leaves it as it found it. The first result table is named
    ''' ListTableProperties and is the one returned.
    ''' </summary>
    Public Function ListTableProperties() As DataTable
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__Cspx__SQLP__ListTableProperties", Me.ThisConnection)
        Try
            Me.ThisAdapt.SelectCommand = sqlCommand
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.AddWithValue("@ppTable", SqlDbType.VarChar).Value = ThisTableName
                .Parameters.AddWithValue("@ppSchema", SqlDbType.VarChar).Value = ThisSchemaName
            End With
            Me.ThisDatSet = New DataSet
            Me.ThisAdapt.Fill(Me.ThisDatSet, "ListTableProperties")
            Return Me.ThisDatSet.Tables(0)
        Catch ex As SqlException
            Me.ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same as the parameterless overload, but with the table and schema passed in; ThisDatSet is
    ''' replaced here too.
    ''' </summary>
    Public Function ListTableProperties(TableName As String, SchemaName As String) As DataTable
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__Cspx__SQLP__ListTableProperties", Me.ThisConnection)
        Try
            Me.ThisAdapt.SelectCommand = sqlCommand
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.AddWithValue("@ppTable", SqlDbType.VarChar).Value = TableName
                .Parameters.AddWithValue("@ppSchema", SqlDbType.VarChar).Value = SchemaName
            End With
            Me.ThisDatSet = New DataSet
            Me.ThisAdapt.Fill(Me.ThisDatSet, "ListTableProperties")
            Return Me.ThisDatSet.Tables(0)
        Catch ex As SqlException
            Me.ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Asks [dbo].spx__SQLP__IfExistObjectAny about a named object of a given type on the open
    ''' ThisConnection, with both arguments capped at 100 characters. Convert.ToBoolean maps a
    ''' nonzero number or the text True to True, and zero, False or no row to False. A NULL value
    ''' raises InvalidCastException.
    ''' </summary>
    Public Function IfExistObjectAny(ObjectsName As String, ObjectType As String) As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__IfExistObjectAny", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@ppObjectsName", SqlDbType.VarChar, 100).Value = ObjectsName
                .Parameters.Add("@ppObjectType", SqlDbType.VarChar, 100).Value = ObjectType
            End With
            Return Convert.ToBoolean(sqlCommand.ExecuteScalar())
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Passes the fixed type code 'U', the sys.objects code for a user table, so the caller
    ''' supplies only the object name.
    ''' </summary>
    Public Function IfExistObjectSchemaTable(ObjectsName As String) As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__IfExistObjectAny", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@ppObjectsName", SqlDbType.VarChar, 100).Value = ObjectsName
                .Parameters.Add("@ppObjectType", SqlDbType.VarChar, 100).Value = "U"
            End With
            Return Convert.ToBoolean(sqlCommand.ExecuteScalar())
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' 'PK' is the sys.objects code for a primary key constraint.
    ''' </summary>
    Public Function IfExistObjectSchemaPrimaryKey(ObjectsName As String) As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__IfExistObjectAny", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@ppObjectsName", SqlDbType.VarChar, 100).Value = ObjectsName
                .Parameters.Add("@ppObjectType", SqlDbType.VarChar, 100).Value = "PK"
            End With
            Return Convert.ToBoolean(sqlCommand.ExecuteScalar())
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' 'F' is the sys.objects code for a foreign key constraint.
    ''' </summary>
    Public Function IfExistObjectSchemaForeignKey(ObjectsName As String) As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__IfExistObjectAny", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@ppObjectsName", SqlDbType.VarChar, 100).Value = ObjectsName
                .Parameters.Add("@ppObjectType", SqlDbType.VarChar, 100).Value = "F"
            End With
            Return Convert.ToBoolean(sqlCommand.ExecuteScalar())
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' 'TR' is the sys.objects code for a SQL trigger.
    ''' </summary>
    Public Function IfExistObjectSchemaTrigger(ObjectsName As String) As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__IfExistObjectAny", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@ppObjectsName", SqlDbType.VarChar, 100).Value = ObjectsName
                .Parameters.Add("@ppObjectType", SqlDbType.VarChar, 100).Value = "TR"
            End With
            Return Convert.ToBoolean(sqlCommand.ExecuteScalar())
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' 'P' is the sys.objects code for a SQL stored procedure; other procedure kinds carry
    ''' different codes.
    ''' </summary>
    Public Function IfExistObjectSchemaProcedure(ObjectsName As String) As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__IfExistObjectAny", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@ppObjectsName", SqlDbType.VarChar, 100).Value = ObjectsName
                .Parameters.Add("@ppObjectType", SqlDbType.VarChar, 100).Value = "P"
            End With
            Return Convert.ToBoolean(sqlCommand.ExecuteScalar())
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' 'V' is the sys.objects code for a view.
    ''' </summary>
    Public Function IfExistObjectView(ObjectsName As String) As Boolean
        Dim sqlCommand As New SqlClient.SqlCommand("[dbo].spx__SQLP__IfExistObjectAny", ThisConnection)
        Try
            With sqlCommand
                .CommandType = CommandType.StoredProcedure
                .Parameters.Add("@ppObjectsName", SqlDbType.VarChar, 100).Value = ObjectsName
                .Parameters.Add("@ppObjectType", SqlDbType.VarChar, 100).Value = "V"
            End With
            Return Convert.ToBoolean(sqlCommand.ExecuteScalar())
        Catch ex As SqlException
            ThisConnection.Close()
            Throw ex
        End Try
    End Function
    Public Function SqlVariableCommandText(VariableConstEnum As SqlVariableConstEnum) As String
        Try
            Dim ResultText As String = Nothing
            Select Case VariableConstEnum
                Case SqlVariableConstEnum.connections
                    ResultText = "SELECT @@connections AS [connections]"
                Case SqlVariableConstEnum.cpu_busy
                    ResultText = "SELECT @@cpu_busy AS [cpu_busy]"
                Case SqlVariableConstEnum.cursor_rows
                    ResultText = "SELECT @@cursor_rows AS [cursor_rows]"
                Case SqlVariableConstEnum.datefirst
                    ResultText = "SELECT @@datefirst AS [datefirst]"
                Case SqlVariableConstEnum.dbts
                    ResultText = "SELECT @@dbts AS [dbts]"
                Case SqlVariableConstEnum.[error]
                    ResultText = "SELECT @@error AS [error]"
                Case SqlVariableConstEnum.fetch_status
                    ResultText = "SELECT @@fetch_status AS [fetch_status]"
                Case SqlVariableConstEnum.identity
                    ResultText = "SELECT @@identity AS [identity]"
                Case SqlVariableConstEnum.idle
                    ResultText = "SELECT @@idle AS [idle]"
                Case SqlVariableConstEnum.io_busy
                    ResultText = "SELECT @@io_busy AS [io_busy]"
                Case SqlVariableConstEnum.langid
                    ResultText = "SELECT @@langid AS [langid]"
                Case SqlVariableConstEnum.language
                    ResultText = "SELECT @@language AS [language]"
                Case SqlVariableConstEnum.lock_timeout
                    ResultText = "SELECT @@lock_timeout AS [lock_timeout]"
                Case SqlVariableConstEnum.max_Connections
                    ResultText = "SELECT @@max_Connections AS [max_Connections]"
                Case SqlVariableConstEnum.max_Precision
                    ResultText = "SELECT @@max_Precision AS [max_Precision]"
                Case SqlVariableConstEnum.nestlevel
                    ResultText = "SELECT @@nestlevel AS [nestlevel]"
                Case SqlVariableConstEnum.options
                    ResultText = "SELECT @@options AS [options]"
                Case SqlVariableConstEnum.pack_received
                    ResultText = "SELECT @@pack_received AS [pack_received]"
                Case SqlVariableConstEnum.pack_sent
                    ResultText = "SELECT @@pack_sent AS [pack_sent]"
                Case SqlVariableConstEnum.packet_errors
                    ResultText = "SELECT @@packet_errors AS [packet_errors]"
                Case SqlVariableConstEnum.procid
                    ResultText = "SELECT @@procid AS [procid]"
                Case SqlVariableConstEnum.remserver
                    ResultText = "SELECT @@remserver AS [remserver]"
                Case SqlVariableConstEnum.rowcount
                    ResultText = "SELECT @@rowcount AS [rowcount]"
                Case SqlVariableConstEnum.servername
                    ResultText = "SELECT @@servername AS [servername]"
                Case SqlVariableConstEnum.servicename
                    ResultText = "SELECT @@servicename AS [servicename]"
                Case SqlVariableConstEnum.spid
                    ResultText = "SELECT @@spid AS [spid]"
                Case SqlVariableConstEnum.textsize
                    ResultText = "SELECT @@textsize AS [textsize]"
                Case SqlVariableConstEnum.timeticks
                    ResultText = "SELECT @@timeticks AS [timeticks]"
                Case SqlVariableConstEnum.total_errors
                    ResultText = "SELECT @@total_errors AS [total_errors]"
                Case SqlVariableConstEnum.total_read
                    ResultText = "SELECT @@total_read AS [total_read]"
                Case SqlVariableConstEnum.total_write
                    ResultText = "SELECT @@total_write AS [total_write]"
                Case SqlVariableConstEnum.trancount
                    ResultText = "SELECT @@trancount AS [trancount]"
                Case SqlVariableConstEnum.version
                    ResultText = "SELECT @@version AS [version]"
            End Select
            Return ResultText
        Catch exc As SqlClient.SqlException
            Throw exc
        End Try
    End Function
    Public Function SqlVariableExecute(ConnectionString As String, VariableConstEnum As SqlVariableConstEnum) As String
        Try
            Return SelectStringExecuteScalar(ConnectionString, SqlVariableCommandText(VariableConstEnum))
        Catch exc As SqlException
            Throw exc
        End Try
    End Function
    ''' <summary>
    ''' Builds a SELECT of SERVERPROPERTY with the member's name as its argument, wrapped in ISNULL
    ''' so an unsupported or unset property comes back as an empty value rather than NULL. That
    ''' keeps SelectStringExecuteScalar's String conversion away from DBNull. InstanceName differs:
    ''' SERVERPROPERTY gives NULL for a default instance, and here that becomes the text Default.
    ''' </summary>
    Public Function SqlServerPropertyCommandText(ServerPropertyConstEnum As SqlServerPropertyConstEnum) As String
        Try
            Dim ResultText As String = Nothing
            Select Case ServerPropertyConstEnum
                Case SqlServerPropertyConstEnum.BuildClrVersion
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('BuildClrVersion') ,'') AS BuildClrVersion"
                Case SqlServerPropertyConstEnum.Collation
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('Collation') ,'') AS Collation"
                Case SqlServerPropertyConstEnum.CollationID
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('CollationID') ,'') AS CollationID"
                Case SqlServerPropertyConstEnum.ComparisonStyle
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ComparisonStyle') ,'') AS ComparisonStyle"
                Case SqlServerPropertyConstEnum.ComputerNamePhysicalNetBIOS
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ComputerNamePhysicalNetBIOS') ,'') AS ComputerNamePhysicalNetBIOS"
                Case SqlServerPropertyConstEnum.Edition
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('Edition') ,'') AS Edition"
                Case SqlServerPropertyConstEnum.EditionID
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('EditionID') ,'') AS EditionID"
                Case SqlServerPropertyConstEnum.EngineEdition
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('EngineEdition') ,'') AS EngineEdition"
                Case SqlServerPropertyConstEnum.HadrManagerStatus
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('HadrManagerStatus') ,'') AS HadrManagerStatus"
                Case SqlServerPropertyConstEnum.FilestreamShareName
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('FilestreamShareName') ,'') AS FilestreamShareName"
                Case SqlServerPropertyConstEnum.FilestreamEffectiveLevel
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('FilestreamEffectiveLevel') ,'') AS FilestreamEffectiveLevel"
                Case SqlServerPropertyConstEnum.InstanceName
                    ResultText = "SELECT   ISNULL(SERVERPROPERTY('InstanceName'),'Default')   InstanceName"
                Case SqlServerPropertyConstEnum.IsClustered
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('IsClustered') ,'') AS IsClustered"
                Case SqlServerPropertyConstEnum.IsFullTextInstalled
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('IsFullTextInstalled') ,'') AS IsFullTextInstalled"
                Case SqlServerPropertyConstEnum.IsHadrEnabled
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('IsHadrEnabled') ,'') AS IsHadrEnabled"
                Case SqlServerPropertyConstEnum.IsIntegratedSecurityOnly
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('IsIntegratedSecurityOnly') ,'') AS IsIntegratedSecurityOnly"
                Case SqlServerPropertyConstEnum.IsLocalDB
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('IsLocalDB') ,'') AS IsLocalDB"
                Case SqlServerPropertyConstEnum.IsSingleUser
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('IsSingleUser') ,'') AS IsSingleUser"
                Case SqlServerPropertyConstEnum.LCID
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('LCID') ,'') AS LCID"
                Case SqlServerPropertyConstEnum.LicenseType
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('LicenseType') ,'') AS LicenseType"
                Case SqlServerPropertyConstEnum.MachineName
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('MachineName') ,'') AS MachineName"
                Case SqlServerPropertyConstEnum.NumLicenses
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('NumLicenses') ,'') AS NumLicenses"
                Case SqlServerPropertyConstEnum.ProcessID
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ProcessID') ,'') AS ProcessID"
                Case SqlServerPropertyConstEnum.ProductVersion
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ProductVersion') ,'') AS ProductVersion"
                Case SqlServerPropertyConstEnum.ProductLevel
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ProductLevel') ,'') AS ProductLevel"
                Case SqlServerPropertyConstEnum.ResourceLastUpdateDateTime
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ResourceLastUpdateDateTime') ,'') AS ResourceLastUpdateDateTime"
                Case SqlServerPropertyConstEnum.ResourceVersion
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ResourceVersion') ,'') AS ResourceVersion"
                Case SqlServerPropertyConstEnum.ServerName
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('ServerName') ,'') AS ServerName"
                Case SqlServerPropertyConstEnum.SqlCharSet
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('SqlCharSet') ,'') AS SqlCharSet"
                Case SqlServerPropertyConstEnum.SqlCharSetName
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('SqlCharSetName') ,'') AS SqlCharSetName"
                Case SqlServerPropertyConstEnum.SqlSortOrder
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('SqlSortOrder') ,'') AS SqlSortOrder"
                Case SqlServerPropertyConstEnum.SqlSortOrderName
                    ResultText = "SELECT ISNULL(SERVERPROPERTY('SqlSortOrderName') ,'') AS SqlSortOrderName"
            End Select
            Return ResultText
        Catch generaly As System.Exception
            Throw generaly
        End Try
    End Function
    ''' <summary>
    ''' Runs the property query on a new connection and returns the value as text; for example, the
    ''' InstanceName query gives Default on a default instance.
    ''' </summary>
    Public Function SqlServerPropertyExecute(ConnectionString As String, ServerPropertyConstEnum As SqlServerPropertyConstEnum) As String
        Try
            Return SelectStringExecuteScalar(ConnectionString, SqlServerPropertyCommandText(ServerPropertyConstEnum))
        Catch exc As SqlException
            Throw exc
        End Try
    End Function
#End Region
#Region "Methods-Static"

    ''Function to execute dynamic SQL commands
    Public Shared Function prs_ExecuteDynamicSQLDT(sqlCommand As String, Optional connectionString As String = Nothing) As DataTable
        ' Sends sqlCommand as the nvarchar @SqlCommand argument of the procedure ExecuteDynamicSQL
        ' and loads the first result set into a DataTable. The procedure name has no schema, so
        ' the server resolves it through its usual schema lookup. If connectionString is left at
        ' its default of Nothing, Open raises InvalidOperationException because no connection
        ' string is set.
        Try
            Dim dataTable As New DataTable()
            Using connection As New SqlConnection(connectionString)
                Using command As New SqlCommand("ExecuteDynamicSQL", connection)
                    command.CommandType = System.Data.CommandType.StoredProcedure
                    ' NVarChar carries non-ASCII text unchanged; with no size set, SqlClient sizes
                    ' the parameter from the assigned string.
                    command.Parameters.Add(New SqlParameter("@SqlCommand", System.Data.SqlDbType.NVarChar)).Value = sqlCommand

                    Try
                        connection.Open()
                        Using reader As SqlDataReader = command.ExecuteReader()
                            dataTable.Load(reader)
                        End Using
                    Catch exc As Exception
                        ' Throw without an argument rethrows with the original stack trace; the
                        ' Finally closes the connection before the Using blocks dispose it.
                        Throw
                    Finally
                        connection.Close()
                    End Try
                End Using
            End Using
            Return dataTable
        Catch semaot As SqlException
            Throw semaot
        End Try
    End Function
    Public Shared Function prs_ExecuteDynamicSQLDS(sqlCommand As String, Optional connectionString As String = Nothing) As DataSet
        ' This is the DataSet form of prs_ExecuteDynamicSQLDT. The returned set holds one table
        ' for each result set.
        Try
            Dim dataSet As New DataSet()
            Using connection As New SqlConnection(connectionString)
                Using command As New SqlCommand("ExecuteDynamicSQL", connection)
                    command.CommandType = System.Data.CommandType.StoredProcedure
                    command.Parameters.Add(New SqlParameter("@SqlCommand", System.Data.SqlDbType.NVarChar)).Value = sqlCommand

                    Try
                        connection.Open()
                        Using reader As SqlDataReader = command.ExecuteReader()
                            ' DataTable.Load moves the reader on to the next result set when it
                            ' finishes and closes the reader after the last one, so the loop ends
                            ' exactly when every set has been loaded; a batch 'SELECT 1; SELECT 2'
                            ' gives two tables.
                            Do
                                Dim dataTable As New DataTable()
                                ' A new DataTable on each pass keeps result sets with different
                                ' columns from merging into one table.
                                dataTable.Load(reader)
                                dataSet.Tables.Add(dataTable)
                            Loop While Not reader.IsClosed
                        End Using
                    Catch exc As Exception
                        Throw
                    Finally
                        connection.Close()
                    End Try
                End Using
            End Using
            Return dataSet
        Catch semaot As SqlException
            Throw semaot
        End Try
    End Function

    ''' <summary>
    ''' PRS Dynamic Delete
    ''' </summary>
    ''' <param name="tableName">Your table name</param>
    ''' <param name="primaryKeyColumn">The primary key column</param>
    ''' <param name="primaryKeyValue">The primary key value</param>
    ''' <param name="connectionString">Your connection string</param>
    Public Shared Function prs_ExecuteDynamicDeletePRS(tableName As String, primaryKeyColumn As String,
                                                     primaryKeyValue As String, connectionString As String) As Integer
        ' Calls the procedure ExecuteDynamicDelete with the table, key column and key value, all
        ' as nvarchar, on a connection of its own, and returns ExecuteNonQuery's count. No
        ' client-side transaction is begun.
        Try
            Dim rowsAffected As Integer = 0
            Using connection As New SqlConnection(connectionString)
                Using command As New SqlCommand("ExecuteDynamicDelete", connection)
                    command.CommandType = CommandType.StoredProcedure
                    ' The names go as parameter values, so the procedure receives them exactly as
                    ' given; no bracket quoting is applied here.
                    command.Parameters.Add(New SqlParameter("@TableName", SqlDbType.NVarChar)).Value = tableName
                    command.Parameters.Add(New SqlParameter("@PrimaryKeyColumn", SqlDbType.NVarChar)).Value = primaryKeyColumn
                    command.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue

                    Try
                        connection.Open()
                        rowsAffected = command.ExecuteNonQuery()
                    Catch exc As Exception
                        Throw
                    Finally
                        connection.Close()
                    End Try
                End Using
            End Using
            Return rowsAffected
        Catch semaot As SqlException
            Throw semaot
        End Try
    End Function
    ''' <summary>
    ''' PRS Dynamic Delete
    ''' </summary>
    ''' <param name="tableName">Your table name</param>
    ''' <param name="primaryKeyColumn">The primary key column</param>
    ''' <param name="primaryKeyValue">The primary key value</param>
    ''' <param name="connectionString">Your connection string</param>
    Public Shared Function prs_ExecuteDynamicDelete(tableName As String, primaryKeyColumn As String,
                                                  primaryKeyValue As String, connectionString As String) As Integer
        ' Builds the DELETE here instead of calling a procedure: the table and column names pass
        ' through QuoteMultipartName, while the key value stays a parameter. tableName dbo.Orders
        ' and primaryKeyColumn OrderId give 'DELETE FROM [dbo].[Orders] WHERE [OrderId] =
        ' @PrimaryKeyValue'. The value is sent as nvarchar and the server converts it to the
        ' column's type, so '42' matches an int key of 42, and every matching row is deleted and
        ' counted.
        Try
            Dim rowsAffected As Integer = 0
            Using connection As New SqlConnection(connectionString)
                Using command As New SqlCommand("DELETE FROM " + QuoteMultipartName(tableName) + " WHERE " + QuoteMultipartName(primaryKeyColumn) + " = @PrimaryKeyValue", connection)
                    command.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue

                    Try
                        connection.Open()
                        rowsAffected = command.ExecuteNonQuery()
                    Catch exc As Exception
                        Throw
                    Finally
                        connection.Close()
                    End Try
                End Using
            End Using
            Return rowsAffected
        Catch semaot As SqlException
            Throw semaot
        End Try
    End Function
    ''Function to select dynamic SQL commands
    Public Shared Function prs_ExecuteDynamicSelect(tableName As String, primaryKeyColumn As String,
                                              primaryKeyValue As String, connectionString As String) As DataTable
        ' Same construction as prs_ExecuteDynamicDelete, giving 'SELECT * FROM [dbo].[Orders]
        ' WHERE [OrderId] = @PrimaryKeyValue' for the same inputs, and loads the first result set.
        ' When nothing matches, the table has its columns but no rows.
        Try
            Dim dataTable As New DataTable()
            Dim sqlCommand As New StringBuilder()
            With sqlCommand
                .Append("SELECT * FROM ")
                .Append(QuoteMultipartName(tableName))
                .Append(" WHERE ")
                .Append(QuoteMultipartName(primaryKeyColumn))
                .Append(" = @PrimaryKeyValue")
            End With
            Using connection As New SqlConnection(connectionString)
                Using command As New SqlCommand(sqlCommand.ToString(), connection)
                    command.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue
                    Try
                        connection.Open()
                        Using reader As SqlDataReader = command.ExecuteReader()
                            dataTable.Load(reader)
                        End Using
                    Catch exc As Exception
                        Throw
                    Finally
                        connection.Close()
                    End Try
                End Using
            End Using
            Return dataTable
        Catch semaot As SqlException
            Throw semaot
        End Try
    End Function

    ''' <summary>
    ''' Parses a dotted name that may mix bare and bracketed parts and rewrites every part in
    ''' brackets. Outside brackets, whitespace is dropped, '.' ends a part and '[' opens a bracketed
    ''' run; inside one, ']]' is a literal ']' and a single ']' closes the run. So ' dbo . My Table'
    ''' becomes '[dbo].[MyTable]', '[my.schema].x' becomes '[my.schema].[x]', and '[a]]b]' comes out
    ''' unchanged.
    ''' </summary>
    Private Shared Function QuoteMultipartName(name As String) As String
        If name Is Nothing Then Throw New ArgumentNullException(NameOf(name))
        Dim parts As New List(Of String)
        Dim current As New StringBuilder()
        Dim bracketed As Boolean = False
        Dim i As Integer = 0
        While i < name.Length
            Dim c As Char = name(i)
            If bracketed Then
                If c = "]"c Then
                    ' A doubled ']' inside brackets stands for one literal ']', so both characters
                    ' are consumed and the run stays open.
                    If i + 1 < name.Length AndAlso name(i + 1) = "]"c Then
                        current.Append("]"c)
                        i += 1
                    Else
                        bracketed = False
                    End If
                Else
                    current.Append(c)
                End If
            ElseIf c = "["c Then
                bracketed = True
            ElseIf c = "."c Then
                ' A dot outside brackets ends the current part even when that part is empty, so
                ' 'db..Orders' keeps three parts.
                parts.Add(current.ToString())
                current.Clear()
            ElseIf Not Char.IsWhiteSpace(c) Then
                current.Append(c)
            End If
            i += 1
        End While
        ' Reaching the end of the name still inside brackets, as with '[Orders', raises
        ' ArgumentException.
        If bracketed Then Throw New ArgumentException("Unterminated identifier.", NameOf(name))
        parts.Add(current.ToString())
        Dim result As New StringBuilder()
        For index As Integer = 0 To parts.Count - 1
            If index > 0 Then result.Append("."c)
            ' Empty parts get no brackets but keep their dots, so 'db..Orders' becomes
            ' '[db]..[Orders]'. Every ']' is doubled again for the output, so the bare name 'a]b'
            ' becomes '[a]]b]'.
            If parts(index).Length > 0 Then
                result.Append("[").Append(parts(index).Replace("]", "]]")).Append("]")
            End If
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' PRS Dynamic Select
    ''' </summary>
    ''' <param name="tableName">Your table name</param>
    ''' <param name="primaryKeyColumn">The primary key column name</param>
    ''' <param name="primaryKeyValue">The primary key value to query with</param>
    ''' <param name="connectionString">Your Connection String</param>
    Public Shared Function prs_ExecuteDynamicSelectPRS(tableName As String, primaryKeyColumn As String,
                                           primaryKeyValue As String, connectionString As String) As DataTable
        ' Like prs_ExecuteDynamicDeletePRS, but calls the procedure SelectRecordByPrimaryKey and
        ' loads its first result set into a DataTable; the names go unchanged as nvarchar
        ' parameters, without QuoteMultipartName.
        Try
            Dim dataTable As New DataTable()
            Using connection As New SqlConnection(connectionString)
                Using command As New SqlCommand("SelectRecordByPrimaryKey", connection)
                    command.CommandType = CommandType.StoredProcedure
                    command.Parameters.Add(New SqlParameter("@TableName", SqlDbType.NVarChar)).Value = tableName
                    command.Parameters.Add(New SqlParameter("@PrimaryKeyColumn", SqlDbType.NVarChar)).Value = primaryKeyColumn
                    command.Parameters.Add(New SqlParameter("@PrimaryKeyValue", SqlDbType.NVarChar)).Value = primaryKeyValue

                    Try
                        connection.Open()
                        Using reader As SqlDataReader = command.ExecuteReader()
                            dataTable.Load(reader)
                        End Using
                    Catch exc As Exception
                        Throw
                    Finally
                        connection.Close()
                    End Try
                End Using
            End Using
            Return dataTable
        Catch semaot As SqlException
            Throw semaot
        End Try
    End Function
#End Region
End Class
