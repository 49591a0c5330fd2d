Imports System.Net
Imports System.Text
Imports System.Globalization
Imports System.Web
Public Class clsMxWebAPIResponse


    ''' <summary>
    ''' Posts the arguments as form fields to saf.aspx under RASAPISSerial and returns the first
    ''' table parsed from the XML reply. If the reply yields no table, indexing it throws.
    ''' </summary>
    Public Shared Async Function MxWebAPI_Request_ldxlde(ByVal _sauCustomisation As Boolean, _
                                                         ByVal _ConnectPro As String, _
                                                         ByVal _MxPP As String, _
                                                         ByVal _SPN As String, _
                                                         ByVal _PlanName As String, _
                                                         ByVal _MxAU_Category As String, _
                                                         ByVal _SerialClient As String, _
                                                         ByVal _Culture_WithoutSign As CultureInfo, _
                                                         ByVal _OptionalCommands As String) As Task(Of DataTable)

        Try
            Dim postData As New System.Text.StringBuilder

            'populate data to stringbuilder
            With postData
                ' Values are appended unencoded, so a value holding & or = would split its field.
                ' A Boolean concatenates as "True" or "False", for example
                ' sauCustomisation=True&ConnectPro=...
                .Append("sauCustomisation=" & _sauCustomisation)
                .Append("&")
                .Append("ConnectPro=" & _ConnectPro)
                .Append("&")
                .Append("MxPP=" & _MxPP)
                .Append("&")
                .Append("SPN=" & _SPN)
                .Append("&")
                .Append("PlanName=" & _PlanName)
                .Append("&")
                .Append("MxAU_Category=" & _MxAU_Category)
                .Append("&")
                ' Calling ToString on Nothing throws, so the serial, culture and commands
                ' arguments must not be Nothing. Plain concatenation turns Nothing into an empty
                ' value.
                .Append("SerialClient=" & _SerialClient.ToString)
                .Append("&")
                ' CultureInfo.ToString gives the culture name, for example en-US.
                .Append("Culture_WithoutSign=" & _Culture_WithoutSign.ToString)
                .Append("&")
                .Append("OptionalCommands=" & _OptionalCommands.ToString)
            End With

            'get response 
            Dim mxresponse As String

            'saf.aspx is a very simple API that retrieves values provided from XML on various parameters
            mxresponse = WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "saf.aspx", postData.ToString)

            'convert string to datatable 
            Return WebAPIResponse.XmlString2DataSet(mxresponse).Tables(0)

        Catch ex As WebException
            Throw ex
        End Try
    End Function

End Class
