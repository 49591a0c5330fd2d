' Executes Cmd, first adding up to three output parameters described by inherited name, type and
' size fields, then copies their values into the sqlOutputParamValue fields and returns the first;
' the connection is closed in every case.
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class MxSqlPRSInsert
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    Public Async Function [PritisisPQR_Proc](ByVal _HasOutputParams As Boolean) As Task(Of String)

        Try
            If _HasOutputParams Then
                'declare command
                With Cmd

                    ' Each output parameter is added only when its name is set.
                    If _sqlOutputParam1 IsNot Nothing Then .Parameters.Add(_sqlOutputParam1, _sqlOutputParam1Type, _sqlOutputParam1Size).Direction = ParameterDirection.Output
                    If _sqlOutputParam2 IsNot Nothing Then .Parameters.Add(_sqlOutputParam2, _sqlOutputParam2Type, _sqlOutputParam2Size).Direction = ParameterDirection.Output
                    If _sqlOutputParam3 IsNot Nothing Then .Parameters.Add(_sqlOutputParam3, _sqlOutputParam3Type, _sqlOutputParam3Size).Direction = ParameterDirection.Output
                    Await .ExecuteNonQueryAsync()

                End With

                ' Output values are read only after execution, since the server fills them when
                ' the command completes.
                If _sqlOutputParam1 IsNot Nothing Then sqlOutputParamValue1 = Cmd.Parameters(_sqlOutputParam1).Value.ToString
                If _sqlOutputParam2 IsNot Nothing Then sqlOutputParamValue2 = Cmd.Parameters(_sqlOutputParam2).Value.ToString
                ' DBNull here makes Convert.ToInt64 throw.
                If _sqlOutputParam3 IsNot Nothing Then sqlOutputParamValue3 = Convert.ToInt64(Cmd.Parameters(_sqlOutputParam3).Value)

            Else
                'declare command
                Await Cmd.ExecuteNonQueryAsync()

            End If

            ' Without output parameters this returns whatever sqlOutputParamValue1 already held.
            Return sqlOutputParamValue1

        Catch ex As SqlException

            Throw ex
        Finally
            'close connection
            _SqlConnection.Close()
        End Try

    End Function


End Class
