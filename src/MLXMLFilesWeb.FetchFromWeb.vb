' Downloads an XML document by GET, loads it into a DataSet and keeps its first table in
' FetchXMLDT for other members to read.
Imports System.Net.Http
Imports System.Xml
Imports Newtonsoft.Json
Imports System.Web.Script.Serialization
Partial Public Class MLXMLFilesWeb
    Inherits MLClassInherit

    Private Shared ReadOnly client As New HttpClient()

    Public Async Function FetchFromWeb(ByVal WebXMLFile As String) As Task
        ' Send GET request

        Try
            ' This local client, created and disposed per call, hides the shared client field.
            Using client As New HttpClient()
                Try
                    Dim response As HttpResponseMessage = Await client.GetAsync(WebXMLFile)
                    ' A non-success status leaves FetchXMLDT as it was and raises nothing.
                    If response.IsSuccessStatusCode Then
                        Dim FetchXML As String = Await response.Content.ReadAsStringAsync()

                        Dim ds As New DataSet()
                        ds.ReadXml(New XmlNodeReader(CreateXmlDocument(FetchXML)))
                        FetchXMLDT = ds.Tables(0)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
