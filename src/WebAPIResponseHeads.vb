Imports System.IO
Imports System.Data
Imports System.Xml
Imports System.Net
Imports System.Text
Imports System.Web

Public Class WebAPIResponseHeads : Inherits MLClassInherit
    Public Property PostStream As Stream = Nothing
    Public Property PostStreamR As StreamReader = Nothing
    Public Property PostWebReq As HttpWebRequest
    Public Property PostWebRsp As HttpWebResponse
    Public Property PostURI As String = Nothing
    Public Property PostData As String = Nothing
    Public Property PageResponses As String = Nothing
    Public Property ResponseFiles_HTML As String = Nothing
    Public Property ResponseFiles_XML As String = Nothing
    ''' <summary>
    ''' Nothing on a Boolean is False, so XML parsing is off unless it is set.
    ''' </summary>
    Public Property ResponseToXML As Boolean = Nothing
    Public Property ResponseDS As New DataSet
    Public Property ResponseDT As DataTable
    Public Property ResponseXML As New XmlDocument
    Public Property ResponseToSaveDB As Boolean = Nothing
    Public Property ResponseSR As StringReader

    Function MLHttpWebReq() As String
        'Send HTTP post form
        Try
            Dim enc As New ASCIIEncoding()
            Dim arrParam() As Byte 'all parameters must be in a byte array
            ' ASCII turns any non-ASCII character into "?", so every character becomes exactly one
            ' byte. A PostData of Nothing throws here.
            arrParam = enc.GetBytes(PostData)
            PostWebReq = WebRequest.Create(PostURI) ' instantiate the webrequest object
            With PostWebReq
                .Method = "POST" 'need to specify the method to use for the webrequest.
                .ContentType = "application/x-www-form-urlencoded" 'we need to tell the webserver what the type of content is that we're looking for.
                ' This must equal the number of bytes written below and must be set before
                ' GetRequestStream.
                .ContentLength = CLng(arrParam.Length) 'the paramater length
                ' The timeout is in milliseconds, so 120000 is 2 minutes.
                .Timeout = 120000 'timeout is important
                .Referer = "Referer" 'what page did we get this from
                .UserAgent = "UserAgent" 'let them know who we are.  most programs like this would use their company name
                .Headers.Add("Zenvetro_Computer_ComputerName", My.Computer.Name.ToString)
                .Headers.Add("Zenvetro_Computer_OSFullName", My.Computer.Info.OSFullName.ToString)
                .Headers.Add("Zenvetro_Computer_OSPlatform", My.Computer.Info.OSPlatform.ToString)
                .Headers.Add("Zenvetro_Computer_OSVersion", My.Computer.Info.OSVersion.ToString)
                .Headers.Add("Zenvetro_Application_AssemblyName", My.Application.Info.AssemblyName.ToString)
                .Headers.Add("Zenvetro_Application_CompanyName", My.Application.Info.CompanyName.ToString)
                .Headers.Add("Zenvetro_Application_Copyright", My.Application.Info.Copyright.ToString)
                .Headers.Add("Zenvetro_Application_Description", My.Application.Info.Description.ToString)
                .Headers.Add("Zenvetro_Application_DirectoryPath", My.Application.Info.DirectoryPath.ToString)
                .Headers.Add("Zenvetro_Application_ProductName", My.Application.Info.ProductName)
                .Headers.Add("Zenvetro_Application_Title", My.Application.Info.Title)
                .Headers.Add("Zenvetro_Application_Trademark", My.Application.Info.Trademark)
                .Headers.Add("Zenvetro_Application_Version", My.Application.Info.Version.ToString)
            End With
            PostStream = PostWebReq.GetRequestStream()
            PostStream.Write(arrParam, 0, arrParam.Length) 'send the parameters.
            ' The body has to be closed before GetResponse, or the request is not complete.
            PostStream.Close()
            ' A reply with an error status throws a WebException here, so nothing is saved or
            ' parsed.
            PostWebRsp = PostWebReq.GetResponse() ' do post form
            PostStreamR = New StreamReader(PostWebRsp.GetResponseStream()) 'put response into a string stream
            PageResponses = PostStreamR.ReadToEnd() 'read the stream
            PostStreamR.Close()
            PostWebRsp.Close()
            ' The files are saved before the reply is parsed, so a reply that is not XML is still
            ' written to disk before the parse throws.
            If ResponseFiles_HTML IsNot Nothing Then MLHttpWebReq_SaveHTMLFile()
            If ResponseFiles_XML IsNot Nothing Then MLHttpWebReq_SaveXMLFile()
            If ResponseToXML = True Then MLHttpWebReq_XML()
            Return PageResponses
        Catch ex As Exception : Throw ex
        End Try
    End Function

    Private Function MLHttpWebReq_SaveHTMLFile() As String
        Try
            ' CreateText overwrites an existing file and writes UTF-8. WriteLine adds a trailing
            ' newline.
            Dim sw As StreamWriter = File.CreateText(ResponseFiles_HTML) ' Create a new file 
            sw.WriteLine(PageResponses)
            sw.Close()
        Catch ex As Exception : Throw ex : End Try
    End Function

    Private Function MLHttpWebReq_SaveXMLFile() As String
        Try
            Dim sw As StreamWriter = File.CreateText(ResponseFiles_XML) ' Create a new file
            sw.WriteLine(PageResponses)
            sw.Close()
        Catch ex As Exception : Throw ex : End Try
    End Function

    Private Function MLHttpWebReq_XML() As String
        Try
            ResponseSR = New StringReader(PageResponses)
            ' XmlReadMode.Auto infers a schema from the reply. Each call loads into a fresh
            ' ResponseDS, so nothing from an earlier call is kept.
            ResponseDS = New DataSet
            ResponseDS.ReadXml(ResponseSR, XmlReadMode.Auto)
            ' This throws if the reply produced no table.
            ResponseDT = ResponseDS.Tables(0)
            ResponseXML.LoadXml(PageResponses)

        Catch ex As Exception : Throw ex : End Try
    End Function

    Public Function ReadFileString() As String
        Try
            Return PageResponses
        Catch ex As Exception : Throw ex : End Try
    End Function

    Public Function ReadFileXmlDocument() As XmlDocument
        Try
            ' This local variable hides the ResponseXML property, so the property is left
            ' unchanged here, unlike in ReadStreamToXMLDOC.
            Dim ResponseXML As New XmlDocument
            ResponseXML.LoadXml(PageResponses)
            Return ResponseXML
        Catch ex As Exception : Throw ex : End Try
    End Function

    Public Function ReadFileXMLDataSet() As DataSet
        Try
            Dim ReaderDS As New DataSet
            ' This loads the reply held in PageResponses, so MLHttpWebReq must have run.
            ReaderDS.ReadXml(New StringReader(PageResponses))
            Return ReaderDS
        Catch ex As Exception : Throw ex : End Try
    End Function

    Public Function ReadFileXMLDataTable() As DataTable
        Try
            Dim ReaderDS As New DataSet
            ' Like ReadFileXMLDataSet, this reads PageResponses.
            ReaderDS.ReadXml(New StringReader(PageResponses))
            Return ReaderDS.Tables(0)
        Catch ex As Exception : Throw ex : End Try
    End Function


    Public Function ReadStream() As String
        Try
            Return PageResponses
        Catch ex As Exception : Throw ex : End Try

    End Function

    Public Function ReadStreamToDS() As DataSet
        Try
            Dim ReadDs As New DataSet
            Dim StringReader = New StringReader(PageResponses)
            ReadDs.ReadXml(StringReader)
            Return ReadDs
        Catch ex As Exception : Throw ex : End Try
    End Function

    Public Function ReadStreamToDT() As DataTable
        Try
            Dim ReadDs As New DataSet
            Dim StringReader = New StringReader(PageResponses)
            ReadDs.ReadXml(StringReader)
            Return ReadDs.Tables(0)
        Catch ex As Exception : Throw ex : End Try
    End Function

    Public Function ReadStreamToXMLDOC() As XmlDocument
        Try
            Dim ReadDOC As New XmlDocument
            ReadDOC.LoadXml(PageResponses)
            ResponseXML = ReadDOC
            Return ReadDOC
        Catch ex As Exception : Throw ex : End Try

    End Function

End Class
