' Downloads XML from a URL into a DataTable held in FetchXMLDT and then filters rows of that table
' by a column value. GetDTXMLURL must run before GetColumnData, which otherwise filters the
' initial empty table.
Imports System.Net.Http
Imports System.Xml
Public Class MLXMLFilesWeb
    Inherits MLClassInherit
    Public Property FetchXMLDT As New DataTable
    Public Async Sub GetXMLDataFromWebA(ByVal url As String)
    End Sub

    Public Function GetDTXMLURL(ByVal url As String)

        Try
            Using client As New HttpClient()
                Try
                    ' .Result blocks the calling thread until the response arrives.
                    Dim response As HttpResponseMessage = client.GetAsync(url).Result
                    ' On a failed status FetchXMLDT is left unchanged, so an earlier download
                    ' stays in place.
                    If response.IsSuccessStatusCode Then
                        Dim xmlContent As String = response.Content.ReadAsStringAsync.Result()
                        Dim songsDataSet As New DataSet()
                        songsDataSet.ReadXml(New XmlNodeReader(CreateXmlDocument(xmlContent)))
                        ' Only the first table inferred from the XML is kept; any other tables are
                        ' dropped.
                        Me.FetchXMLDT = songsDataSet.Tables(0)
                    Else
                    End If
                Catch ex As Exception
                    Throw ex
                End Try

            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function CreateXmlDocument(ByVal xmlContent As String) As XmlDocument
        Try
            Dim xmlDocument As New XmlDocument()
            xmlDocument.LoadXml(xmlContent)
            Return xmlDocument
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetColumnData(ByVal sColumn As String, ByVal sValue As String) As DataTable
        Try
            Dim DTMapData As DataTable = Nothing
            Dim myselectstr As New System.Text.StringBuilder
            With myselectstr
                ' Single quotes in the value are doubled for the Select expression, so O'Brien
                ' becomes Name='O''Brien'; a Nothing value is matched as an empty string.
                .Append(String.Format("{0}='{1}'", sColumn, If(sValue, "").Replace("'", "''")))
            End With

            ' The filter is evaluated twice, once to count matches and again to copy them, because
            ' CopyToDataTable throws on an empty row set.
            If Me.FetchXMLDT.Select(myselectstr.ToString).AsEnumerable().Count > 0 Then

                DTMapData = Me.FetchXMLDT.Select(myselectstr.ToString).CopyToDataTable

                If DTMapData.Rows.Count >= 1 Then
                    Return DTMapData
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
