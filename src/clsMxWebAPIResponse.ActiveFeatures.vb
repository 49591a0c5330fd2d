' Two shared functions send the same nine-field form to saf.aspx under the RASAPISSerial base
' address and return the first table parsed from the XML reply. The first builds the form with a
' StringBuilder and takes a CultureInfo; the second uses String.Format with a culture string and
' runs the blocking request on the thread pool. Values are appended without URL encoding, so each
' must hold no & or = to keep fields apart.
Imports System.Net
Imports System.Text
Imports System.Globalization
Imports System.Web
Partial Public Class clsMxWebAPIResponse


    ''' <summary>
    ''' Nothing here is awaited, so despite Async the whole request runs synchronously on the
    ''' caller's thread.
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
                ' A Boolean concatenates as True or False.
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
                ' ToString on a Nothing string throws NullReferenceException, so SerialClient and
                ' OptionalCommands must be set.
                .Append("SerialClient=" & _SerialClient.ToString)
                .Append("&")
                ' CultureInfo.ToString gives the culture name, for example en-US for the US
                ' English culture.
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

    ''' <summary>
    ''' Posts the same form as MxWebAPI_Request_ldxlde to saf.aspx, with the culture as its text
    ''' without the sign (such as enUS).
    ''' </summary>
    Public Shared Async Function wel_SerialsActiveFeatures(sauCustomisation As Boolean, ConnectPro As String, MxPP As String, SPN As String, PlanName As String, MxAU_Category As String, SerialClient As String, Culture_WithoutSign As String, OptionalCommands As String) As Task(Of DataTable)
        ' Unlike the StringBuilder version, a Nothing argument here simply renders as an empty
        ' value.
        Dim postData As String = String.Format("sauCustomisation={0}&ConnectPro={1}&MxPP={2}&SPN={3}&PlanName={4}&MxAU_Category={5}&SerialClient={6}&Culture_WithoutSign={7}&OptionalCommands={8}",
                                               sauCustomisation, ConnectPro, MxPP, SPN, PlanName, MxAU_Category, SerialClient, Culture_WithoutSign, OptionalCommands)
        ' Task.Run moves the synchronous request off the calling thread.
        Dim mxresponse As String = Await Task.Run(Function() WebAPIResponse.GetResponseFromRequest(SOLLEZA.RASOnBoard.RASAPISSerial & "saf.aspx", postData))
        ' Only the first table of the parsed reply is returned; any others are dropped.
        Return WebAPIResponse.XmlString2DataSet(mxresponse).Tables(0)
    End Function

End Class
