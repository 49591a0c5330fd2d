Imports System.Web.UI
Imports System.IO
Imports System.IO.File
Imports System.Web

Public Class PageRequestInputStreamWriter
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Reads the whole request body as text and writes it to a file under the application root,
    ''' replacing any existing file. WriteLine adds a trailing newline, and the function returns
    ''' Nothing.
    ''' </summary>
    Function SaveData(ContentType As String, FileName As String) As String
        Page.Response.ContentType = ContentType
        Dim objReader As New System.IO.StreamReader(Page.Request.InputStream)
        Dim str As String = objReader.ReadToEnd
        Dim objFileWriter As System.IO.StreamWriter
        objFileWriter = System.IO.File.CreateText(MapPathInsideRoot(FileName))
        Try
            objFileWriter.WriteLine(str)
        Finally
            objFileWriter.Close()
        End Try
    End Function
    ''' <summary>
    ''' Maps a name to an absolute path and throws ArgumentException unless the path lies inside the
    ''' application root, so a name like "../x.txt" is rejected.
    ''' </summary>
    Private Function MapPathInsideRoot(relativeName As String) As String
        Dim rootPath As String = Path.GetFullPath(HttpContext.Current.Server.MapPath("~/"))
        ' The trailing separator stops a sibling folder such as C:\app2 from passing a prefix test
        ' against C:\app.
        If Not rootPath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then rootPath &= Path.DirectorySeparatorChar
        ' GetFullPath resolves any ".." segments before the comparison, which ignores case.
        Dim fullPath As String = Path.GetFullPath(HttpContext.Current.Server.MapPath("~/" + relativeName))
        If Not fullPath.StartsWith(rootPath, StringComparison.OrdinalIgnoreCase) Then
            Throw New ArgumentException("The file name must refer to a location inside the application folder.", NameOf(relativeName))
        End If
        Return fullPath
    End Function
    Function SaveDataTextXML(FileName As String) As String
        SaveData("text/xml", FileName)
    End Function
    Function SaveDataTextPlain(FileName As String) As String
        SaveData("text/plain", FileName)
    End Function
    ''' <summary>
    ''' .tmp\" a حفظ الصوره مرة في مجلد الجذر كملف مؤقت بهذا الشكل
    ''' </summary>
    ''' <param name="FileNameWithoutExtension">Name of the file.</param>
    Function SaveDataImageFromBas64(FileNameWithoutExtension As String, Optional FileExtension As String = ".jpg") As String
        ' Decodes a base64 request body and writes the same bytes twice: to name.tmp and to the
        ' name plus the extension (".jpg" by default). A body that isn't valid base64 throws
        ' before any file is written.
        Page.Response.ContentType = "text/plain"

        Dim objReader As New System.IO.StreamReader(Page.Request.InputStream)
        Dim base64 As String = objReader.ReadToEnd
        Dim pdfImageBytes As Byte() = System.Convert.FromBase64String(base64)

        Dim tmpFileName As String = Guid.NewGuid.ToString
        Dim tmpFilePath As String = MapPathInsideRoot($"{FileNameWithoutExtension}.tmp")
        Dim savedFilePath As String = MapPathInsideRoot($"{FileNameWithoutExtension}{FileExtension}")
        System.IO.File.WriteAllBytes(tmpFilePath, pdfImageBytes)
        System.IO.File.WriteAllBytes(savedFilePath, pdfImageBytes)

        Return Nothing
    End Function
End Class
