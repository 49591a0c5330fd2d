' Copies the current ASP.NET request's route values, route data tokens and URL parts into public
' properties, so later code can read them without going back to HttpContext.
' RouteCreateClassObject does this capture. It must run inside a routed request, because it reads
' HttpContext.Current and its RequestContext. PrintResponse_Routes writes the route values and
' data tokens into the response as HTML, and CreateSegmentString rebuilds a path from the URL
' segments. Both of those catch errors and, depending on two appSettings flags, write the message,
' show it through MLWebDisplayError, or rethrow.
Imports System.Linq
Imports System.Text

Imports System.Data
Imports System.Web

Imports System.Configuration
Imports System.IO



Public Class WebRoutes
    Implements IDisposable


    ''' <summary>
    ''' Filled from the route value "RouteParamPath", not from a data token. It stays Nothing when
    ''' the matched route has no such value.
    ''' </summary>
    Public Property RouteParamPath As String
    Public Property ThisRouteName As String
    Public Property ThisRouteUrl As String

    ''' <summary>
    ''' This property and the next few hold data tokens attached to the matched route. Each is
    ''' Nothing when the token is absent.
    ''' </summary>
    Public Property RoutesURLCapture As String
    Public Property RouteToAddPriority As Int16

    Public Property RouteCode As String
    Public Property RouteName As String


    Public Property RouteUrl() As String
    Public Property PhysicalFile() As String
    Public Property CheckPhysicalUrlAccess() As Boolean
    Public Property RouteDescription As String
    Public Property RouteST As String


    Public Property Request_QueryString As String
    Public Property Request_RawUrl As String
    Public Property Request_URL As String
    Public Property Request_URL_AbsolutePath As String
    Public Property Request_URL_AbsolutePath_FileInfo As FileInfo
    Public Property Request_URL_AbsoluteUri As String
    Public Property Request_URL_Fragment As String
    Public Property Request_URL_PathAndQuery As String
    Public Property Request_URL_Query As String
    Public Property Request_URL_Segments_Count As String

    Public Property Request_AppRelativeCurrentExecutionFilePath As String
    Public Property Request_AppRelativeVirtualPath As String
    Public Property Request_PageFileName As String


    Public Property VirtualPath As String

    ''' <summary>
    ''' Each instance gets its own empty table, so callers can add columns and rows without first
    ''' checking for Nothing.
    ''' </summary>
    Public Property dtURLsAddDT As DataTable = New DataTable
    Public Property dtURLsIgnDT As DataTable = New DataTable


    ''' <summary>
    ''' Numbered from 0, so a new instance's RouteFetchFrom reads as Globals until it is set.
    ''' </summary>
    Public Enum RouteFetchFromConstEnum As Integer
        Globals = 0
        MBDS = 1
        XMLDatatables = 2
        APIS = 3
    End Enum

    Public Property RouteFetchFrom As RouteFetchFromConstEnum

    ''' <summary>
    ''' Fills every capture property from the current request. Route metadata comes from
    ''' RouteData.DataTokens, RouteParamPath and AloneParamsPaths come from RouteData.Values, and
    ''' the rest comes from Request and Request.Url. Calling it again overwrites all values with
    ''' those of the request current at that moment.
    ''' </summary>
    Public Sub RouteCreateClassObject()

        Try


            If HttpContext.Current.Request.RequestContext.RouteData.Values("RouteParamPath") IsNot Nothing Then
                RouteParamPath() = CStr(HttpContext.Current.Request.RequestContext.RouteData.Values("RouteParamPath"))

            Else
                RouteParamPath() = Nothing
            End If

            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("ThisRouteName") IsNot Nothing Then
                ThisRouteName() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("ThisRouteName"))

            Else
                ThisRouteName() = Nothing
            End If


            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("ThisRouteUrl") IsNot Nothing Then
                ThisRouteUrl() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("ThisRouteUrl"))

            Else
                ThisRouteUrl() = Nothing
            End If

            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RoutesURLCapture") IsNot Nothing Then
                RoutesURLCapture() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RoutesURLCapture"))

            Else
                RoutesURLCapture() = Nothing
            End If

            ' CShort throws if the token cannot be read as a 16-bit number, for example "abc" or
            ' 40000. Assigning Nothing to the Int16 property stores 0, so a missing token looks
            ' the same as priority 0.
            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteToAddPriority") IsNot Nothing Then
                RouteToAddPriority() = CShort(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteToAddPriority"))

            Else
                RouteToAddPriority() = Nothing
            End If

            ' The token is an Object assigned straight to a String property, which relies on
            ' implicit conversion being allowed for this file.
            If (HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteCode") IsNot Nothing) Then
                RouteCode() = HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteCode")

            Else
                RouteCode() = Nothing
            End If

            ' The data token dictionary ignores key case, so "routeName" also matches a token that
            ' was added as "RouteName".
            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("routeName") IsNot Nothing Then
                RouteName() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("routeName"))

            Else
                RouteName() = Nothing
            End If


            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("routeUrl") IsNot Nothing Then
                RouteUrl() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("routeUrl"))

            Else
                RouteUrl() = Nothing
            End If

            If (HttpContext.Current.Request.RequestContext.RouteData.DataTokens("physicalFile")) IsNot Nothing Then
                PhysicalFile() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("physicalFile"))

            Else
                PhysicalFile() = Nothing
            End If

            ' A missing token means False. A token such as "true" or "False" converts, but other
            ' text throws and ends the capture.
            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("checkPhysicalUrlAccess") IsNot Nothing Then
                CheckPhysicalUrlAccess() = CBool(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("checkPhysicalUrlAccess"))
            Else
                CheckPhysicalUrlAccess() = False
            End If

            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteDescription") IsNot Nothing Then
                RouteDescription() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteDescription"))

            Else
                RouteDescription() = Nothing
            End If

            If HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteST") IsNot Nothing Then
                RouteST() = CStr(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("RouteST"))

            Else
                RouteST() = Nothing
            End If


            ' The query collection's text form has no leading "?", for example "a=1&b=2", unlike
            ' Request_URL_Query below.
            If HttpContext.Current.Request.QueryString.ToString IsNot Nothing Then
                Request_QueryString() = HttpContext.Current.Request.QueryString.ToString

            Else
                Request_QueryString() = Nothing
            End If


            If HttpContext.Current.Request.RawUrl.ToString IsNot Nothing Then
                Request_RawUrl() = HttpContext.Current.Request.RawUrl.ToString

            Else
                Request_RawUrl() = Nothing
            End If


            If HttpContext.Current.Request.Url.ToString IsNot Nothing Then
                Request_URL() = HttpContext.Current.Request.Url.ToString

            Else
                Request_URL() = Nothing
            End If

            If HttpContext.Current.Request.Url.AbsolutePath.ToString IsNot Nothing Then
                Request_URL_AbsolutePath() = HttpContext.Current.Request.Url.AbsolutePath.ToString

                ' The local variable has the same name as the property, so Me is needed to reach
                ' the property. For "/shop/item.aspx" the FileInfo's Name is "item.aspx". The full
                ' path is read as a file system path, not as the site's folder.
                Dim Request_URL_AbsolutePath_FileInfo As FileInfo = New FileInfo(HttpContext.Current.Request.Url.AbsolutePath)
                Me.Request_URL_AbsolutePath_FileInfo = Request_URL_AbsolutePath_FileInfo

            Else
                Request_URL_AbsolutePath() = Nothing
            End If


            If HttpContext.Current.Request.Url.AbsoluteUri.ToString IsNot Nothing Then
                Request_URL_AbsoluteUri() = HttpContext.Current.Request.Url.AbsoluteUri.ToString

            Else
                Request_URL_AbsoluteUri() = Nothing
            End If


            ' Browsers do not send the part after "#" to the server, so this is usually empty.
            If HttpContext.Current.Request.Url.Fragment.ToString IsNot Nothing Then
                Request_URL_Fragment() = HttpContext.Current.Request.Url.Fragment.ToString

            Else
                Request_URL_Fragment() = Nothing
            End If


            If HttpContext.Current.Request.Url.PathAndQuery.ToString IsNot Nothing Then
                Request_URL_PathAndQuery() = HttpContext.Current.Request.Url.PathAndQuery.ToString

            Else
                Request_URL_PathAndQuery() = Nothing
            End If


            ' This includes the leading "?", for example "?a=1&b=2". It is empty when there is no
            ' query.
            If HttpContext.Current.Request.Url.Query.ToString IsNot Nothing Then
                Request_URL_Query() = HttpContext.Current.Request.Url.Query.ToString

            Else
                Request_URL_Query() = Nothing
            End If


            ' Counts the URL segments and stores the count as text. "/shop/item.aspx" has the
            ' segments "/", "shop/" and "item.aspx", so the result is "3". Convert.ToInt16 throws
            ' above 32767 segments.
            Request_URL_Segments_Count() = CStr(CInt(Convert.ToInt16(Enumerable.Count(Of String)(HttpContext.Current.Request.Url.Segments))))


            ' Gives an app-relative path such as "~/shop/item.aspx". Both path properties get that
            ' same text, and Path.GetFileName reduces it to "item.aspx".
            If HttpContext.Current.Request.AppRelativeCurrentExecutionFilePath IsNot Nothing Then
                Request_AppRelativeCurrentExecutionFilePath() = HttpContext.Current.Request.AppRelativeCurrentExecutionFilePath.ToString
                Request_AppRelativeVirtualPath() = HttpContext.Current.Request.AppRelativeCurrentExecutionFilePath.ToString
                Request_PageFileName() = Path.GetFileName(HttpContext.Current.Request.AppRelativeCurrentExecutionFilePath)

            Else
                Request_AppRelativeCurrentExecutionFilePath() = Nothing
                Request_AppRelativeVirtualPath() = Nothing
                Request_PageFileName() = Nothing
            End If

            ' The "AloneParamsPaths" route value is passed as a route name. A name that is not in
            ' the route table throws. If no route produces a path, the result is Nothing and
            ' VirtualPath is set to Nothing.
            Dim myNewVirtualPathData As System.Web.Routing.VirtualPathData =
                System.Web.Routing.RouteTable.Routes.GetVirtualPath(Nothing, CStr(
                HttpContext.Current.Request.RequestContext.RouteData.Values("AloneParamsPaths")), Nothing)

            ' Leading and trailing whitespace is trimmed from the generated virtual path before it
            ' is stored.
            If myNewVirtualPathData IsNot Nothing AndAlso myNewVirtualPathData.VirtualPath.ToString.TrimStart.TrimEnd IsNot Nothing Then
                VirtualPath() = myNewVirtualPathData.VirtualPath.ToString.TrimStart.TrimEnd
            Else
                VirtualPath() = Nothing
            End If


        Catch objEx As Exception
            Throw objEx

        End Try
    End Sub

    Public Sub RoutesURLCaptureNow()

        Try

        Catch objEx As Exception

            Throw objEx

        End Try

    End Sub

    ''' <summary>
    ''' Writes a diagnostic dump of the route into the page. GetRequiredString throws when
    ''' RouteParamPath is missing or empty, and that jumps straight to the Catch block, so nothing
    ''' after it is written. Text coming from the request is HTML-encoded, and the integer count is
    ''' written as is.
    ''' </summary>
    Public Sub PrintResponse_Routes()

        Try

            HttpContext.Current.Response.Write("<br>")
            HttpContext.Current.Response.Write("GetRequiredString : " + HttpUtility.HtmlEncode(HttpContext.Current.Request.RequestContext.RouteData.GetRequiredString("RouteParamPath").ToString))
            HttpContext.Current.Response.Write("<br>")

            HttpContext.Current.Response.Write("<br>")
            HttpContext.Current.Response.Write("PhysicalFile Property : " & HttpUtility.HtmlEncode(HttpContext.Current.Request.RequestContext.RouteData.DataTokens("physicalFile")))
            HttpContext.Current.Response.Write("<br>")

            HttpContext.Current.Response.Write("<br>")
            HttpContext.Current.Response.Write("RouteParamPath : " + HttpUtility.HtmlEncode(HttpContext.Current.Request.RequestContext.RouteData.Values("RouteParamPath").ToString.TrimStart.TrimEnd))
            HttpContext.Current.Response.Write("<br>")

            HttpContext.Current.Response.Write("<br>")
            HttpContext.Current.Response.Write("RouteData.Values.Count : " & HttpContext.Current.Request.RequestContext.RouteData.Values.Count)
            HttpContext.Current.Response.Write("<br>")
            ' Keys are taken by position with ElementAtOrDefault, which walks the key collection
            ' from the start on every pass. The loop bound comes from the same Count, so every
            ' index exists.
            For PageIndex2 As Integer = 0 To HttpContext.Current.Request.RequestContext.RouteData.Values.Count - 1
                HttpContext.Current.Response.Write("Keys : " & HttpUtility.HtmlEncode(Enumerable.ElementAtOrDefault(Of String)(HttpContext.Current.Request.RequestContext.RouteData.Values.Keys, PageIndex2)))
                HttpContext.Current.Response.Write("<br>")
            Next PageIndex2

            For i As Integer = 0 To HttpContext.Current.Request.RequestContext.RouteData.Values.Count - 1
                ' The whole formatted line is encoded, label included, so markup inside a value or
                ' key shows as text.
                HttpContext.Current.Response.Write(HttpUtility.HtmlEncode(String.Format("Values Item : {0} : {1}",
                Enumerable.ElementAtOrDefault(Of String)(HttpContext.Current.Request.RequestContext.RouteData.Values.Keys, i),
                HttpContext.Current.Request.RequestContext.RouteData.Values(Enumerable.ElementAtOrDefault(Of String)(HttpContext.Current.Request.RequestContext.RouteData.Values.Keys, i)))))
                HttpContext.Current.Response.Write("<br>")
            Next
            HttpContext.Current.Response.Write("<br>")

            ' Same listing as above for the data tokens, which carry the route metadata read by
            ' RouteCreateClassObject.
            For PageIndex2 As Integer = 0 To HttpContext.Current.Request.RequestContext.RouteData.DataTokens.Count - 1
                HttpContext.Current.Response.Write(HttpUtility.HtmlEncode(String.Format("DataTokens Item : {0} : {1}",
                Enumerable.ElementAtOrDefault(Of String)(HttpContext.Current.Request.RequestContext.RouteData.DataTokens.Keys, PageIndex2),
                HttpContext.Current.Request.RequestContext.RouteData.DataTokens(Enumerable.ElementAtOrDefault(Of String)(HttpContext.Current.Request.RequestContext.RouteData.DataTokens.Keys, PageIndex2)))))
                HttpContext.Current.Response.Write("<br>")
            Next PageIndex2


        Catch objEx As Exception

            ' The flags are checked in order. Writing the message to the response wins over the
            ' display dialog, and rethrowing happens only when both flags read False.
            If CBool(System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageToResponse")) Then
                HttpContext.Current.Response.Write(objEx.Message)
            Else

                If CBool(System.Configuration.ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageMLASPDisplayError")) Then
                    ' Reports the exception through MLWebDisplayError instead of rethrowing, so
                    ' the method returns normally to its caller.
                    Call MLWebDisplayError.ShowDisplayErrorDialogAdd(objEx, True,
                        System.Reflection.MethodBase.GetCurrentMethod(), 0, 0, "exc", "EXTRAINFO", False, Nothing, Nothing, Nothing)
                Else
                    Throw objEx
                End If

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Joins the request's URL segments into one string. With the default True, the first two
    ''' segments are skipped: for "/api/orders/5" the segments "/", "api/", "orders/", "5" give
    ''' "orders/5", while False gives "/api/orders/5". If an error is handled without a rethrow,
    ''' myString is never assigned and Nothing is returned.
    ''' </summary>
    Public Shared Function CreateSegmentString(Optional bIgnoreSegment01 As Boolean = True) As String

        Dim myString As String


        Try

            Dim VirtualPathString As New StringBuilder
            If bIgnoreSegment01 = True Then
                ' With fewer than three segments, for example "/api", this loop never runs and the
                ' result is an empty string.
                For PageIndex As Integer = 2 To Enumerable.Count(Of String)(HttpContext.Current.Request.Url.Segments) - 1
                    Call VirtualPathString.Append(HttpContext.Current.Request.Url.Segments(PageIndex))
                Next PageIndex
            Else

                For PageIndex As Integer = 0 To Enumerable.Count(Of String)(HttpContext.Current.Request.Url.Segments) - 1
                    Call VirtualPathString.Append(HttpContext.Current.Request.Url.Segments(PageIndex))
                Next PageIndex
            End If


            myString = VirtualPathString.ToString

        Catch objEx As Exception

            If CBool(ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageToResponse")) Then
                HttpContext.Current.Response.Write(objEx.Message)
            Else

                If CBool(ConfigurationManager.AppSettings("WriteAPIRequestErrorMessageMLASPDisplayError")) Then
                    Call MLWebDisplayError.ShowDisplayErrorDialogAdd(objEx, True,
                        System.Reflection.MethodBase.GetCurrentMethod(), 0, 0, "exc", "EXTRAINFO", False, Nothing, Nothing, Nothing)

                Else
                    Throw objEx
                End If

            End If

        End Try

        Return myString

    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Set on the first Dispose call so later calls skip the body.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the flag changes here. There are no resources to release in either the disposing or
        ' the finalizer path.
        If Not Me.disposedValue Then
            If disposing Then

            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' No finalizer work remains after an explicit Dispose, so the object is taken off the
        ' finalization queue.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
