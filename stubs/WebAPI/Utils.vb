' Stand-in for the vendor's service client (namespace ZENVETRO.CALRATRO.WebAPI), which is not part
' of this repository. Only the members DataSync calls: module GUIDs and ExecuteWebAPI2, which posts
' the service name and its parameters as a form to modSOLLEZA.SOLLEZA.RASOnBoard.RASAPIS.
Imports System.Net.Http

Namespace WebAPI
    Public Class Utils
        Public Enum ModulesConstants
            Logs = 1
        End Enum

        Public Enum LogsGuidConstants
            SystemLogs = 1
        End Enum

        Private Shared ReadOnly client As New HttpClient()

        ''' <summary>
        ''' The GUID of an item of a module, made from the two numbers.
        ''' </summary>
        Public Shared Function Guid_GetModuleGuid(ByVal ModuleConstant As ModulesConstants, ByVal ItemConstant As Integer) As Guid
            Return New Guid(CInt(ModuleConstant), CShort(ItemConstant), 0, New Byte(7) {})
        End Function

        ''' <summary>
        ''' Posts "ServiceName" and each parameter (name without "@", dates as ISO 8601) and returns the answer's body.
        ''' </summary>
        Public Shared Async Function ExecuteWebAPI2(Of T)(ByVal ServiceName As String, ByVal Parameters As Dictionary(Of String, Object)) As Task(Of T)
            Dim form As New List(Of KeyValuePair(Of String, String)) From {New KeyValuePair(Of String, String)("ServiceName", ServiceName)}
            For Each p In Parameters
                Dim value As String = If(TypeOf p.Value Is Date, CDate(p.Value).ToString("o"), Convert.ToString(p.Value))
                form.Add(New KeyValuePair(Of String, String)(p.Key.TrimStart("@"c), value))
            Next
            Dim response = Await client.PostAsync(modSOLLEZA.SOLLEZA.RASOnBoard.RASAPIS, New FormUrlEncodedContent(form))
            response.EnsureSuccessStatusCode()
            Return CType(CObj(Await response.Content.ReadAsStringAsync()), T)
        End Function
    End Class
End Namespace
