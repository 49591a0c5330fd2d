Imports System.Data.SqlClient

''' <summary>
''' Runs one command that returns no rows. Callers add input parameters to Cmd before calling
''' Update. Update returns no value.
''' </summary>
Public Class MxSqlPRSUpdate
    Inherits MLClassInherit
    Private _sqlcs As String
    Private _SqlConnection As SqlConnection
    Private _SqlTransaction As SqlTransaction
    Private _sqlCmdTxt As String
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
            Cmd = New SqlCommand(_sqlCmdTxt, _SqlConnection)
            'Set Command type
            With Cmd
                .CommandType = sqlCmdTyp
                .CommandTimeout = 0
            End With
        Catch ex As SqlException
            Throw ex
        End Try
    End Sub
    Public Function Update() As String
        Try
            Cmd.ExecuteNonQuery()
        Catch ex As SqlException
            Throw ex
        Finally
            _SqlConnection.Close()
        End Try
    End Function
End Class
