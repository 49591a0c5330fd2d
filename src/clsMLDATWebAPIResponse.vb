''' <summary>
''' Wraps a set of remote data pages as methods that each return one DataTable. Each method builds a
''' query string from its arguments, each trimmed and escaped with Uri.EscapeDataString, plus the
''' enum name of the APIResponse format. It sends this through WebAPIResponse.GetResponseFromRequest
''' to a page under the base address RASOnBoard.RASXMLDATA. An XML reply is parsed into a DataSet
''' and its first table is returned, while a JSON reply is converted by JSON2DT. A WebException is
''' caught and rethrown, and a Nothing string argument fails on ToString before any request is sent.
''' </summary>
Public Class clsMLDATWebAPIResponse
#Region "Cogito :-"
    Public Function wer_AnyTable_SelectRecords(ByVal TableName As String, Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("TableName=" & System.Uri.EscapeDataString(TableName.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "AnyTable.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_AnyCommand_SelectRecords(ByVal CommandText As String, Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("CommandText=" & System.Uri.EscapeDataString(CommandText.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "AnyCommand.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_aipsSerials12_Category_SelectRecords(ByVal Category As String, Optional ByVal Selected_Culture As String = "enUS", Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("Category=" & System.Uri.EscapeDataString(Category.ToString.Trim))
                .Append("&")
                .Append("Selected_Culture=" & System.Uri.EscapeDataString(Selected_Culture.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "aipsSerials12Category.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_aipsSerials12_SelectRecords(Optional ByVal Selected_Culture As String = "enUS", Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("Selected_Culture=" & System.Uri.EscapeDataString(Selected_Culture.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "aipsSerials12.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_aipsSerials12_Category_SelectRecordsDistinct(Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "aipsSerials12CategoryDistinct.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
#End Region
#Region "WorldCities :-"
    Public Function wer_WorldCitiesCountry( _
   Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) _
   As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "WorldCitiesCountry.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_WorldCitiesState( _
    ByVal Country As String _
    , Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) _
    As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("Country=" & System.Uri.EscapeDataString(Country.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "WorldCitiesState.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_WorldCitiesCity( _
    ByVal Country As String _
    , ByVal State As String _
    , Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) _
    As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("Country=" & System.Uri.EscapeDataString(Country.ToString.Trim))
                .Append("&")
                .Append("State=" & System.Uri.EscapeDataString(State.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "WorldCitiesCity.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable
        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_WorldCitiesLocality( _
    ByVal Country As String _
    , ByVal State As String _
    , ByVal City As String _
    , Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) _
    As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("Country=" & System.Uri.EscapeDataString(Country.ToString.Trim))
                .Append("&")
                .Append("State=" & System.Uri.EscapeDataString(State.ToString.Trim))
                .Append("&")
                .Append("City=" & System.Uri.EscapeDataString(City.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "WorldCitiesLocality.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
#End Region
#Region "Vehicles :-"
    Public Function wer_VehiclesMake( _
    Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) _
  As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "VehiclesMake.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
    Public Function wer_VehiclesModel( _
   ByVal Make As String _
   , Optional APIResponse As WebAPIResponse.MLWebAPIResponseConstEnum = WebAPIResponse.MLWebAPIResponseConstEnum.XML) _
 As DataTable
        Try
            Dim sbQueryString As New System.Text.StringBuilder
            With sbQueryString
                .Append("Make=" & System.Uri.EscapeDataString(Make.ToString.Trim))
                .Append("&")
                .Append("APIResponse=" & APIResponse.ToString.Trim)
            End With

            Dim sResponseString As String
            Dim dxDataTable As DataTable

            sResponseString = WebAPIResponse.GetResponseFromRequest(modSOLLEZA.SOLLEZA.RASOnBoard.RASXMLDATA & "VehiclesModel.aspx", sbQueryString.ToString)
            If APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.XML Then
                dxDataTable = WebAPIResponse.XmlString2DataSet(sResponseString).Tables(0)

            ElseIf APIResponse = WebAPIResponse.MLWebAPIResponseConstEnum.JSON Then

                dxDataTable = WebAPIResponse.JSON2DT(sResponseString)

            End If

            Return dxDataTable

        Catch ex As System.Net.WebException
            Throw ex
        End Try
    End Function
#End Region
End Class
