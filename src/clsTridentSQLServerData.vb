' Calls SQL Server stored procedures and hands their results back as DataTables, DataSets,
' DataRows, Booleans or strings from output parameters. Many methods create a MxSqlPRSSelect,
' MxSqlPRSUpdate or MxSqlPRSDelete helper with the procedure name, add named parameters to its
' Cmd, and run it through SelectDT, SelectDS, Update, Delete or RecordExits. The report methods
' near the end open their own SqlConnection from modSOLLEZA.SOLLEZA.CS and use typed parameters
' and output parameters instead. Shared values such as modSOLLEZA.SOLLEZA.RASSas.MxCmp and
' modSOLLEZA.SOLLEZA.CS are read here and never assigned. Each Try block catches only SqlException
' and rethrows it, so every other exception passes through untouched.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Security
Imports System.ComponentModel
Imports System.Text
Imports DevExpress.Web
Imports DevExpress.Data
Imports ZENVETRO.DEW
Imports ZENVETRO.PN.clsSMS

Partial Public Class clsTridentSQLServerData : Inherits MLClassInherit

#Region "Classes"

    ''' <summary>
    ''' Created with each instance of this class; the property below returns this same object, and
    ''' its setter can replace it with another clsTridentSQLServerSQL.
    ''' </summary>
    Private _SQL As New clsTridentSQLServerSQL
    Public Property SQL() As clsTridentSQLServerSQL
        Get
            Return Me._SQL
        End Get
        Set(ByVal value As clsTridentSQLServerSQL)
            Me._SQL = value
        End Set
    End Property


#End Region

#Region "ASIS"

#End Region

#Region "Serials"

#Region "aipsSerials12SCS (Supply Chain System)"

    ''' <summary>
    ''' The procedure name is this method's own name, read at run time through reflection, so
    ''' renaming the method changes which procedure is called. CategoryCode is trimmed and sent as
    ''' text, and the table comes back from SelectDT.
    ''' </summary>
    Public Function prs_aipsSerials12SCS_SelectRecordsCategoryCode(ByVal MxCmp As String, ByVal CategoryCode As String) As DataTable
        Try
            Dim c12SCS As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            Dim dt As New DataTable
            With c12SCS
                ' The value given to AddWithValue is replaced at once by the parsed Guid, so the
                ' parameter is sent as a Guid. Text that is not a GUID throws FormatException
                ' here, before any database work, and that exception is not a SqlException, so it
                ' passes the Catch below unchanged.
                .Cmd.Parameters.AddWithValue("@MxCmp", SqlDbType.UniqueIdentifier).Value = New Guid(MxCmp)
                .Cmd.Parameters.AddWithValue("@CategoryCode", CategoryCode.ToString.Trim)
                Return .SelectDT
            End With
        Catch ex As SqlClient.SqlException
            ' Throw with no operand rethrows the same SqlException with its original stack trace,
            ' so callers see the failure exactly as the helper raised it.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the CategoryCode variant, MxCmp is trimmed and sent as plain text with no Guid
    ''' parsing, so any conversion is left to the procedure.
    ''' </summary>
    Public Function prs_aipsSerials12SCS_SelectRecords(ByVal MxCmp As String) As DataTable
        Try
            Dim c12SCS As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            Dim dt As New DataTable
            With c12SCS
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp.ToString.Trim)
                Return .SelectDT
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Looks up by the single key PK_aipsSerials12SCS after trimming it. Passing Nothing raises
    ''' NullReferenceException at the ToString call, before any SQL runs.
    ''' </summary>
    Public Function prs_aipsSerials12SCS_SelectRecordsPK(ByVal PK_aipsSerials12SCS As String) As DataTable
        Try
            Dim c12SCS As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            Dim dt As New DataTable
            With c12SCS
                .Cmd.Parameters.AddWithValue("@PK_aipsSerials12SCS", PK_aipsSerials12SCS.ToString.Trim)
                Return .SelectDT
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

#End Region

#Region "aipsSerialsActiveCompany - Company Information (Pluse)"

    ''' <summary>
    ''' MxCmp is passed untrimmed, exactly as the caller gives it, to the procedure named after this
    ''' method, and the table comes back from SelectDT.
    ''' </summary>
    Public Function prs_aipsSerialsActiveCompany_Login(ByVal MxCmp As String) As DataTable
        Try
            Dim sqlprd As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            With sqlprd
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                Return .SelectDT()
            End With
        Catch ex As SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Function prs_aipsSerialsActiveCompany_DeleteRecord(ByVal UI As String, Optional ByVal OptionalCommands As String = "UI")
        Try
            Dim sqlCustomer As New MxSqlPRSDelete(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            With sqlCustomer
                .Cmd.Parameters.AddWithValue("@UI", UI)
                .Cmd.Parameters.AddWithValue("@OptionalCommands", OptionalCommands)
                .Delete()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

#End Region

#Region "aipsSerialsActiveLocation (Machines)"

    ''' <summary>
    ''' Follows the same pattern as the company login, with a second untrimmed value, MxLOC. Both go
    ''' by name, so the order in which they are added does not matter to the procedure.
    ''' </summary>
    Public Function prs_aipsSerialsActiveLocation_Login(ByVal MxCmp As String, ByVal MxLOC As String) As DataTable
        Try
            Dim sqlprd As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            With sqlprd
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                .Cmd.Parameters.AddWithValue("@MxLOC", MxLOC)
                Return .SelectDT()
            End With
        Catch ex As SqlClient.SqlException
            Throw ex
        End Try
    End Function

#End Region

#End Region

#Region "ASIS"

#End Region

#Region "Customers"

#Region "Financials"
    Public Async Function InsertCustomer(parentForm As Object, mobile1 As String, title As String, streetAddress As String) As Task(Of String)
    End Function

#End Region

#End Region

#Region "Items"

#Region "aipsSerialsActiveItems - Permissions"

    ''' <summary>
    ''' Every argument after UI is optional. A call with only UI sends TopNRec 0, OptionalCommands
    ''' "UI", the two all-category markers as given, Col "MRS" and the widened date range set below.
    ''' Each string is trimmed through ToString.Trim, so passing Nothing for any of them raises
    ''' NullReferenceException before the command runs.
    ''' </summary>
    Public Function prs_aipsSerialsActiveItems_SelectRecords(ByVal UI As String, Optional ByVal TopNRec As Long = 0, Optional ByVal OptionalCommands As String = "UI", Optional ByVal Category As String = "#AllCategory#", Optional ByVal SubCategory As String = "#AllSubCategory#", Optional ByVal BeginDate As Date = #12:00:00 AM#, Optional ByVal EndDate As Date = #12:00:00 AM#, Optional ByVal Col As String = "MRS") As DataTable
        Try
            Dim sqlRec As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            Dim dtRec As New DataTable

            With sqlRec
                ' #12:00:00 AM# is the default value of Date, which an omitted argument carries.
                ' An untouched BeginDate therefore becomes MLv.Date200011, and an untouched
                ' EndDate below becomes MLv.Date20991231. A caller who passes that same default on
                ' purpose gets the same substitution; any other date goes through unchanged.
                If BeginDate = #12:00:00 AM# Then
                    BeginDate = MLv.Date200011
                End If
                If EndDate = #12:00:00 AM# Then
                    EndDate = MLv.Date20991231
                End If

                .Cmd.Parameters.AddWithValue("@UI", UI.ToString.Trim)
                ' TopNRec is a Long, so AddWithValue sends it as bigint. What a value of 0 means
                ' is decided inside the procedure.
                .Cmd.Parameters.AddWithValue("@TopNRec", TopNRec)
                .Cmd.Parameters.AddWithValue("@OptionalCommands", OptionalCommands.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@Category", Category.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@SubCategory", SubCategory.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@BeginDate", BeginDate)
                .Cmd.Parameters.AddWithValue("@EndDate", EndDate)
                .Cmd.Parameters.AddWithValue("@Col", Col.ToString.Trim)
                Return .SelectDT()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Uses the same two-parameter delete shape as prs_aipsSerialsActiveCompany_DeleteRecord, aimed
    ''' at the items procedure named after this method.
    ''' </summary>
    Public Function prs_aipsSerialsActiveItems_DeleteRecord(ByVal UI As String, Optional ByVal OptionalCommands As String = "UI")
        Try
            Dim sqlRec As New MxSqlPRSDelete(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@UI", UI)
                .Cmd.Parameters.AddWithValue("@OptionalCommands", OptionalCommands)
                .Delete()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

#End Region

#Region "aipsSerialsActiveItems (Item)"

    ''' <summary>
    ''' A select helper runs this update procedure, and the first table of the returned DataSet is
    ''' handed back. If the procedure returns no result set, Tables(0) raises
    ''' IndexOutOfRangeException, which the SqlException handler does not catch.
    ''' </summary>
    Public Function prs_mxItems_UpdateRecord_Barcode1(ByVal Code As String, ByVal Barcode1 As String) As DataTable
        Try
            Dim sqlPermission As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod.Name, System.Data.CommandType.StoredProcedure, Nothing)

            With sqlPermission
                .Cmd.Parameters.AddWithValue("@Code", Code)
                .Cmd.Parameters.AddWithValue("@Barcode1", Barcode1)
                Return .SelectDS().Tables(0)
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    Public Function prs_mxItems_UpdateRecord_Barcode2(ByVal Code As String, ByVal Barcode2 As String) As DataTable
        Try
            Dim sqlPermission As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod.Name, System.Data.CommandType.StoredProcedure, Nothing)

            With sqlPermission
                .Cmd.Parameters.AddWithValue("@Code", Code)
                .Cmd.Parameters.AddWithValue("@Barcode2", Barcode2)
                Return .SelectDS().Tables(0)
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    Public Function prs_mxItems_UpdateRecord_Barcode3(ByVal Code As String, ByVal Barcode3 As String) As DataTable
        Try
            Dim sqlPermission As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod.Name, System.Data.CommandType.StoredProcedure, Nothing)

            With sqlPermission
                .Cmd.Parameters.AddWithValue("@Code", Code)
                .Cmd.Parameters.AddWithValue("@Barcode3", Barcode3)
                Return .SelectDS().Tables(0)
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Sends one department, item and date with two Decimal quantities, which AddWithValue types as
    ''' decimal. The result is whatever the helper's Update call returns, converted to String.
    ''' </summary>
    Public Function prs_mxItems_UpdateRecord_Opening(ByVal DepartmentCode As String, ByVal ItemCode As String, ByVal TD As Date, ByVal Qty1 As Decimal, ByVal Qty2 As Decimal) As String
        Try
            Dim sqlRec As New MxSqlPRSUpdate(System.Reflection.MethodBase.GetCurrentMethod.Name, System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                ' The company comes from modSOLLEZA.SOLLEZA.RASSas.MxCmp rather than from a
                ' parameter, so opening quantities are always written under that company.
                .Cmd.Parameters.AddWithValue("@MXCMP", modSOLLEZA.SOLLEZA.RASSas.MxCmp.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@DepartmentCode", DepartmentCode)
                .Cmd.Parameters.AddWithValue("@ItemCode", ItemCode)
                ' TD is passed with whatever time of day it holds; no truncation to the date is
                ' done in this method.
                .Cmd.Parameters.AddWithValue("@TD", TD)
                .Cmd.Parameters.AddWithValue("@Qty1", Qty1)
                .Cmd.Parameters.AddWithValue("@Qty2", Qty2)
                Return .Update()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Only builds and returns query text; nothing runs against the database here, so the caller
    ''' must execute the string.
    ''' </summary>
    Public Function ItemsProfile(ByVal ProfileType As String, ByVal ProfileCode As String) As String
        Try
            Dim sqlItem As New StringBuilder
            With sqlItem
                .AppendLine(" SELECT *  FROM [dbo].[aipsSerialsActiveItems] AS Items ")
                .AppendLine(" WHERE ")
                ' The MxCmp value is written into the text between single quotes, so the returned
                ' string carries its own filter and has no parameters to bind.
                .AppendLine(" MxCmp='" & modSOLLEZA.SOLLEZA.RASSas.MxCmp.ToString & "'")
            End With
            Return sqlItem.ToString()
        Catch ex As SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Async Function prs_aipsSerialsActiveItems_SearchItemsByProfile(ByVal UI As String, ByVal ProfileType As String, ByVal ProfileCode As String, Optional ByVal OptionalCommands As String = "UI") As Task(Of DataTable)
        Try
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    Public Async Function prs_aipsSerialsActiveItems_SearchItemsByProfileItemCode(ByVal ItemCode As String, ByVal ProfileType As String, ByVal ProfileCode As String, Optional ByVal OptionalCommands As String = "UI") As Task(Of DataTable)
        Try
        Catch ex As SqlClient.SqlException
            Throw
        End Try
        Return New DataTable
    End Function

    Public Async Function prs_aipsSerialsActiveItems_SearchItemsByCode(Optional MxCmp As String = Nothing, Optional MxLoc As String = Nothing, Optional MxDpt As String = Nothing, Optional Barcode As String = Nothing, Optional OptionalCommands As String = Nothing) As Task(Of String)
    End Function

    Public Async Function prs_aipsSerialsActiveItems_SearchItemsByPK(ByVal PK_aipsSerialsActiveItems As String, Optional ByVal OptionalCommands As String = "UI") As Task(Of DataTable)
        Return Nothing
    End Function

#End Region

#End Region

#Region "MAW"
#End Region

#Region "mxRecordsALL - Handler Classes"

#End Region

#Region "mxRecords - PRS_"
    Public Async Function InsertRecordAsync(ByVal tableName As String, Category As String, SubCategory As String, ByVal title As String, ByVal codeField As String, ByVal codeValue As String, ByVal parentForm As Object, Optional bLocation As Boolean = False, Optional addByMethod As String = "zInsert", Optional optionalCommands As String = "", Optional CS As String = Nothing) As Task(Of String)
        Return True
    End Function

    ''' <summary>
    ''' The procedure name is a literal here rather than the reflected method name, so this method
    ''' can be renamed without changing the call. All four arguments go out as given, with
    ''' OpenForUpdate sent as bit, and no result is read back from Update.
    ''' </summary>
    Public Function PRS_mx_SetOpenForUpdate(ByVal ppTable As String, ByVal pk As String, ByVal OpenForUpdate As Boolean, ByVal OpenForUser As String) As String
        Try
            Dim sql As New MxSqlPRSUpdate("PRS_mx_SetOpenForUpdate", System.Data.CommandType.StoredProcedure, Nothing)
            Dim dt As New DataTable
            With sql
                .Cmd.Parameters.AddWithValue("@ppTable", ppTable)
                .Cmd.Parameters.AddWithValue("@pk", pk)
                .Cmd.Parameters.AddWithValue("@OpenForUpdate", OpenForUpdate)
                .Cmd.Parameters.AddWithValue("@OpenForUser", OpenForUser)
                .Update()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
#End Region

#Region "DEW - Sub Classes"

#Region "DEW - __SelectRecords"

    ''' <summary>
    ''' Builds the procedure name from DEWTable, so one method serves many tables: DEWTable
    ''' "mxItems" calls prs_mxItems_SelectRecords, and a table with no matching procedure fails only
    ''' when the command runs. Date substitution and trimming follow
    ''' prs_aipsSerialsActiveItems_SelectRecords, without the Col parameter, and the whole DataSet
    ''' is returned.
    ''' </summary>
    Public Function prs_DEWTable_SelectRecords_UI(ByVal DEWTable As String, ByVal UI As String, Optional ByVal TopNRec As Long = 0, Optional ByVal OptionalCommands As String = "UI", Optional ByVal Category As String = "#AllCategory#", Optional ByVal SubCategory As String = "#AllSubCategory#", Optional ByVal BeginDate As Date = #12:00:00 AM#, Optional ByVal EndDate As Date = #12:00:00 AM#) As DataSet
        Try
            Dim sqlRec As New MxSqlPRSSelect(String.Format("prs_{0}_SelectRecords", DEWTable), System.Data.CommandType.StoredProcedure, Nothing)
            Dim dtRec As New DataTable

            With sqlRec
                If BeginDate = #12:00:00 AM# Then
                    BeginDate = MLv.Date200011
                End If
                If EndDate = #12:00:00 AM# Then
                    EndDate = MLv.Date20991231
                End If

                .Cmd.Parameters.AddWithValue("@UI", UI.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@TopNRec", TopNRec)
                .Cmd.Parameters.AddWithValue("@OptionalCommands", OptionalCommands.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@Category", Category.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@SubCategory", SubCategory.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@BeginDate", BeginDate)
                .Cmd.Parameters.AddWithValue("@EndDate", EndDate)
                Return .SelectDS()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Passes every argument through unchanged, including an untouched date, so the date
    ''' substitution happens once, inside prs_DEWTable_SelectRecords_UI. Only the first table of the
    ''' DataSet is kept.
    ''' </summary>
    Public Function prs_DEWTable_SelectRecords_UIDT(ByVal DEWTable As String, ByVal UI As String, Optional ByVal TopNRec As Long = 0, Optional ByVal OptionalCommands As String = "UI", Optional ByVal Category As String = "#AllCategory#", Optional ByVal SubCategory As String = "#AllSubCategory#", Optional ByVal BeginDate As Date = #12:00:00 AM#, Optional ByVal EndDate As Date = #12:00:00 AM#) As DataTable
        Try
            Return prs_DEWTable_SelectRecords_UI(DEWTable, UI, TopNRec, OptionalCommands, Category, SubCategory, BeginDate, EndDate).Tables(0)
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the first row of the first table. An empty result makes Rows(0) raise
    ''' IndexOutOfRangeException, which is not a SqlException and so reaches the caller directly.
    ''' </summary>
    Public Function prs_DEWTable_SelectRecords_UIDR(ByVal DEWTable As String, ByVal UI As String, Optional ByVal TopNRec As Long = 0, Optional ByVal OptionalCommands As String = "UI", Optional ByVal Category As String = "#AllCategory#", Optional ByVal SubCategory As String = "#AllSubCategory#", Optional ByVal BeginDate As Date = #12:00:00 AM#, Optional ByVal EndDate As Date = #12:00:00 AM#) As DataRow
        Try
            Return prs_DEWTable_SelectRecords_UI(DEWTable, UI, TopNRec, OptionalCommands, Category, SubCategory, BeginDate, EndDate).Tables(0).Rows(0)
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Unlike the DEW selectors, this method does not replace BeginDate or EndDate, so an omitted
    ''' date reaches the procedure as the Date default value. Only OptionalCommands is trimmed.
    ''' Strings left at Nothing are added with a Value of Nothing, which SqlClient treats as not
    ''' supplied, so the procedure's own default for that parameter applies if it has one.
    ''' </summary>
    Public Function prs_mxtestMaster_SelectRecords(ByVal OptionalCommands As String, Optional ByVal PK As String = "00000000-0000-0000-0000-000000000000", Optional ByVal MxM As String = Nothing, Optional ByVal MxPP As String = Nothing, Optional ByVal SPN As String = Nothing, Optional ByVal ServerName As String = Nothing, Optional ByVal MxLOC As String = Nothing, Optional ByVal MxAU As String = Nothing, Optional ByVal BeginDate As Date = #12:00:00 AM#, Optional ByVal EndDate As Date = #12:00:00 AM#) As DataSet

        Try
            Dim sqlRec As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name, System.Data.CommandType.StoredProcedure, Nothing)
            Dim d As New DataTable
            With sqlRec
                .Cmd.Parameters.AddWithValue("@OptionalCommands", OptionalCommands.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@PK", PK)
                .Cmd.Parameters.AddWithValue("@MxM", MxM)
                .Cmd.Parameters.AddWithValue("@MxPP", MxPP)
                .Cmd.Parameters.AddWithValue("@SPN", SPN)
                ' @MxLOC is added before @ServerName, the reverse of the signature order. Stored
                ' procedure parameters are matched by name, so this order has no effect.
                .Cmd.Parameters.AddWithValue("@MxLOC", MxLOC)
                .Cmd.Parameters.AddWithValue("@ServerName", ServerName)
                .Cmd.Parameters.AddWithValue("@MxAU", MxAU)
                .Cmd.Parameters.AddWithValue("@BeginDate", BeginDate)
                .Cmd.Parameters.AddWithValue("@EndDate", EndDate)
                Return .SelectDS()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

#End Region

#Region "DEW - __RecordExits (__BIT __BIGINT)"

    ''' <summary>
    ''' Hands the EntityID, table name, column name and value to the procedure named after this
    ''' method and returns the Boolean that RecordExits produces. The table and column names are
    ''' plain parameter values here; this method does not check them against anything.
    ''' </summary>
    Public Function prs_mxTable_RecordExits_EntityID(ByVal EntityID As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As String) As Boolean
        Try
            Dim sqlRec As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod.Name, System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@EntityID", EntityID)
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", mxValue.ToString)
                Return .RecordExits()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ' '' prs_mxTable_RecordExits_MxCmp
    Public Function prs_mxTable_RecordExits_MxCmp_BIGINT(ByVal MxCmp As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As Int64) As Boolean
        Try
            ' Shares prs_mxTable_RecordExits_MxCmp with the other MxCmp overloads. AddWithValue
            ' picks the SQL type from the .NET type, so @mxValue arrives as bigint here, as bit in
            ' the BIT overload and as nvarchar for a string, all under the same parameter name.
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordExits_MxCmp", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", Convert.ToInt64(mxValue))
                Return .RecordExits()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Boolean form of the same check; True and False reach the procedure as bit 1 and 0.
    ''' </summary>
    Public Function prs_mxTable_RecordExits_MxCmp_BIT(ByVal MxCmp As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As Boolean) As Boolean
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordExits_MxCmp", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", Convert.ToBoolean(mxValue))
                Return .RecordExits()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ' '' prs_mxTable_RecordExits_MxDpt
    Public Function prs_mxTable_RecordExits_MxDpt(ByVal MxDpt As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As String) As Boolean
        ' Scopes the check by MxDpt instead of MxCmp. mxValue is sent as a string, so SqlClient
        ' passes it as nvarchar.
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordExits_MxDpt", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@MxDpt", MxDpt)
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", mxValue.ToString)
                Return .RecordExits()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    Public Function prs_mxTable_RecordExits_MxDpt_BIGINT(ByVal MxDpt As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As Int64) As Boolean
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordExits_MxDpt", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@MxDpt", MxDpt)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", Convert.ToInt64(mxValue))
                Return .RecordExits()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Bit form of the MxDpt check, sharing prs_mxTable_RecordExits_MxDpt with the two overloads
    ''' above.
    ''' </summary>
    Public Function prs_mxTable_RecordExits_MxDpt_BIT(ByVal MxDpt As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As Boolean) As Boolean
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordExits_MxDpt", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@MxDpt", MxDpt)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", Convert.ToBoolean(mxValue))
                Return .RecordExits()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ' '' prs_mxTable_RecordSearch_MxDpt
    Public Function prs_mxTable_RecordSearch_MxDpt(ByVal MxDpt As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As String) As DataTable
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordExits_MxDpt", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@MxDpt", MxDpt)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", mxValue.ToString)
                Return .SelectDS().Tables(0)
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    Public Function prs_mxTable_RecordSearch_MxCmp(ByVal MxCmp As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As String) As DataTable
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordExits_MxCmp", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", mxValue.ToString)
                Return .SelectDS().Tables(0)
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Unlike the string searches, the BIGINT and BIT searches call procedures that carry their own
    ''' names, prs_mxTable_RecordSearch_MxCmp_BIGINT and prs_mxTable_RecordSearch_MxCmp_BIT.
    ''' </summary>
    Public Function prs_mxTable_RecordSearch_MxCmp_BIGINT(ByVal MxCmp As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As Int64) As DataTable
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordSearch_MxCmp_BIGINT", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", Convert.ToInt64(mxValue))
                Return .SelectDS().Tables(0)
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns the first table from prs_mxTable_RecordSearch_MxCmp_BIT, and Tables(0) raises an
    ''' exception if that procedure returns no result set.
    ''' </summary>
    Public Function prs_mxTable_RecordSearch_MxCmp_BIT(ByVal MxCmp As String, ByVal mxTable As String, ByVal mxColumn As String, ByVal mxValue As Boolean) As DataTable
        Try
            Dim sqlRec As New MxSqlPRSSelect("prs_mxTable_RecordSearch_MxCmp_BIT", System.Data.CommandType.StoredProcedure, Nothing)
            With sqlRec
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                .Cmd.Parameters.AddWithValue("@mxTable", mxTable.ToString)
                .Cmd.Parameters.AddWithValue("@mxColumn", mxColumn.ToString)
                .Cmd.Parameters.AddWithValue("@mxValue", Convert.ToBoolean(mxValue))
                Return .SelectDS().Tables(0)
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

#End Region

#Region "DEW - __DeleteRecord"

#End Region

#End Region

#Region "CALRATRO"

    ''' <summary>
    ''' Uses SqlClient directly, with explicitly typed parameters and an output parameter that is
    ''' read after execution. The Guid is parsed after cn.Open, so non-GUID text throws
    ''' FormatException with the connection already open, and the Using blocks then close it.
    ''' </summary>
    Public Function prs_aipsSerials12RepReportDuplicate(ByVal MxCmpPK As String, ByVal ReportName As String) As String
        Try
            ' Each call opens its own connection from modSOLLEZA.SOLLEZA.CS. The Using blocks
            ' close it both on success and when an exception is thrown.
            Using cn As New SqlClient.SqlConnection(modSOLLEZA.SOLLEZA.CS)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand("prs_aipsSerials12RepReportDuplicate", cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add("@MxCmp", SqlDbType.UniqueIdentifier).Value = New Guid(MxCmpPK)
                    cmd.Parameters.Add("@ReportName", SqlDbType.NVarChar, 100).Value = ReportName
                    ' @PK_aipsSerials12Rep gets no input value. Marked as Output, it is filled by
                    ' the procedure and can only be read after ExecuteNonQuery returns.
                    cmd.Parameters.Add("@PK_aipsSerials12Rep", SqlDbType.UniqueIdentifier)
                    cmd.Parameters("@PK_aipsSerials12Rep").Direction = ParameterDirection.Output
                    cmd.ExecuteNonQuery()
                    ' The output Guid is returned in its ToString form, so callers receive the new
                    ' key as text.
                    Return cmd.Parameters("@PK_aipsSerials12Rep").Value.ToString()
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Creates a report record and returns its new key from the output parameter, using the same
    ''' connection and output pattern as the duplicate call.
    ''' </summary>
    Public Function prs_aipsSerials12RepReportInsert(ByVal MxCmpPK As String, ByVal ReportGroup As String, ByVal ReportName As String, ByVal ReportContent As String) As String
        Try
            Using cn As New SqlClient.SqlConnection(modSOLLEZA.SOLLEZA.CS)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand("prs_aipsSerials12RepReportInsert", cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add("@MxCmp", SqlDbType.UniqueIdentifier).Value = New Guid(MxCmpPK)
                    ' A fresh Guid.NewGuid is sent as @TransUI on every call, so two inserts never
                    ' share that value, even with identical arguments.
                    cmd.Parameters.Add("@TransUI", SqlDbType.UniqueIdentifier).Value = Guid.NewGuid
                    ' The size of 100 matches Update, Rename and Select, so a saved name is
                    ' sent the same way it is later looked up.
                    cmd.Parameters.Add("@ReportGroup", SqlDbType.NVarChar, 100).Value = ReportGroup
                    cmd.Parameters.Add("@ReportName", SqlDbType.NVarChar, 100).Value = ReportName
                    ' A size of -1 makes SqlClient send nvarchar(max), so the report content is
                    ' not cut to a fixed length.
                    cmd.Parameters.Add("@ReportContent", SqlDbType.NVarChar, -1).Value = ReportContent
                    cmd.Parameters.Add("@PK_aipsSerials12Rep", SqlDbType.UniqueIdentifier)
                    cmd.Parameters("@PK_aipsSerials12Rep").Direction = ParameterDirection.Output
                    cmd.ExecuteNonQuery()
                    Return cmd.Parameters("@PK_aipsSerials12Rep").Value.ToString()
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    Public Function prs_aipsSerials12RepReportUpdate(ByVal MxCmpPK As String, ByVal ReportGroup As String, ByVal ReportName As String, ByVal ReportContent As String) As String
        Try
            Using cn As New SqlClient.SqlConnection(modSOLLEZA.SOLLEZA.CS)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand("prs_aipsSerials12RepReportUpdate", cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add("@MxCmp", SqlDbType.UniqueIdentifier).Value = New Guid(MxCmpPK)
                    cmd.Parameters.Add("@ReportGroup", SqlDbType.NVarChar, 100).Value = ReportGroup
                    cmd.Parameters.Add("@ReportName", SqlDbType.NVarChar, 100).Value = ReportName
                    cmd.Parameters.Add("@ReportContent", SqlDbType.NVarChar, -1).Value = ReportContent
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Both names go as nvarchar(100), the same size used when a report is saved and looked up, so
    ''' a renamed report is found by the same rules.
    ''' </summary>
    Public Function prs_aipsSerials12RepReportRename(ByVal MxCmpPK As String, ByVal OldReportName As String, ByVal NewReportName As String) As String
        Try
            Using cn As New SqlClient.SqlConnection(modSOLLEZA.SOLLEZA.CS)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand("prs_aipsSerials12RepReportRename", cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add("@MxCmp", SqlDbType.UniqueIdentifier).Value = New Guid(MxCmpPK)
                    cmd.Parameters.Add("@OldReportName", SqlDbType.NVarChar, 100).Value = OldReportName
                    cmd.Parameters.Add("@NewReportName", SqlDbType.NVarChar, 100).Value = NewReportName
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Goes through the MxSqlPRSDelete helper instead of a direct command, so MxCmp is sent as the
    ''' caller's string and this method does no Guid parsing.
    ''' </summary>
    Public Function prs_aipsSerials12RepReportDelete(ByVal MxCmp As String, ByVal ReportName As String)
        Try
            Dim sqlCustomer As New MxSqlPRSDelete(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString, System.Data.CommandType.StoredProcedure, Nothing)
            With sqlCustomer
                .Cmd.Parameters.AddWithValue("@MxCmp", MxCmp)
                .Cmd.Parameters.AddWithValue("@ReportName", ReportName)
                .Delete()
            End With
        Catch ex As SqlClient.SqlException
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Contains no Await, so opening the connection, the Fill and the return all happen
    ''' synchronously on the calling thread, and the returned task is already complete. MxCmpPK goes
    ''' as a string here rather than as a parsed Guid.
    ''' </summary>
    Public Async Function prs_aipsSerials12RepReportList(ByVal MxCmpPK As String, ByVal ReportGroup As String) As Task(Of DataTable)
        Try
            Dim ds As New DataSet
            Using cn As New SqlClient.SqlConnection(modSOLLEZA.SOLLEZA.CS)
                cn.Open()
                Using sqlAda As New SqlClient.SqlDataAdapter("prs_aipsSerials12RepReportList", cn)
                    sqlAda.SelectCommand.CommandType = CommandType.StoredProcedure
                    sqlAda.SelectCommand.Parameters.AddWithValue("@MxCmp", MxCmpPK)
                    sqlAda.SelectCommand.Parameters.AddWithValue("@ReportGroup", ReportGroup)
                    ' Fill leaves the connection open because it was already open on entry, and
                    ' the Using block closes it. Fill collects every result set into ds, but only
                    ' the first table is returned.
                    sqlAda.Fill(ds)
                    Return ds.Tables(0)
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            Throw ex
        End Try
    End Function

    Public Async Function prs_aipsSerials12RepReportSelect(ByVal MxCmpPK As String, ByVal ReportName As String) As Task(Of String)
        Try
            Using cn As New SqlClient.SqlConnection(modSOLLEZA.SOLLEZA.CS)
                cn.Open()
                Using cmd As New SqlClient.SqlCommand("prs_aipsSerials12RepReportSelect", cn)
                    cmd.CommandType = CommandType.StoredProcedure
                    cmd.Parameters.Add("@MxCmp", SqlDbType.UniqueIdentifier).Value = New Guid(MxCmpPK)
                    cmd.Parameters.Add("@ReportName", SqlDbType.NVarChar, 100).Value = ReportName
                    cmd.Parameters.Add("@ReportContent", SqlDbType.NVarChar, -1)
                    cmd.Parameters("@ReportContent").Direction = ParameterDirection.Output
                    cmd.ExecuteNonQuery()
                    ' Value is an Object that is converted to String on return; a DBNull output
                    ' makes that conversion raise InvalidCastException.
                    Return cmd.Parameters("@ReportContent").Value
                End Using
            End Using
        Catch ex As SqlClient.SqlException
            Throw ex
        End Try
    End Function
#End Region

End Class 'clsTridentSQLServerData

#Region "DevExpress - No QCode Changes - Comment Only"


#End Region
