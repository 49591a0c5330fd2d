' Wraps stored procedures in the database whose connection string is configured under the name
' "MLDNDat". Every method follows one pattern. It builds an MxSqlPRSSelect from its own runtime
' name, CommandType.StoredProcedure and that connection string. It then adds any arguments as
' named parameters and returns the DataSet from SelectDS. The method name itself is what gets
' handed over with the stored-procedure command type, so renaming a method changes the name sent
' to MxSqlPRSSelect. SqlException is rethrown unchanged, and other exceptions are not caught, so
' every failure reaches the caller.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Configuration

Public Class clsMLDATSQLServerData


#Region "dbo.procedures MLDN.DAT"
    Public Function prs_AnyTable_SelectRecords(ByVal TableName As String) As System.Data.DataSet
        Try
            ' At runtime GetCurrentMethod().Name yields "prs_AnyTable_SelectRecords". If no
            ' "MLDNDat" entry exists in configuration, the indexer returns Nothing and reading
            ' ConnectionString throws NullReferenceException, which the SqlException handler does
            ' not catch.
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                ' TableName is passed exactly as given, with no trimming, unlike the Trim calls
                ' applied to arguments in the methods further down.
                .Cmd.Parameters.AddWithValue("@TableName", TableName)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            ' A bare Throw rethrows the same exception object and keeps its original stack trace,
            ' whereas Throw ex would reset it.
            Throw
        End Try

    End Function
    Public Function prs_AnyCommand_SelectRecords(ByVal CommandText As String) As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                ' CommandText goes to the procedure as the value of a single parameter. It is not
                ' executed directly as the command text of this command.
                .Cmd.Parameters.AddWithValue("@CommandText", CommandText)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Category is trimmed before it is sent, so "  Audio " becomes "Audio". A Category of Nothing
    ''' throws NullReferenceException on ToString before any database call. The default culture here
    ''' is "en-US"; the other culture-taking methods in this class default to "enUS".
    ''' </summary>
    Public Function prs_aipsSerials12_Category_SelectRecords(ByVal Category As String, Optional ByVal SPN As String = Nothing, Optional ByVal Selected_Culture As String = "en-US") As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                .Cmd.Parameters.AddWithValue("@Category", Category.ToString.Trim)
                ' SPN defaults to Nothing. ADO.NET does not send a parameter whose Value is
                ' Nothing (as opposed to DBNull.Value), so the procedure's own default for @SPN
                ' applies when the caller omits it.
                .Cmd.Parameters.AddWithValue("@SPN", SPN)
                .Cmd.Parameters.AddWithValue("@Selected_Culture", Selected_Culture)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function
    Public Function prs_aipsSerials12_SelectRecords(Optional ByVal Selected_Culture As String = "enUS") As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                ' This is the only parameter sent, so the culture string is passed through
                ' untouched.
                .Cmd.Parameters.AddWithValue("@Selected_Culture", Selected_Culture)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function
    Public Function prs_aipsSerials12_Category_SelectRecordsDistinct() As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            ' No parameters are added, so the procedure runs with just its name and the connection
            ' string.
            With MX
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function

    Public Function prs_WorldCitiesCountry(Optional ByVal Selected_Culture As String = "enUS") As System.Data.DataSet
        Try
            ' Only the procedure name and connection are supplied; nothing is added to
            ' Cmd.Parameters in this method.
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function
    Public Function prs_WorldCitiesState(ByVal Country As String, Optional ByVal Selected_Culture As String = "enUS") As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                ' Country is trimmed, so " US " is sent as "US". Passing Nothing fails on ToString
                ' before the database is reached.
                .Cmd.Parameters.AddWithValue("@Country", Country.ToString.Trim)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Each argument is trimmed and sent under its own parameter name. Both Country and State must
    ''' be non-Nothing, or ToString throws before the call.
    ''' </summary>
    Public Function prs_WorldCitiesCity(ByVal Country As String, ByVal State As String, Optional ByVal Selected_Culture As String = "enUS") As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                .Cmd.Parameters.AddWithValue("@Country", Country.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@State", State.ToString.Trim)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function
    ''' <summary>
    ''' Each of the three arguments goes through the same trim-and-add step, and a Nothing in any of
    ''' them throws NullReferenceException before SelectDS runs.
    ''' </summary>
    Public Function prs_WorldCitiesLocality(ByVal Country As String, ByVal State As String, ByVal City As String, Optional ByVal Selected_Culture As String = "enUS") As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                .Cmd.Parameters.AddWithValue("@Country", Country.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@State", State.ToString.Trim)
                .Cmd.Parameters.AddWithValue("@City", City.ToString.Trim)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function

    Public Function prs_VehiclesMake(Optional ByVal Selected_Culture As String = "enUS") As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            ' Like the other parameterless wrappers, this adds nothing to the command before
            ' selecting.
            With MX
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function
    Public Function prs_VehiclesModel(ByVal Make As String, Optional ByVal Selected_Culture As String = "enUS") As System.Data.DataSet
        Try
            Dim MX As New MxSqlPRSSelect(System.Reflection.MethodBase.GetCurrentMethod().Name.ToString(), CommandType.StoredProcedure, ConfigurationManager.ConnectionStrings("MLDNDat").ConnectionString)
            Dim dt As New DataTable

            With MX
                ' Make is trimmed before it is sent, and a Make of Nothing throws on ToString
                ' before the procedure is called.
                .Cmd.Parameters.AddWithValue("@Make", Make.ToString.Trim)
            End With

            Return MX.SelectDS

        Catch ex As SqlException
            Throw
        End Try

    End Function
#End Region

End Class
