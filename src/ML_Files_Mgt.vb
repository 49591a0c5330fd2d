' Reads files from disk into in-memory forms: raw and Base64 image bytes with a resized thumbnail,
' DataTables parsed from CSV text, and a CSV written back from a DataTable. FilesMgtBinaryandImage
' does all of its work inside the Bin_File setter, so BIN_Image and the thumbnail size must be set
' before the path is assigned. The CSV readers and the writer are shared functions that keep no
' state between calls. FilesMgtImaging checks whether a path opens as a GDI+ image.
Imports System.IO
Imports System.Drawing


Public Class FilesMgtBinaryandImage
    Inherits MLClassInherit
    Public Sub New()
        ' Defaults to non-image mode, so assigning a path fills only the file fields until
        ' BIN_Image is set to True.
        BIN_Image = False
    End Sub


#Region "Bin File"
    Private _Bin_File As String = Nothing
    Public Property Bin_File As String
        Get
            Return _Bin_File
        End Get
        Set(value As String)
            _Bin_File = value
            ' Assigning a path reads the file at once, so the file must exist and BIN_Image,
            ' ThumbnailWidth and ThumbnailHeight must already hold their final values.
            ProcessThisFile()
        End Set
    End Property
    Public Property Bin_File_Info As FileInfo
    Public Property Bin_File_Type As String
    Public Property Bin_File_CreationTime As Date
    Public Property Bin_File_Bytes As Byte()
    Public Property File_ReadAllBytes_Stream As Byte()
#End Region


#Region "Image File"
    Public Property BIN_Image As Boolean
    Public Property BinaryContentBytes As Byte()
    Public Property BinaryContentSizeInByte As Integer

    Public Property ImageContentBytes As Byte()
    Public Property ImageContentImage As Byte()
    Public Property ImageContentBase As String
    Public Property ImageContentSizeInByte As Integer


    Public Property ThumbnailWidth As Integer
    Public Property ThumbnailHeight As Integer
    Public Property ThumbnailContentBytes As Byte()
    Public Property ThumbnailContentImage As Byte()
    Public Property ThumbnailContentBase As String
    Public Property ThumbnailContentSizeInByte As Integer
#End Region

    Private Sub ProcessThisFile()

        Bin_File_Info = New FileInfo(Bin_File)
        Bin_File_Type = Path.GetExtension(Bin_File)
        Bin_File_CreationTime = File.GetCreationTime(Bin_File)
        File_ReadAllBytes_Stream = File.ReadAllBytes(Bin_File)
        Bin_File_Bytes = File.ReadAllBytes(Bin_File)
  
        ' In non-image mode the image and thumbnail fields are cleared; assigning Nothing to the
        ' Integer sizes stores 0.
        If BIN_Image = False Then

            ImageContentBytes = Nothing
            ImageContentImage = Nothing
            ImageContentBase = Nothing
            ImageContentSizeInByte = Nothing

            ThumbnailContentBytes = Nothing
            ThumbnailContentImage = Nothing
            ThumbnailContentBase = Nothing
            ThumbnailContentSizeInByte = Nothing

        Else

            ' In image mode the binary fields are cleared, and the image properties all share the
            ' one array read from disk.
            BinaryContentBytes = Nothing
            BinaryContentSizeInByte = Nothing

            Dim base64ImageRepresentation As String = Convert.ToBase64String(File_ReadAllBytes_Stream)

            ImageContentBytes = File_ReadAllBytes_Stream
            ImageContentImage = File_ReadAllBytes_Stream
            ImageContentBase = base64ImageRepresentation
            ImageContentSizeInByte = File_ReadAllBytes_Stream.Length


            ' The local variable hides the property of the same name, which is why the assignments
            ' below go through Me.
            Dim ThumbnailContentBytes As Byte() = ImagingOperations.ResizeImageFromBytesToBytes(File_ReadAllBytes_Stream, ThumbnailWidth, ThumbnailHeight)
            Dim ThumbnailContentBase1 As String = Convert.ToBase64String(ThumbnailContentBytes)

            Me.ThumbnailContentBytes = ThumbnailContentBytes
            Me.ThumbnailContentImage = ThumbnailContentBytes
            Me.ThumbnailContentBase = ThumbnailContentBase1
            Me.ThumbnailContentSizeInByte = ThumbnailContentBytes.Length


        End If

    End Sub

End Class

Public Class FilesMgtCSV
    Inherits MLClassInherit

#Region "CSV"

#Region "ReadDataTable and Col NAMES "


    Public Shared Function ReadDataTableFromCSVFile1(path_filename As String) As DataTable
        'sera avec un ,
        Dim currentline As String
        Dim lineArr As String()
        Dim vData As String

        Dim test = New StreamReader(path_filename)
        Dim text = test.ReadToEnd()
        test.Close()
        test.Dispose()

        ' The text is split on LF only, so each line's CR is removed separately below.
        Dim alllines As String() = text.Split(System.Convert.ToChar(vbLf))
        Dim dt As DataTable

        dt = New DataTable()

        ' The column count comes from the comma count of the first line, so "a,b,c" gives three
        ' unnamed columns.
        lineArr = alllines(0).Split(","c)

        For Each vData In lineArr
            dt.Columns.Add(New DataColumn())
        Next

        currentline = ""

        ' The first line is added as a data row too, and a trailing newline adds a final row
        ' holding one empty field.
        For Each Line As String In alllines

            Dim rWR As DataRow = dt.NewRow()
            currentline = Line.Replace(Convert.ToString(ControlChars.Cr), "")
            rWR.ItemArray = currentline.Split(","c)
            dt.Rows.Add(rWR)
        Next

        Return dt
    End Function

    Public Shared Function ReadDataTableFromCSVFile2(path_filename As String, mTablename As String, delimiter As String) As DataTable
        Dim arr As String() = Nothing
        Dim ds As New DataSet

        'Open the data file:
        Dim reader As New System.IO.StreamReader(path_filename)

        'The ReadLine() method extracts the column names from the first line of the text file:
        Dim header As String() = reader.ReadLine.Split(delimiter.ToCharArray)

        'Create your table (used "TableName" as the name):
        ds.Tables.Add(mTablename)

        'You cannot add duplicate column names, so this code makes sure that you do not add duplicates:

        For Each column As String In header
            Dim check As Boolean = False

            Dim num As String = ""

            Dim count As Integer = 0

            ' A name that is already taken gets "_1", "_2" and so on, so the header "a,a,a" gives
            ' a, a_1, a_2. The check runs on the name after #, ', & and double quotes are
            ' stripped, so "a#" followed by "a" gives a and a_1.
            Do Until check = True
                Dim colName As String = column & num
                colName = colName.Replace("#", "")
                colName = colName.Replace("'", "")
                colName = colName.Replace("&", "")
                colName = colName.Replace(Chr(34), "")

                If Not ds.Tables(mTablename).Columns.Contains(colName) Then
                    ds.Tables(mTablename).Columns.Add(colName)
                    check = True
                Else
                    count += 1
                    num = "_" & count.ToString
                End If
            Loop
        Next

        ' The remaining lines may end in CR, LF or CRLF; blank lines are skipped.
        arr = reader.ReadToEnd.Split({vbCrLf, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        Dim sT As String
        Dim str As String

        For Each s As String In arr
            sT = s.ToString

            ' All double quotes are removed before splitting, so a delimiter inside a quoted field
            ' still splits that field.
            str = sT.Replace(Chr(34), "")
            ' ToCharArray makes every character of the delimiter string a separator on its own.
            Dim cells As String() = str.Split(delimiter.ToCharArray)
            ds.Tables(mTablename).Rows.Add(cells)
        Next

        reader.Close()
        reader.Dispose()

        ' The DataSet is new in this call, so Tables(0) is the table added above.
        Return ds.Tables(0)

    End Function

    Public Shared Function ReadDataTableFromCSVFile3(path_filename As String, mTablename As String, Optional Header As Boolean = True) As DataTable
        'sera avec un ,
        Dim currentline As String
        Dim lineArr As String()
        Dim vData As String


        Dim test = New StreamReader(path_filename)
        Dim text = test.ReadToEnd()
        test.Close()
        test.Dispose()


        Dim alllines As String() = text.Split(System.Convert.ToChar(vbLf))
        Dim dt As DataTable

        dt = New DataTable(mTablename)

        ' CR is stripped here so the last header name does not keep it; with Header set, these
        ' names become the column names.
        lineArr = alllines(0).Replace(Convert.ToString(ControlChars.Cr), "").Split(","c)

        For Each vData In lineArr
            If Header Then
                dt.Columns.Add(New DataColumn(vData))
            Else
                dt.Columns.Add(New DataColumn())
            End If
        Next

        currentline = ""

        Dim i As Integer = 0
        For Each Line As String In alllines
            ' The counter skips the first line only when Header is True. Comparing a string to
            ' Nothing treats Nothing as "", so empty lines are skipped, but a line holding only a
            ' CR passes and becomes a row with one empty field.
            If (i >= 1 Or Not Header) And Line <> Nothing Then
                Dim rWR As DataRow = dt.NewRow()
                currentline = Line.Replace(Convert.ToString(ControlChars.Cr), "")
                rWR.ItemArray = currentline.Split(","c)
                dt.Rows.Add(rWR)
                i += 1
            Else
                i += 1
            End If
        Next

        Return dt
    End Function

#End Region


#Region "WriteToDTToCSVFile"

    Public Shared Function WriteToDTToCSVFile(DTable As DataTable, path_filename As String, sep_char As String) As Boolean

        Dim sw As StreamWriter = Nothing
        Dim sep As String

        Try
            sw = New StreamWriter(path_filename)
            sep = ""
            Dim s As New System.Text.StringBuilder()
            For Each col As DataColumn In DTable.Columns
                ' The separator starts empty and is set after the first name, so none goes before
                ' the first column.
                s.Append(sep).Append(col.ColumnName)
                sep = sep_char
            Next
            sw.WriteLine(s.ToString())
            For Each Rows As DataRow In DTable.Rows
                sep = ""
                s = New System.Text.StringBuilder()
                For Each col As DataColumn In DTable.Columns
                    ' Values are written as their text with no quoting, so a value that contains
                    ' sep_char will split into more fields when read back.
                    s.Append(sep).Append(Rows(col.ColumnName))
                    sep = sep_char
                Next
                sw.WriteLine(s.ToString())
            Next
        Catch ex As Exception
            ' Returning False from inside Try still runs Finally, so the writer is closed on
            ' failure as well as on success.
            Return False
        Finally
            If Not sw Is Nothing Then sw.Close()
        End Try

        Return True

    End Function
#End Region


#End Region


End Class

Public Class FilesMgtImaging
    Inherits MLClassInherit

    Public Function FileIsImageFile(ByVal FileName As String) As Boolean

        Try
            ' Image.FromFile throws OutOfMemoryException when the file is not a format GDI+ can
            ' read. Other errors, such as a missing file, propagate to the caller.
            Dim img As Image = Image.FromFile(FileName)
            ' Disposing the image releases the lock that FromFile holds on the file.
            img.Dispose()

        Catch oOutOfMemoryException As OutOfMemoryException
            Return False
        End Try

        Return True


    End Function


End Class
