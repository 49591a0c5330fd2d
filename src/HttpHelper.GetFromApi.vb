' Posts key/value pairs as a form-encoded body and returns the reply text, through one HttpClient
' shared by every instance.
Imports System.Net.Http

Partial Public Class HttpHelper

    Private Shared client As New HttpClient()

    Public Async Function GetFromApi(_requestUrl As String, _Request As List(Of KeyValuePair(Of String, String))) As Task(Of String)
        Try

            Dim content As New FormUrlEncodedContent(_Request)

            Dim response As HttpResponseMessage = Await client.PostAsync(_requestUrl, content)

            response.EnsureSuccessStatusCode() ' Throws an exception if the status code is not in the 2xx range

            Dim jsonResponse As String = Await response.Content.ReadAsStringAsync()

            Return jsonResponse
        Catch ex As Exception

            ' Callers see only a plain Exception with this prefixed message, including for non-2xx
            ' replies.
            Throw New Exception("An error occurred: " & ex.Message)

        End Try

    End Function

End Class
