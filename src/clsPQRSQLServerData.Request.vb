Imports Newtonsoft.Json.Converters
Imports Newtonsoft.Json
Imports System.Web
Imports System.Web.Script.Serialization
Imports Bytescout.PDFExtractor
Imports System.Data
Imports System.Data.SqlClient


Partial Public Class clsPQRSQLServerData
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    ''' <summary>
    ''' Returns a data set holding one table with the rows from prs_aipsPQRRegisters_Select for the
    ''' given PQR. No rows still yields an empty table. A Nothing connection string falls back to
    ''' modSOLLEZA.SOLLEZA.CS.
    ''' </summary>
    Public Async Function PRS_Request(_PQR As String, _ConnStr As String) As Task(Of DataSet)

        'properties
        Dim DS As New DataSet
        Dim DT As DataTable

        Try
            Console.Write("prs_aipsPQRRegisters_Select : PQR:" & Environment.NewLine & _PQR)

            '***************************************************************
            '*************************** Query 1 ***************************
            If _ConnStr Is Nothing Then _ConnStr = modSOLLEZA.SOLLEZA.CS
            Using SqlConnection1 As New SqlConnection(_ConnStr)

                Using cmd As New SqlCommand("prs_aipsPQRRegisters_Select", SqlConnection1)
                    With cmd
                        .CommandType = CommandType.StoredProcedure
                        ' With no size given, ADO.NET infers the parameter length from the value.
                        .Parameters.Add(New SqlParameter("@PQR", SqlDbType.NVarChar)).Value = _PQR
                    End With

                    Try
                        'open connection
                        Await SqlConnection1.OpenAsync

                        'get data from Reader
                        Using rdr = Await cmd.ExecuteReaderAsync
                            ' Load reads one result set and moves to the next, closing the reader
                            ' after the last, so each result set becomes a table.
                            Do
                                DT = New DataTable
                                DT.Load(rdr)
                                DS.Tables.Add(DT)
                            Loop While Not rdr.IsClosed
                        End Using


                    Catch Ex As Exception
                        ' A bare Throw keeps the original stack trace, and Finally still closes
                        ' the connection.
                        Throw
                    Finally
                        'close connection
                        SqlConnection1.Close()
                    End Try
                End Using

            End Using

            Return DS

        Catch ex As SqlException
            Throw ex
        End Try

    End Function

End Class
