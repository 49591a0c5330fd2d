' Follows the same flow as MxSqlPRSInsert: optional output parameters are added to Cmd, the
' command runs, their values land in the sqlOutputParamValue fields and the first is returned. No
' Finally closes the connection, so it stays open after the call.
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class MxSqlPRSInsert2
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    Public Async Function [PritisisPQR_Proc](ByVal _HasOutputParams As Boolean) As Task(Of String)

        Try
            If _HasOutputParams Then
                'declare command
                With Cmd

                    If _sqlOutputParam1 IsNot Nothing Then .Parameters.Add(_sqlOutputParam1, _sqlOutputParam1Type, _sqlOutputParam1Size).Direction = ParameterDirection.Output
                    If _sqlOutputParam2 IsNot Nothing Then .Parameters.Add(_sqlOutputParam2, _sqlOutputParam2Type, _sqlOutputParam2Size).Direction = ParameterDirection.Output
                    If _sqlOutputParam3 IsNot Nothing Then .Parameters.Add(_sqlOutputParam3, _sqlOutputParam3Type, _sqlOutputParam3Size).Direction = ParameterDirection.Output
                    Await .ExecuteNonQueryAsync()

                End With

                If _sqlOutputParam1 IsNot Nothing Then sqlOutputParamValue1 = Cmd.Parameters(_sqlOutputParam1).Value.ToString
                If _sqlOutputParam2 IsNot Nothing Then sqlOutputParamValue2 = Cmd.Parameters(_sqlOutputParam2).Value.ToString
                ' The third output value is converted to Int64, so it needs a numeric SQL type and
                ' a non-null value.
                If _sqlOutputParam3 IsNot Nothing Then sqlOutputParamValue3 = Convert.ToInt64(Cmd.Parameters(_sqlOutputParam3).Value)

            Else
                'declare command
                Await Cmd.ExecuteNonQueryAsync()

            End If

            ' Without output parameters, this returns the text of whatever sqlOutputParamValue1
            ' already held.
            Return sqlOutputParamValue1.ToString

        Catch ex As SqlException

            Throw ex
        End Try

    End Function


End Class
