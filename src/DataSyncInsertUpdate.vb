' Wraps one SQL command, a stored procedure by default, together with its own connection, both
' built in the constructor from a supplied or default connection string. Callers add parameters to
' the public Cmd and may first call CheckParamExists to validate them. That check calls
' ParamExists once per parameter, and each of those queries sys.parameters on a separate,
' short-lived connection. Execute then opens the shared connection, runs Cmd and closes the
' connection again.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports DevExpress.Web.ASPxCallbackPanel
Imports DevExpress.Web
Imports Bytescout.PDFExtractor
Imports ZENVETRO.SOLLEZA.Code.Modules
Imports System.Net.Http
Imports ZENVETRO.SOLLEZA.Code.MyClass.DataTransferObject
Imports Newtonsoft.Json
Imports ZENVETRO.SOLLEZA.Code.ApiClass

Public Class DataSyncInsertUpdate
    Inherits MLClassInherit

    Private _sqlcs As String
    Private _SqlConnection As SqlConnection
    Private _sqlCmdTxt As String
    Public Cmd As SqlCommand

    ' Constructor for Insert/Update operations
    Public Sub New(ByVal sqlCmdTxt As String, Optional ByVal sqlCmdTyp As CommandType = CommandType.StoredProcedure, Optional ByVal CS As String = Nothing)
        Try
            ' Falls back to modSOLLEZA.SOLLEZA.CS only when CS is Nothing, so an empty string
            ' passed in is used as given.
            _sqlcs = If(CS IsNot Nothing, CS, modSOLLEZA.SOLLEZA.CS)
            _sqlCmdTxt = sqlCmdTxt
            _SqlConnection = New SqlConnection(_sqlcs)
            ' A CommandTimeout of 0 lets the command run with no time limit.
            Cmd = New SqlCommand(_sqlCmdTxt, _SqlConnection) With {.CommandType = sqlCmdTyp, .CommandTimeout = 0}
        Catch errSql As SqlException
            Throw errSql
        End Try
    End Sub

    ''' <summary>
    ''' Rather than returning False, this throws one exception listing every unmatched parameter
    ''' name; with no parameters on Cmd it returns True without querying.
    ''' </summary>
    Public Function CheckParamExists() As Boolean
        Try
            Dim sb As New Text.StringBuilder
            Dim missingParams As New List(Of String)

            ' Check that each command parameter is declared by the stored procedure
            For Each param As SqlParameter In Cmd.Parameters
                ' Each call opens a new connection and runs one query, so the cost grows with the
                ' number of parameters.
                If Not (ParamExists(param.ParameterName)) Then
                    missingParams.Add(param.ParameterName)
                End If
            Next

            ' Report missing parameters
            If missingParams.Count > 0 Then
                sb.AppendLine("The following parameters are missing:")
                For Each missingParam In missingParams
                    sb.AppendLine("- " & missingParam)
                Next
                Throw New Exception(sb.ToString)
            End If
            Return True
        Catch errSql As SqlException
            Throw
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Function ParamExists(paramName As String) As Boolean
        Try
            Using conn As New SqlConnection(_sqlcs)
                conn.Open()

                ' Names in sys.parameters carry the @ prefix, so parameters added to Cmd must
                ' include it to match.
                Dim query As String = "SELECT COUNT(*) FROM sys.parameters " &
                                  "WHERE object_id = OBJECT_ID(@StoredProcName) " &
                                  "AND name = @ParamName"

                Using cmd As New SqlCommand(query, conn)
                    ' When OBJECT_ID cannot resolve the command text to an object, it yields NULL,
                    ' the count is 0 and the parameter is reported as missing.
                    cmd.Parameters.AddWithValue("@StoredProcName", _sqlCmdTxt)
                    cmd.Parameters.AddWithValue("@ParamName", paramName)

                    Dim count As Integer = Convert.ToInt32(cmd.ExecuteScalar())
                    Return count > 0
                End Using
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Runs the command on its own connection, opened here and closed afterwards; True when it
    ''' reports more than zero affected rows.
    ''' </summary>
    Public Async Function Execute() As Task(Of Boolean)
        Try
            ' Opens only from the Closed state.
            If _SqlConnection.State = ConnectionState.Closed Then Await _SqlConnection.OpenAsync()
            Return Await Cmd.ExecuteNonQueryAsync() > 0
        Finally
            ' Closing in Finally releases the connection even when the command throws.
            If _SqlConnection.State = ConnectionState.Open Then _SqlConnection.Close()
        End Try
    End Function


End Class
