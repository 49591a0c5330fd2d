Imports System.Text
Imports System.Web.UI.WebControls
Imports System.Web
Public Class clsGMAP
    ''' <summary>
    ''' Wraps the given URL in an iframe 550 high and 591px wide. The src value is inserted without
    ''' quotes or encoding, so the URL must contain no spaces or characters that would end the
    ''' attribute.
    ''' </summary>
    Public Shared Function GetIFrameText(ByVal sQueryString As String) As String
        Dim strBuilder As New StringBuilder

        strBuilder.Append("<iframe id='iframe1' runat='server'  height='550' frameborder='0' ")
        strBuilder.Append(" src=" & sQueryString)
        strBuilder.Append(" scrolling='auto' marginheight='0' marginwidth='0' style='width: 591px'></iframe>")

        Return strBuilder.ToString
    End Function
    ''' <summary>
    ''' Same as GetIFrameText, but 700 by 400 with id iframe2; the same unquoted-src precondition
    ''' applies.
    ''' </summary>
    Public Shared Function GetIFrameText2(ByVal sQueryString As String) As String
        Dim strBuilder As New StringBuilder

        strBuilder.Append("<iframe id='iframe2' runat='server'  height='400' width='700' frameborder='0' ")
        strBuilder.Append(" src=" & sQueryString)
        strBuilder.Append(" scrolling='auto' marginheight='0' marginwidth='0'  ></iframe>")

        Return strBuilder.ToString
    End Function

    ''' <summary>
    ''' Builds a Google Maps directions URL from a table with Latitude and Longitude columns. Row 0
    ''' is the start, row 1 the first destination, and each further row adds a "+to:" stop. For
    ''' example, rows (1,2), (3,4) and (5,6) give saddr=1,2&amp;daddr=3,4+to:5,6. The table needs at
    ''' least two rows, or the row index throws.
    ''' </summary>
    Public Shared Function GetSTRTOdisplay(ByVal dtSDataTable As DataTable) As String
        Dim strBuilder As New StringBuilder

        strBuilder.Append("http://maps.google.com/maps")
        strBuilder.Append("?")
        strBuilder.Append("f=d")
        strBuilder.Append("&")
        strBuilder.Append("source=s_d")
        strBuilder.Append("&")
        strBuilder.Append("saddr=")
        strBuilder.Append(dtSDataTable.Rows(0)("Latitude"))
        strBuilder.Append(",")
        strBuilder.Append(dtSDataTable.Rows(0)("Longitude"))
        strBuilder.Append("&")
        strBuilder.Append("daddr=")
        strBuilder.Append(dtSDataTable.Rows(1)("Latitude"))
        strBuilder.Append(",")
        strBuilder.Append(dtSDataTable.Rows(1)("Longitude"))
        ' j is the last row index; with exactly two rows the loop runs from 2 to 1 and adds
        ' nothing.
        Dim j = dtSDataTable.Rows.Count - 1
        For i As Integer = 2 To j Step 1
            strBuilder.Append("+to:")
            strBuilder.Append(dtSDataTable.Rows(i)("Latitude"))
            strBuilder.Append(",")
            strBuilder.Append(dtSDataTable.Rows(i)("Longitude"))
        Next
        strBuilder.Append("&")
        strBuilder.Append("&")
        strBuilder.Append("sspn=0.009255,0.02105")
        strBuilder.Append("&")
        strBuilder.Append("vpsrc=0")
        strBuilder.Append("&")
        strBuilder.Append("hl=en")
        strBuilder.Append("&")
        strBuilder.Append("dirflg=w")
        strBuilder.Append("&")
        strBuilder.Append("mra=ls")
        strBuilder.Append("&")
        strBuilder.Append("ie=UTF8")
        strBuilder.Append("&")
        strBuilder.Append("t=m")
        strBuilder.Append("&")
        ' The view is centred on the start point from row 0, at the fixed zoom set just below.
        strBuilder.Append("ll=")
        strBuilder.Append(dtSDataTable.Rows(0)("Latitude"))
        strBuilder.Append(",")
        strBuilder.Append(dtSDataTable.Rows(0)("Longitude"))
        strBuilder.Append("&")
        strBuilder.Append("spn=0.017948,0.027466")
        strBuilder.Append("&")
        strBuilder.Append("z=")
        strBuilder.Append("15")
        strBuilder.Append("&")
        strBuilder.Append("output=embed")

        Return strBuilder.ToString
    End Function
    ''' <summary>
    ''' Builds a Google Maps URL that queries the point "Latitude,Longitude" at zoom 16; bEmbed adds
    ''' output=embed so the URL can serve as an iframe src. Values are appended as given, without
    ''' URL encoding. For example, ("12.5","77.6",True) gives
    ''' maps?q=12.5,77.6&amp;num=1&amp;hl=en&amp;ie=UTF8&amp;t=m&amp;z=16&amp;output=embed.
    ''' </summary>
    Public Shared Function GetIFrameText_Lat_Lon2(ByVal Latitude As String, ByVal Longitude As String, ByVal bEmbed As Boolean) As String

        Dim strBuilder As New StringBuilder

        strBuilder.Append("http://maps.google.com/maps")
        strBuilder.Append("?")
        strBuilder.Append("q=")
        strBuilder.Append(Latitude)
        strBuilder.Append(",")
        strBuilder.Append(Longitude)
        strBuilder.Append("&")
        strBuilder.Append("num=1")
        strBuilder.Append("&")
        strBuilder.Append("hl=en")
        strBuilder.Append("&")
        strBuilder.Append("ie=UTF8")
        strBuilder.Append("&")
        strBuilder.Append("t=m")
        strBuilder.Append("&")
        strBuilder.Append("z=")
        strBuilder.Append("16")
        strBuilder.Append("&")
        If bEmbed = True Then
            strBuilder.Append("output=embed")
        End If

        Return strBuilder.ToString
    End Function

End Class
