' Runs whatever command Cmd already holds on the shared _SqlConnection, opening it first if closed
' and closing it afterwards, and reports whether any rows changed.
Imports System.Data.SqlClient
Imports System.Net.Http


Partial Public Class DataSyncInsertUpdate
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    Public Async Function [newFirstRegistration_PROC](ByVal fr As firstRegistrationDataSync) As Task(Of Boolean)
        Try
            If modSOLLEZA.SOLLEZA.DebugMode And My.Computer.Keyboard.ShiftKeyDown Then CheckParamExists()

            'check and open sql connection
            If _SqlConnection.State = ConnectionState.Closed Then Await _SqlConnection.OpenAsync()

            Dim result As Integer = Await Cmd.ExecuteNonQueryAsync()

            ' Zero rows affected, or -1 under SET NOCOUNT ON, both give False.
            Return result > 0
        Catch ex As SqlException
            Throw ex
        Finally
            If _SqlConnection.State = ConnectionState.Open Then _SqlConnection.Close()
        End Try

    End Function

End Class
