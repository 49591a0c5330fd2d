Imports System.Data.SqlClient

''' <summary>
''' Runs a stored procedure with its parameters through MxSqlPRSSelect and returns its result sets.
''' A connection string of Nothing selects SOLLEZA.CS.
''' </summary>
Public Class SQLServer
    Public Shared Async Function ExecuteSPDataSetAsync(ByVal SP_Name As String, ByVal connectionString As String, ByVal ParmsColl As List(Of SqlParameter)) As Task(Of DataSet)
        Dim MX As New MxSqlPRSSelect(SP_Name, CommandType.StoredProcedure, connectionString)
        MX.Cmd.Parameters.AddRange(ParmsColl.ToArray())
        Return Await Task.Run(Function() MX.SelectDS())
    End Function
End Class
