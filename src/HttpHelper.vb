Imports System.Net.Http

Partial Public Class HttpHelper

    '=========================================================================================================================================
    Public Shared Async Function PostDataAsync(requestUriString As String, postData As Dictionary(Of String, String)) As Task(Of String)
        'POST
        Dim content = New FormUrlEncodedContent(postData)

        ' The dictionary is sent form-url-encoded as the body of the POST.
        Dim response = Await client.PostAsync(requestUriString, content)

        ' The body is read whatever the status code, so a server error page comes back as text
        ' just like a success reply.
        Dim responseString = Await response.Content.ReadAsStringAsync()

        Return responseString
    End Function
End Class
