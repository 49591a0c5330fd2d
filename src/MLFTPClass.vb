Imports Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing
Imports System.Text
Imports System.Linq
Imports System.Collections.Generic


Imports System.Net
Imports System.Net.Mail

#Region "FTPClass Classes"
Public Class MLFTPClass : Inherits MLClassInherit

    ''' <summary>
    ''' Holds "Empty" until a caller sets DomainName; nothing else in this class reads it.
    ''' </summary>
    Dim _DomainName As String = "Empty"
    Public Property DomainName() As String
        Get
            Return _DomainName
        End Get
        Set(ByVal value As String)
            _DomainName = value
        End Set
    End Property
    Public Property FTPServer As String
    Public Property Network_UserID As String
    Public Property Network_Pwd As String

    Public Property LocalFolder As String
    ''' <summary>
    ''' Starting folder for GotoRootFolder; every later SelectedFolder path is built on top of this
    ''' value.
    ''' </summary>
    Public Property RootDirectory As String = "httpdocs"
    ''' <summary>
    ''' Holds one step of history only; GotoPreviousFolder swaps it with SelectedFolder and does not
    ''' walk a stack.
    ''' </summary>
    Public Property PreviousFolder As String
    ''' <summary>
    ''' Holds only the last folder name passed to GotoSelectedFolder, while SelectedFolder holds the
    ''' full path.
    ''' </summary>
    Public Property CurrentFolder As String
    Public Property SelectedFolder As String
    Public Property FileStrArr() As String()
    Public Property FileStrDetailsArr() As String()

    Public Property FileStrDetails As String

    Public Property FileDT As DataTable
    Public Property FileDetailDT As DataTable

    ''' <summary>
    ''' Resets all three folder properties to RootDirectory, which drops the one-step history, and
    ''' then lists the root.
    ''' </summary>
    Public Sub GotoRootFolder()
        Try
            PreviousFolder = RootDirectory
            CurrentFolder = RootDirectory
            SelectedFolder = RootDirectory
            GetFileList(SelectedFolder)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Appends one level to the path, for example from "httpdocs" with "images" SelectedFolder
    ''' becomes "httpdocs/images" and PreviousFolder becomes "httpdocs".
    ''' </summary>
    Public Sub GotoSelectedFolder(ByVal sCurrentFolder As String)
        Try
            PreviousFolder = SelectedFolder
            CurrentFolder = sCurrentFolder
            SelectedFolder = SelectedFolder + "/" + sCurrentFolder
            GetFileList(SelectedFolder)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Swaps SelectedFolder and PreviousFolder, so two calls in a row return to the starting
    ''' folder; from "httpdocs/images" it goes to "httpdocs" with PreviousFolder "httpdocs/images".
    ''' CurrentFolder is left unchanged.
    ''' </summary>
    Public Sub GotoPreviousFolder()
        Try
            Dim sPreviousFolder As String = PreviousFolder
            PreviousFolder = SelectedFolder
            SelectedFolder = sPreviousFolder
            GetFileList(SelectedFolder)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub RefreshSelectedFolder()
        Try
            ' The old table and array are released before relisting, so if the new listing fails,
            ' callers see no stale entries.
            FileDT.Dispose()
            FileStrArr = Nothing
            GetFileList(SelectedFolder)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Asks the server for the file size and reads only whether that request succeeds. A success
    ''' returns True, a WebException carrying ActionNotTakenFileUnavailable returns False, and any
    ''' other WebException falls through to True.
    ''' </summary>
    Public Function FtpFileExists(ByVal fileUri As String) As Boolean

        Try

            'Create the ftp request

            Dim request As FtpWebRequest = WebRequest.Create(fileUri)

            'Set the login details

            request.Credentials = New Net.NetworkCredential(Network_UserID, Network_Pwd)

            'Request the file size (generally done for existing files

            request.Method = System.Net.WebRequestMethods.Ftp.GetFileSize

            Try

                ' Response defined here

                Dim response As FtpWebResponse = request.GetResponse
                response.Close()

            Catch ex As System.Net.WebException

                Dim response As FtpWebResponse = ex.Response

                If FtpStatusCode.ActionNotTakenFileUnavailable = response.StatusCode Then

                    Return False

                End If

            End Try

            Return True

        Catch ex As Exception

            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' Returns the size that the server reports in ContentLength, or -1 when the size request
    ''' raises a WebException; other exceptions propagate to the caller.
    ''' </summary>
    Public Function FtpFileSize(ByVal fileUri As String) As Double


        'Create the ftp request

        Dim request As FtpWebRequest = WebRequest.Create(fileUri)

        'Set the login details

        request.Credentials = New Net.NetworkCredential(Network_UserID, Network_Pwd)

        'Request the file size (generally done for existing files

        request.Method = System.Net.WebRequestMethods.Ftp.GetFileSize

        Try

            ' Response defined here

            Using response As FtpWebResponse = request.GetResponse
                Return response.ContentLength
            End Using

        Catch ex As System.Net.WebException


        End Try

        Return -1

    End Function
    ''' <summary>
    ''' Lists the names in seldir, relative to the server root, and stores them both as FileDT rows
    ''' (ID from 1 upward, FileName) and as FileStrArr. Any failure is swallowed: the method returns
    ''' Nothing and both stores are emptied.
    ''' </summary>
    Public Function GetFileList(ByVal seldir As String) As [String]()
        Dim result As New StringBuilder()
        Dim reponse As WebResponse = Nothing
        Dim strreader As StreamReader = Nothing
        Try

            MsgBox("ftp://" + FTPServer + "/" + seldir)

            Dim reqftp As FtpWebRequest
            reqftp = DirectCast(FtpWebRequest.Create(New Uri("ftp://" + FTPServer + "/" + seldir)), FtpWebRequest)
            With reqftp
                .UseBinary = True
                .Credentials = New NetworkCredential(Network_UserID, Network_Pwd)
                .Method = WebRequestMethods.Ftp.ListDirectory
                .Proxy = Nothing
                .KeepAlive = False
                ' Active mode, no keep-alive and no proxy, the same settings as the detailed
                ' listing and the download.
                .UsePassive = False
            End With
            reponse = reqftp.GetResponse()
            '//read the data into stream reader
            strreader = New StreamReader(reponse.GetResponseStream())
            '//store line by line into result
            Dim line As String = strreader.ReadLine()
            MsgBox(line)

            ' This local table shadows the FileDT property until it is assigned to Me.FileDT after
            ' the listing has been read.
            Dim FileDT As New DataTable("FileDT")

            Dim FileDTCol0 As New DataColumn("ID", GetType(Long))
            Dim FileDTCol1 As New DataColumn("FileName", GetType(String))

            Dim RID As Long = 0
            With FileDT
                .Columns.Add(FileDTCol0)
                .Columns.Add(FileDTCol1)
            End With

            ' Each line becomes one table row and is also joined into result with a line feed, so
            ' "a.txt" and "b.txt" give "a.txt\nb.txt\n".
            While line IsNot Nothing
                result.Append(line)
                result.Append(vbLf)
                Dim dtRow As DataRow = FileDT.NewRow()
                RID = RID + 1
                dtRow("ID") = RID
                dtRow("FileName") = line
                FileDT.Rows.Add(dtRow)
                line = strreader.ReadLine()
            End While
            '//remove last vbLf; an empty folder has none
            If result.Length > 0 Then result.Remove(result.ToString().LastIndexOf(ChrW(10)), 1)
            strreader.Close()
            reponse.Close()

            Me.FileDT = FileDT
            ' With the trailing line feed removed, two names split into exactly two entries; an
            ' empty folder gives an array with one empty string, not an empty array.
            Me.FileStrArr = result.ToString().Split(vbLf)
            FileDT.Dispose()
            Return Me.FileStrArr


        Catch e As Exception
            If strreader IsNot Nothing Then
                strreader.Close()
            End If
            If reponse IsNot Nothing Then
                reponse.Close()
            End If
            ' The last listing is cleared, so it is not taken for this folder's.
            Me.FileStrArr = Nothing
            If Me.FileDT IsNot Nothing Then Me.FileDT.Clear()
            GetFileList = Nothing
        End Try


    End Function
    ''' <summary>
    ''' Works like GetFileList but asks for the detailed listing, whose line format depends on the
    ''' server. It keeps the lines both split into FileStrDetailsArr and joined in FileStrDetails,
    ''' and builds no table.
    ''' </summary>
    Public Function GetFileListDetails(ByVal seldir As String) As [String]()
        Dim result As New StringBuilder()
        Dim reponse As WebResponse = Nothing
        Dim strreader As StreamReader = Nothing
        Try
            Dim reqftp As FtpWebRequest
            reqftp = DirectCast(FtpWebRequest.Create(New Uri("ftp://" + FTPServer + "/" + seldir)), FtpWebRequest)
            With reqftp
                .UseBinary = True
                .Credentials = New NetworkCredential(Network_UserID, Network_Pwd)
                .Method = WebRequestMethods.Ftp.ListDirectoryDetails
                .Proxy = Nothing
                .KeepAlive = False
                .UsePassive = False
            End With
            reponse = reqftp.GetResponse()
            '//store response stream into stream reader
            strreader = New StreamReader(reponse.GetResponseStream())
            '//store line by line into result
            Dim line As String = strreader.ReadLine()
            While line IsNot Nothing
                result.Append(line)
                result.Append(vbLf)
                line = strreader.ReadLine()
            End While
            '//remove last vbLf; an empty folder has none
            If result.Length > 0 Then result.Remove(result.ToString().LastIndexOf(vbLf), 1)
            '//close stream reader and response
            strreader.Close()
            reponse.Close()

            ' The same joined text feeds both the array and the single string, so entry i of the
            ' array is line i of FileStrDetails.
            Me.FileStrDetailsArr = result.ToString().Split(vbLf)
            FileStrDetails = result.ToString()
            Return Me.FileStrDetailsArr


        Catch e As Exception
            If strreader IsNot Nothing Then
                strreader.Close()
            End If
            If reponse IsNot Nothing Then
                reponse.Close()
            End If
            ' The last listing is cleared, so it is not taken for this folder's.
            Me.FileStrDetailsArr = Nothing
            FileStrDetails = Nothing
            GetFileListDetails = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Downloads filename from SelectedFolder into LocalFolder, overwriting any local file of the
    ''' same name because the stream is opened with FileMode.Create.
    ''' </summary>
    Public Sub DownloadFile(ByVal filename As String)
        Dim bufferSize As Int32
        Dim _buffer As Byte()
        Dim length As Int32
        Try
            Dim reqftp As FtpWebRequest

            Dim strURIs As String = "ftp://" & FTPServer & "/" & SelectedFolder & "/" & filename
            Dim FTPClass_UriXs As New Uri(strURIs)

            reqftp = DirectCast(FtpWebRequest.Create(New Uri("ftp://" & FTPServer & "/" & SelectedFolder & "/" & filename)), FtpWebRequest)

            With reqftp

                .Credentials = New NetworkCredential(Network_UserID, Network_Pwd)
                .KeepAlive = False
                .Method = WebRequestMethods.Ftp.DownloadFile
                .UseBinary = True
                .Proxy = Nothing
                .UsePassive = False

            End With
            Dim response As FtpWebResponse = DirectCast(reqftp.GetResponse(), FtpWebResponse)

            Dim responseUpdStream As Stream = response.GetResponseStream()

            ' The local path is checked before any bytes are written, so a rejected name throws
            ' without creating a file.
            Dim fs As FileStream = New FileStream(GetLocalTargetPath(filename), FileMode.Create)
            bufferSize = 2048
            ReDim _buffer(2047)
            length = responseUpdStream.Read(_buffer, 0, bufferSize)

            ' Copies in 2048-byte chunks until Read returns 0, which marks the end of the response
            ' stream; the last chunk may be shorter than the buffer.
            While (length > 0)
                fs.Write(_buffer, 0, length)
                length = responseUpdStream.Read(_buffer, 0, bufferSize)
            End While
            fs.Close()
            response.Close()
        Catch ex As WebException
            Throw ex
        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    ''' <summary>
    ''' Resolves LocalFolder plus filename to a full path and accepts it only if it starts with the
    ''' folder's own full path and is longer than it. With LocalFolder "C:\dl", "..\x.txt" resolves
    ''' to "C:\x.txt" and an empty name resolves to "C:\dl\" itself, and both cases throw an
    ''' IOException.
    ''' </summary>
    Private Function GetLocalTargetPath(ByVal filename As String) As String
        Dim basePath As String = Path.GetFullPath(LocalFolder & "\")
        Dim targetPath As String = Path.GetFullPath(LocalFolder & "\" & filename)
        If Not targetPath.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) OrElse targetPath.Length = basePath.Length Then
            Throw New IOException("The file name does not resolve to a location inside the local folder: " & filename)
        End If
        Return targetPath
    End Function
    ''' <summary>
    ''' Deletes filename inside SelectedFolder. This request keeps the FtpWebRequest defaults for
    ''' passive mode, keep-alive and proxy, unlike the listing and download methods.
    ''' </summary>
    Public Sub DeleteFile(ByVal filename As String)
        Dim reqftp As FtpWebRequest
        Dim resp As FtpWebResponse
        Dim respStream As Stream


        Try

            Dim strURIs As String = "ftp://" & FTPServer & "/" & SelectedFolder & "/" & filename
            Dim FTPClass_UriXs As New Uri(strURIs)

            reqftp = DirectCast(WebRequest.Create(New Uri("ftp://" & FTPServer & "/" & SelectedFolder & "/" & filename)), FtpWebRequest)

            reqftp.Credentials = New NetworkCredential(Network_UserID, Network_Pwd)
            reqftp.Method = WebRequestMethods.Ftp.DeleteFile

            resp = DirectCast(reqftp.GetResponse(), FtpWebResponse)

            respStream = resp.GetResponseStream()

            resp.Close()

        Catch ex As Exception

            Throw ex

        End Try
    End Sub
    Public Sub RenameFile(ByVal filename As String, ByVal NewFilename As String)
        Dim reqftp As FtpWebRequest
        Dim resp As FtpWebResponse
        Dim respStream As Stream


        Try
            Dim strURIs As String = "ftp://" & FTPServer & "/" & SelectedFolder & "/" & filename
            Dim FTPClass_UriXs As New Uri(strURIs)

            reqftp = DirectCast(FtpWebRequest.Create(New Uri("ftp://" & FTPServer & "/" & SelectedFolder & "/" & filename)), FtpWebRequest)

            reqftp.Credentials = New NetworkCredential(Network_UserID, Network_Pwd)
            reqftp.Method = WebRequestMethods.Ftp.Rename
            ' NewFilename is sent exactly as the caller gives it, with no SelectedFolder prefix,
            ' so the server decides which folder it is resolved against.
            reqftp.RenameTo = NewFilename

            resp = DirectCast(reqftp.GetResponse(), FtpWebResponse)


            respStream = resp.GetResponseStream()

            resp.Close()

        Catch ex As WebException

            Throw ex

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Creates DirName under SelectedFolder; the listing is not refreshed, so RefreshSelectedFolder
    ''' is needed to see the new folder.
    ''' </summary>
    Public Sub MakeDirectory(ByVal DirName As String)

        Dim request As FtpWebRequest
        Dim resp As FtpWebResponse
        Dim respStream As Stream

        Try

            Dim strURIs As String = "ftp://" & FTPServer & "/" & SelectedFolder & "/" & DirName
            Dim FTPClass_UriXs As New Uri(strURIs)

            request = DirectCast(WebRequest.Create(New Uri("ftp://" & FTPServer & "/" & SelectedFolder & "/" & DirName)), FtpWebRequest)

            request.Credentials = New Net.NetworkCredential(Network_UserID, Network_Pwd)
            request.Method = WebRequestMethods.Ftp.MakeDirectory

            resp = DirectCast(request.GetResponse(), FtpWebResponse)

            respStream = resp.GetResponseStream()

            resp.Close()

        Catch ex As WebException

            Throw ex

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Uploads a local file to SelectedFolder under the local file's own name, because only
    ''' FileInfo.Name goes into the URI and the local directory part is dropped.
    ''' </summary>
    Public Sub UploadFile(ByVal filename As String)
        Dim bufferSize As Integer
        Dim buffer() As Byte
        Dim readBytes As Integer
        Dim reqFtp As FtpWebRequest
        Dim rqstStream As Stream
        Dim fileinfoModule As System.IO.FileInfo

        Try

            fileinfoModule = New System.IO.FileInfo(filename)

            Dim strURIs As String = "ftp://" & FTPServer & "/" & SelectedFolder & "/" & fileinfoModule.Name

            reqFtp = DirectCast(FtpWebRequest.Create(New Uri("ftp://" & FTPServer & "/" & SelectedFolder & "/" & fileinfoModule.Name)), FtpWebRequest)

            reqFtp.Credentials = New Net.NetworkCredential(Network_UserID, Network_Pwd)
            reqFtp.KeepAlive = False
            reqFtp.Method = WebRequestMethods.Ftp.UploadFile
            reqFtp.UseBinary = True
            ' The content length is set from the local file size before the request stream is
            ' opened, since the length cannot be changed after the upload has started.
            reqFtp.ContentLength = fileinfoModule.Length

            bufferSize = 2048
            ReDim buffer(bufferSize - 1)

            Dim fs As FileStream = fileinfoModule.OpenRead()

            rqstStream = reqFtp.GetRequestStream()

            readBytes = fs.Read(buffer, 0, bufferSize)

            ' Reads from the local file in 2048-byte chunks and writes only the bytes actually
            ' read, stopping when Read returns 0.
            While readBytes <> 0

                rqstStream.Write(buffer, 0, readBytes)
                readBytes = fs.Read(buffer, 0, bufferSize)

            End While

            ' The request stream is closed before the local file.
            rqstStream.Close()
            fs.Close()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

End Class
#End Region
