Imports System.Data.SqlClient
Imports System.Threading.Tasks
Imports Newtonsoft.Json.Linq
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports System.Xml.Serialization
Partial Public Class clsPQRSQLServerData
    Inherits MLClassInherit
#Region "Avancerad"
    ''' <summary>
    ''' Runs the stored procedure [dbo].[aipsPQRRegisters_Select] with one parameter and returns the
    ''' DataSet that SQLServer.ExecuteSPDataSetAsync yields. PQR is sent as VarChar(50), so a longer
    ''' value is cut to 50 characters. connectionString is passed on unchanged, Nothing included,
    ''' and any error reaches the caller through Throw.
    ''' </summary>
    Public Async Function prs_aipsPQRRegisters_Select(PQR As String, Optional connectionString As String = Nothing) As Task(Of System.Data.DataSet)
        Dim SQLDataSet As System.Data.DataSet = Nothing
        Try
            Dim parameter As New SqlParameter
            Dim SQLParmsColl As New Collections.Generic.List(Of SqlParameter)
            'PQR
            parameter = New SqlParameter("@PQR", SqlDbType.VarChar, 50)
            parameter.Value = PQR
            SQLParmsColl.Add(parameter)

            SQLDataSet = Await SQLServer.ExecuteSPDataSetAsync(SP_Name:="[dbo].[aipsPQRRegisters_Select]", connectionString:=connectionString, ParmsColl:=SQLParmsColl)

        Catch ex As Exception
            Throw
        End Try
        Return SQLDataSet
    End Function
#End Region


End Class
