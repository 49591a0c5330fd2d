' Runs one SQL command, by default a stored procedure, inside a transaction that the constructor
' begins right after opening the connection. Callers add input parameters to the public Cmd and
' then call Insert. Insert executes synchronously, reads one optional output value, commits and
' closes. On a SqlException it rolls back, closes and rethrows. The commit ends the transaction,
' so each instance performs one insert.
Imports System.Data.SqlClient

Public Class MxSqlPRSInsertDetail
    Inherits MLClassInherit
    Private _sqlcs As String
    Private _SqlConnection As SqlConnection
    Private _SqlTransaction As SqlTransaction
    Private _sqlOutputParam1 As String
    Public sqlOutputParamValue1 As String
    Public _sqlOutputParam1Type As Global.System.Data.SqlDbType
    Public _sqlOutputParam1Size As Integer
    Private _sqlCmdTxt As String
    Public Cmd As SqlCommand

    Public Sub New(ByVal sqlCmdTxt As String, Optional sqlCmdTyp As CommandType = CommandType.StoredProcedure, Optional sqlOutputParam1 As String = Nothing, Optional sqlOutputParam1Type As Global.System.Data.SqlDbType = Global.System.Data.SqlDbType.UniqueIdentifier, Optional sqlOutputParam1Size As Integer = 0, Optional ByVal CS As String = Nothing)
        Try
            ' Initialize
            If CS Is Nothing Then
                _sqlcs = SOLLEZA.CS
            Else
                _sqlcs = CS
            End If
            _sqlCmdTxt = sqlCmdTxt
            _sqlOutputParam1 = sqlOutputParam1
            _sqlOutputParam1Type = sqlOutputParam1Type
            _sqlOutputParam1Size = sqlOutputParam1Size
            ' Set Connection
            _SqlConnection = New SqlConnection(_sqlcs)
            ' Open Connection
            _SqlConnection.Open()
            ' Start Transaction
            _SqlTransaction = _SqlConnection.BeginTransaction
            ' Intialize Command
            Cmd = New SqlCommand(_sqlCmdTxt, _SqlConnection, _SqlTransaction)
            'Set Command type
            With Cmd
                .CommandType = sqlCmdTyp
                .CommandTimeout = 0
            End With

        Catch ex As SqlException
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the output value as text. Returns Nothing when GetOutputParam is False or no output
    ''' name was given.
    ''' </summary>
    Public Function Insert(Optional GetOutputParam As Boolean = True) As String
        Try
            If GetOutputParam Then
                With Cmd
                    If _sqlOutputParam1 IsNot Nothing Then
                        .Parameters.Add(_sqlOutputParam1, _sqlOutputParam1Type, _sqlOutputParam1Size).Direction = ParameterDirection.Output
                    End If
                    .ExecuteNonQuery()
                End With
                If _sqlOutputParam1 IsNot Nothing Then
                    sqlOutputParamValue1 = Cmd.Parameters(_sqlOutputParam1).Value.ToString()
                    Insert = sqlOutputParamValue1.ToString()
                End If
            Else
                Cmd.ExecuteNonQuery()
            End If
            ' The commit comes only after the execution and the output read have succeeded, so a
            ' failed execution leaves nothing committed.
            _SqlTransaction.Commit()
            _SqlConnection.Close()
        Catch ex As SqlException
            Try
                ' A finished transaction reports a Connection of Nothing, and calling Rollback on
                ' it would throw. Checking first lets the inner Finally close the connection and
                ' lets the original exception be rethrown.
                If _SqlTransaction.Connection IsNot Nothing Then _SqlTransaction.Rollback()
            Finally
                _SqlConnection.Close()
            End Try
            Throw ex
        End Try
    End Function
End Class
