Imports System.Web
Imports System.Web.Hosting

''' <summary>
''' An ASP.NET application run in-process through System.Web.Hosting: a copy of tests/WebSite with
''' the test and library assemblies in its bin folder.
''' </summary>
Public Class AspNetSite
    Implements IDisposable
    ''' <summary>
    ''' Each instance gets its own physical root folder, named with a GUID.
    ''' </summary>
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "calratro-site-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly host As WebHost
    Private cookie As String

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(Root, "bin"))
        ' Every DLL from the test output is copied so the hosted domain can load both the library
        ' and this assembly, which defines WebHost.
        For Each file As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
            IO.File.Copy(file, Path.Combine(Root, "bin", Path.GetFileName(file)))
        Next
        IO.File.Copy(Path.Combine(SqlServerFixture.RepoRoot, "tests", "WebSite", "Web.config"), Path.Combine(Root, "Web.config"))
        ' CreateApplicationHost creates a new application domain rooted at Root with virtual path
        ' "/" and returns a proxy to a WebHost there. WebHost is MarshalByRefObject and WebAnswer
        ' is Serializable so that calls and results cross that boundary.
        host = CType(ApplicationHost.CreateApplicationHost(GetType(WebHost), "/", Root), WebHost)
    End Sub

    ''' <summary>One request; the session cookie of earlier answers is sent again.</summary>
    Public Function Request(page As String, Optional query As String = "", Optional body As String = Nothing, Optional contentType As String = "application/x-www-form-urlencoded") As WebAnswer
        ' cookie is Nothing until an answer sets one.
        Dim answer As WebAnswer = host.Process(page, query, body, contentType, cookie)
        ' Only the name=value part before the first semicolon is kept, which is what a Cookie
        ' header carries. An answer without Set-Cookie leaves the previous cookie in place.
        If answer.SetCookie IsNot Nothing Then cookie = answer.SetCookie.Split(";"c)(0)
        Return answer
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Unloads the hosted application domain.
        host.Stop()
    End Sub
End Class

''' <summary>
''' Serializable means the answer is copied by value back to the caller's domain.
''' </summary>
<Serializable>
Public Class WebAnswer
    ''' <summary>
    ''' The status stays 200 unless SendStatus reports another.
    ''' </summary>
    Public Status As Integer = 200
    Public Body As String
    Public Location As String
    Public ContentType As String
    Public SetCookie As String
End Class

''' <summary>Lives in the ASP.NET application's domain and runs requests there.</summary>
Public Class WebHost
    Inherits MarshalByRefObject

    Public Function Process(page As String, query As String, body As String, contentType As String, cookie As String) As WebAnswer
        Dim output As New StringWriter()
        Dim worker As New TestWorkerRequest(page, query, output, body, contentType, cookie)
        ' Written output goes into the StringWriter, which is read after ProcessRequest returns.
        HttpRuntime.ProcessRequest(worker)
        worker.Answer.Body = output.ToString()
        Return worker.Answer
    End Function

    Public Sub [Stop]()
        HttpRuntime.UnloadAppDomain()
    End Sub

    ''' <summary>
    ''' Returning Nothing gives the remote object an unlimited lease, so the proxy stays valid
    ''' between requests.
    ''' </summary>
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function
End Class

''' <summary>A worker request that can carry a POST body and a cookie and keeps the status and headers.</summary>
Public Class TestWorkerRequest
    Inherits SimpleWorkerRequest
    Public ReadOnly Answer As New WebAnswer()
    Private ReadOnly body As Byte()
    Private ReadOnly contentType, cookie As String

    Public Sub New(page As String, query As String, output As TextWriter, body As String, contentType As String, cookie As String)
        MyBase.New(page, query, output)
        ' A Nothing body means GET. Encoding with UTF-8 makes Content-Length a byte count: é is
        ' two bytes.
        Me.body = If(body Is Nothing, Nothing, System.Text.Encoding.UTF8.GetBytes(body))
        Me.contentType = contentType
        Me.cookie = cookie
    End Sub

    Public Overrides Function GetHttpVerbName() As String
        Return If(body Is Nothing, "GET", "POST")
    End Function

    Public Overrides Function GetKnownRequestHeader(index As Integer) As String
        Select Case index
            ' The content type and length are sent only when there is a body.
            Case HeaderContentType : Return If(body Is Nothing, Nothing, contentType)
            Case HeaderContentLength : Return If(body Is Nothing, Nothing, body.Length.ToString())
            Case HeaderCookie : Return cookie
            Case HeaderUserAgent : Return "Mozilla/5.0 (X11; Linux x86_64) CalratroTests/1.0"
        End Select
        Return MyBase.GetKnownRequestHeader(index)
    End Function

    Public Overrides Function GetRemoteAddress() As String
        ' A "remote" query parameter overrides the client address the application sees; without
        ' it, the base class's address is used.
        Return If(HttpUtility.ParseQueryString(GetQueryString())("remote"), MyBase.GetRemoteAddress())
    End Function

    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return body
    End Function

    ''' <summary>
    ''' The whole body is preloaded, so the runtime never asks to read more of it.
    ''' </summary>
    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function

    Public Overrides Sub SendStatus(statusCode As Integer, statusDescription As String)
        Answer.Status = statusCode
    End Sub

    Public Overrides Sub SendKnownResponseHeader(index As Integer, value As String)
        ' Only Location, Content-Type and Set-Cookie are kept, and a later value overwrites an
        ' earlier one.
        If index = HeaderLocation Then Answer.Location = value
        If index = HeaderContentType Then Answer.ContentType = value
        If index = HeaderSetCookie Then Answer.SetCookie = value
    End Sub

    Public Overrides Sub SendUnknownResponseHeader(name As String, value As String)
        ' Set-Cookie can also arrive as an unknown header, so it is matched by name without regard
        ' to case.
        If name.Equals("Set-Cookie", StringComparison.OrdinalIgnoreCase) Then Answer.SetCookie = value
    End Sub
End Class
