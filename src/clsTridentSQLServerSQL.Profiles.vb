Imports System.Web
Imports System.IO
Imports System.Text
Imports ZENVETRO.CALRATRO.DataSync
Imports ZENVETRO.CALRATRO.WebAPIResponse
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices

Partial Public Class clsTridentSQLServerSQL

    ''' <summary>
    ''' Get Profile Records
    ''' </summary>
    ''' <param name="strMxCmp"></param>
    ''' <param name="enmResFormat"></param>
    ''' <returns></returns>
    Public Shared Async Function prsGetProfileInfo(strMxCmp As String, enmResFormat As MLWebAPIResponseConstEnum) As Task(Of DataTable)
        Try
            ' Doubling each single quote lets the MxCmp value sit inside the '...' literals built
            ' below: A'B becomes A''B, which SQL Server reads back as A'B.
            Dim strSafeMxCmp As String = Replace(strMxCmp, "'", "''")
            Dim sbSQL As New StringBuilder
            With sbSQL
                ' Build the SQL Statement
                ' aipsSerialsActiveLocations
                .AppendLine("SELECT 'Location' AS ProfileType, [PK_aipsSerialsActiveLocations] AS [UI], [LocationCode] AS [ProfileCode], [Title]")
                ' Every branch of the union returns the same four columns in the same order
                ' (ProfileType, UI, ProfileCode, Title), as UNION ALL requires. The literal
                ' ProfileType tells which table a row came from.
                .AppendLine("FROM [dbo].[aipsSerialsActiveLocations]")
                .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")
                ' UNION ALL keeps every row, so a code found in two tables comes back once per
                ' table rather than merged.
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Department' AS ProfileType, [PK_aipsSerialsActiveDepartments] AS [UI], [DepartmentCode] AS [ProfileCode], [Title]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveDepartments]")
                .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Customer' AS ProfileType, [PK_aipsSerialsActiveCustomers] AS [UI], [CustomerCode] AS [ProfileCode], [Title]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveCustomers]")
                .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")
                .AppendLine("UNION ALL")
                .AppendLine("SELECT 'Supplier' AS ProfileType, [PK_aipsSerialsActiveSuppliers] AS [UI], [SupplierCode] AS [ProfileCode], [Title]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveSuppliers]")
                .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")
                .AppendLine("UNION ALL")

                .AppendLine("SELECT 'Employee' AS ProfileType, [PK_aipsSerialsActiveEmployees] AS [UI], [EmployeeCode] AS [ProfileCode], [Title]")
                .AppendLine("FROM [dbo].[aipsSerialsActiveEmployees]")
                .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")

                ' This ORDER BY sorts the whole union, not just the last SELECT. Rows come grouped
                ' by ProfileType in text order (Customer, Department, Employee, Location,
                ' Supplier), each group by Title. It must stay ahead of any FOR clause appended
                ' next.
                .AppendLine(" ORDER BY ProfileType, Title")

                ' Enum processing
                If enmResFormat = MLWebAPIResponseConstEnum.XML Then
                    ' Each row becomes a Record element under one Records root. TYPE returns the
                    ' result as one xml value, and ELEMENTS XSINIL writes a null column as an
                    ' element marked xsi:nil="true" instead of dropping it.
                    .AppendLine(" FOR XML PATH ('Record'), ROOT ('Records'), TYPE, ELEMENTS XSINIL ")

                ElseIf enmResFormat = MLWebAPIResponseConstEnum.JSON Then
                    ' INCLUDE_NULL_VALUES keeps null columns as null properties. SQL Server can
                    ' return long FOR JSON text split over several rows of one column. Any other
                    ' format value adds neither clause, and plain rows come back.
                    .AppendLine(" FOR JSON AUTO, INCLUDE_NULL_VALUES ")

                End If

            End With

            ' Debug: print the generated SQL
            Console.WriteLine("Generated SQL: " + sbSQL.ToString())

            ' The finished text and SOLLEZA.CS go to prs_ExecuteDynamicSQLDT, and its table is
            ' returned unchanged.
            Return Await prs_ExecuteDynamicSQLDT(sbSQL.ToString(), SOLLEZA.CS)

        Catch myException As SqlException
            ' Only SqlException is caught and thrown on; other exceptions leave the method
            ' untouched.
            Throw myException

        End Try

    End Function


    ''' <summary>
    ''' Popup table
    ''' </summary>
    ''' <param name="strTableName"></param>
    ''' <param name="strMxCmp"></param>
    ''' <param name="enmResFormat"></param>
    ''' <returns></returns>
    Public Shared Async Function prsGetPopupTable(strTableName As String, strMxCmp As String, enmResFormat As MLWebAPIResponseConstEnum) As Task(Of DataTable)
        Try
            ' Only the MxCmp value is escaped. strTableName never enters the SQL text and only
            ' picks a branch.
            Dim strSafeMxCmp As String = Replace(strMxCmp, "'", "''")
            Dim sbSQL As New StringBuilder
            With sbSQL
                ' Build the SQL Statement
                If strTableName = "Locations" Then
                    ' aipsSerialsActiveLocations
                    .AppendLine("SELECT 'Location' AS ProfileType, [PK_aipsSerialsActiveLocations] AS [UI], [LocationCode] AS [ProfileCode], [Title]")
                    ' strTableName is matched with = against five plural names, and each branch
                    ' selects the same four columns as prsGetProfileInfo. Any other name adds no
                    ' SELECT, leaving only the ORDER BY and format clauses.
                    .AppendLine("FROM [dbo].[aipsSerialsActiveLocations]")
                    .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")

                ElseIf strTableName = "Departments" Then
                    ' aipsSerialsActiveDepartments
                    .AppendLine("SELECT 'Department' AS ProfileType, [PK_aipsSerialsActiveDepartments] AS [UI], [DepartmentCode] AS [ProfileCode], [Title]")
                    .AppendLine("FROM [dbo].[aipsSerialsActiveDepartments]")
                    .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")

                ElseIf strTableName = "Customers" Then
                    ' aipsSerialsActiveCustomers
                    .AppendLine("SELECT 'Customer' AS ProfileType, [PK_aipsSerialsActiveCustomers] AS [UI], [CustomerCode] AS [ProfileCode], [Title]")
                    .AppendLine("FROM [dbo].[aipsSerialsActiveCustomers]")
                    .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")

                ElseIf strTableName = "Suppliers" Then
                    ' aipsSerialsActiveSuppliers
                    .AppendLine("SELECT 'Supplier' AS ProfileType, [PK_aipsSerialsActiveSuppliers] AS [UI], [SupplierCode] AS [ProfileCode], [Title]")
                    .AppendLine("FROM [dbo].[aipsSerialsActiveSuppliers]")
                    .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")

                ElseIf strTableName = "Employees" Then
                    .AppendLine("SELECT 'Employee' AS ProfileType, [PK_aipsSerialsActiveEmployees] AS [UI], [EmployeeCode] AS [ProfileCode], [Title]")
                    .AppendLine("FROM [dbo].[aipsSerialsActiveEmployees]")
                    .AppendLine("WHERE MxCmp = '" + strSafeMxCmp + "'")

                End If

                ' With a single table, ProfileType is constant, so Title alone orders the rows.
                .AppendLine(" ORDER BY Title")

                ' Enum processing
                If enmResFormat = MLWebAPIResponseConstEnum.XML Then
                    .AppendLine(" FOR XML PATH ('Record'), ROOT ('Records'), TYPE, ELEMENTS XSINIL ")

                ElseIf enmResFormat = MLWebAPIResponseConstEnum.JSON Then
                    .AppendLine(" FOR JSON AUTO, INCLUDE_NULL_VALUES ")

                End If

            End With

            ' Debug: print the generated SQL
            Console.WriteLine("Generated SQL: " + sbSQL.ToString())

            ' As in prsGetProfileInfo, the text runs on SOLLEZA.CS and a SqlException is thrown
            ' on.
            Return Await prs_ExecuteDynamicSQLDT(sbSQL.ToString(), SOLLEZA.CS)

        Catch myException As SqlException
            Throw myException

        End Try

    End Function

End Class
