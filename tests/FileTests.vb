Imports System.Drawing
Imports System.Drawing.Imaging

Public Class FileTests
    ''' <summary>
    ''' Each test instance gets its own new temp folder, so files and folder-size totals from
    ''' different tests do not mix.
    ''' </summary>
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>
    ''' Writes a solid red PNG of the given size into the test folder and returns its path; the
    ''' Graphics object is disposed before the bitmap is saved.
    ''' </summary>
    Private Function MakePng(width As Integer, height As Integer) As String
        Dim file As String = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".png")
        Using bmp As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
            End Using
            bmp.Save(file, ImageFormat.Png)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub D1_ImagesConvertResizeAndFit()
        Dim png As String = MakePng(80, 40)
        ' ImageFileToBytes returns the file's bytes unchanged.
        Assert.Equal(File.ReadAllBytes(png), ImagingOperations.ImageFileToBytes(png))
        Using img As Image = Image.FromFile(png)
            Dim jpeg As Byte() = ImagingOperations.ResizeImageFromImageToBytes(img, 40, 40)
            ' The resize returns JPEG bytes, which end with the end-of-image marker FF D9, so the
            ' last byte is D9.
            Assert.Equal(&HD9, jpeg(jpeg.Length - 1))
            Using small As Image = ImagingOperations.BytesToImage(jpeg)
                ' An 80×40 image fitted into a 40×40 box keeps its 2:1 shape: the scale is 0.5,
                ' giving 40×20.
                Assert.Equal(New Size(40, 20), small.Size)
            End Using
            Assert.Equal(New Size(40, 20), ImagingOperations.ResizeImage(img, New Size(40, 40)).Size)
            ' A Base64 round trip in PNG is lossless, so the pixel stays exactly red.
            Using back As Image = ImagingOperations.Base64ToImage(ImagingOperations.ImageToBase64(img, ImageFormat.Png))
                Assert.Equal(Color.Red.ToArgb(), CType(back, Bitmap).GetPixel(5, 5).ToArgb())
            End Using
            Dim marked As Bitmap = ImagingOperations.ImageWatermarkText(img, "W", 0, 0, 80, 40, New Font(FontFamily.GenericSansSerif, 20), Brushes.Blue)
            ' A blue 20-point "W" drawn over the whole image must change at least one pixel on the
            ' middle row, y = 20.
            Assert.Contains(Enumerable.Range(0, 80).Select(Function(x) marked.GetPixel(x, 20).ToArgb()), Function(c) c <> Color.Red.ToArgb())
        End Using
        Dim bestFit As New ImagingOperationsBestFit()
        ' With Stretch, the 200×100 content fits inside the 100×100 area at a scale of 0.5, giving
        ' 100×50, centred at y = (100 − 50) / 2 = 25.
        Assert.Equal(New RectangleF(0, 25, 100, 50), bestFit.GetBestFitRect(New RectangleF(0, 0, 100, 100), New RectangleF(0, 0, 200, 100), ImagingOperationsBestFit.BestFitStyle.Stretch))
        ' The default style fills the area instead: the height scales to 100, the width of 200
        ' overflows, and the rect is centred at x = (100 − 200) / 2 = −50.
        Assert.Equal(New RectangleF(-50, 0, 200, 100), bestFit.GetBestFitRect(New RectangleF(0, 0, 100, 100), New RectangleF(0, 0, 200, 100)))
    End Sub

    <Fact>
    Public Sub D2_BinaryImageAndTextFiles()
        Dim png As String = MakePng(60, 30)
        Dim bin As New FilesMgtBinaryandImage With {.BIN_Image = True, .ThumbnailWidth = 20, .ThumbnailHeight = 20}
        ' Assigning Bin_File with the image flag on fills the size, file type and thumbnail that
        ' the next lines read.
        bin.Bin_File = png
        Assert.Equal(File.ReadAllBytes(png).Length, bin.ImageContentSizeInByte)
        Assert.Equal(".png", bin.Bin_File_Type)
        Assert.True(bin.ThumbnailContentSizeInByte > 0)
        Assert.True(New FilesMgtImaging().FileIsImageFile(png))

        ' Each line-ending style gets its own file, named from its length and first character
        ' code; CRLF gives "213.csv", LF "110.csv" and CR "113.csv".
        For Each newline As String In {vbLf, vbCrLf, vbCr}
            Dim csv As String = Path.Combine(folder, newline.Length & AscW(newline(0)) & ".csv")
            ' Every row ends with a line break, so the reader must not add an empty third row
            ' after the last one.
            File.WriteAllText(csv, "Name,Qty" & newline & "pen,2" & newline & "ink,5" & newline)
            Dim dt As DataTable = FilesMgtCSV.ReadDataTableFromCSVFile2(csv, "T", ",")
            Assert.Equal(2, dt.Rows.Count)
            Assert.Equal("5", dt.Rows(1)("Qty"))
            ' The DataTableOps readers, including the TXT reader, must give the same rows for all
            ' three line-ending styles.
            Assert.Equal(2, DataTableOps.ReadDataTableFromCSVFile2(csv, "T", ",").Rows.Count)
            Assert.Equal("ink", DataTableOps.ReadDataTableFromTXTFile1(csv, "T", ",").Rows(1)("Name"))
            File.AppendAllText(csv, "cap,1")
        Next
        Dim table As New DataTable("Items")
        table.Columns.Add("Name") : table.Columns.Add("Qty", GetType(Integer))
        table.Rows.Add("pen", 2)
        Dim written As String = Path.Combine(folder, "w.csv")
        ' The writer returns True once the file is written.
        Assert.True(DataTableOps.WriteToDTToCSVFile(table, written, ","))
        Assert.Equal("pen", DataTableOps.ReadDataTableFromCSVFile2(written, "W", ",").Rows(0)("Name"))
        Dim xml As String = Path.Combine(folder, "w.xml")
        DataTableOps.WriteToDTToXMLFile(table, xml)
        Assert.Equal("pen", DataTableOps.ReadDataTableFromXMLString1(File.ReadAllText(xml)).Rows(0)("Name"))
        ' This path's parent folder does not exist, so each of the four writers must return False
        ' rather than throw.
        Dim nowhere As String = Path.Combine(folder, "none", "w")
        Assert.Equal({False, False, False, False}, {DataTableOps.WriteToDTToCSVFile(table, nowhere, ","), DataTableOps.WriteToDTToXMLFile(table, nowhere),
            DataTableOps.WriteToDTToHTMLFile(table, nowhere), FilesMgtCSV.WriteToDTToCSVFile(table, nowhere, ",")})
        File.WriteAllText(written, "Name,Qty" & vbCrLf & "pen,2" & vbCrLf)
        Assert.Equal("2", FilesMgtCSV.ReadDataTableFromCSVFile3(written, "T").Rows(0)("Qty"))
        ' The default treats the first line as headers; passing False keeps the header line as the
        ' first data row.
        Assert.Equal("Name", FilesMgtCSV.ReadDataTableFromCSVFile3(written, "T", False).Rows(0)(0))
        Assert.Equal("2", DataTableOps.ReadDataTableFromCSVFile3(written, "T").Rows(0)("Qty"))
        Assert.Equal("Name", DataTableOps.ReadDataTableFromCSVFile3(written, "T", False).Rows(0)(0))
    End Sub

    <Fact>
    Public Sub D3_FileAndFolderInfo()
        Dim log As String = Path.Combine(folder, "log.txt")
        ' The append helper reports success as the string "True".
        Assert.Equal("True", RWFile.WriteTextAppend(log, "one"))
        RWFile.WriteTextAppend(log, "two")
        ' Each call appends the text followed by Environment.NewLine.
        Assert.Equal("one" & Environment.NewLine & "two" & Environment.NewLine, RWFile.ReadTextAppend(log))
        ' New Byte(n) has n + 1 elements, so this writes exactly 3 × 1024 × 1024 zero bytes.
        File.WriteAllBytes(Path.Combine(folder, "big.bin"), New Byte(3 * 1024 * 1024 - 1) {})
        ' The size is given in whole megabytes: 3 MiB plus the few bytes of log.txt gives 3, and a
        ' missing folder gives −1.
        Assert.Equal(3, DirsInfoXT.GetFolderSize(folder, False))
        Assert.Equal(-1, DirsInfoXT.GetFolderSize(Path.Combine(folder, "none"), False))
        Assert.True(FileInfoXT.IsValidFileName("a.txt"))
        Assert.False(FileInfoXT.IsValidFileName(""))
    End Sub

    <Fact>
    Public Sub D4_Mp3TagsBecomeRows()
        ' New Byte(416) holds 417 bytes; only the first four are set, the rest stay zero, and the
        ' frame is written twenty times.
        Dim frame As Byte() = New Byte(416) {}
        frame(0) = &HFF : frame(1) = &HFB : frame(2) = &H90 : frame(3) = &H64
        Using s As FileStream = File.Create(Path.Combine(folder, "song.mp3"))
            For i As Integer = 1 To 20
                s.Write(frame, 0, frame.Length)
            Next
            ' Pads a value with NUL bytes to the fixed width of an ID3v1 field.
            Dim field = Function(value As String, size As Integer) System.Text.Encoding.ASCII.GetBytes(value.PadRight(size, ChrW(0)))
            ' The ID3v1 block: "TAG", title, artist and album at 30 bytes each, a 4-byte year, a
            ' 30-byte comment and one genre byte, 17, which reads back as Rock, for 128 bytes in
            ' all.
            For Each part As Byte() In {field("TAG", 3), field("Blue Song", 30), field("Ana", 30), field("Colours", 30), field("1999", 4), field("fine", 30), New Byte() {17}}
                s.Write(part, 0, part.Length)
            Next
        End Using
        ' Scans the whole folder and gives one row per MP3 file found.
        Dim dt As DataTable = MP3FileDT.GetMP3FilesDataTable(folder)
        Assert.Equal(1, dt.Rows.Count)
        Dim row As DataRow = dt.Rows(0)
        Assert.Equal({"Blue Song", "Ana", "Colours", "1999", "fine", "Rock", "ID3v1"}, {row("Title"), row("Artist"), row("Album"), row("Year"), row("Comment"), row("Genre"), row("TagVersion")})
    End Sub

    <Fact>
    Public Sub D5_GpsConversionsAndDistance()
        Dim gps As New MLGPSClass()
        ' 0.5042° × 60 = 30.252 minutes, and 0.252 × 60 = 15.12 seconds.
        Assert.Equal("12° 30' 15.12''", gps.ConvertLatitudeDecimalToDMS_1(12.5042D))
        ' 12 + 30/60 + 15/3600 = 12.5041666…, which rounds to 12.504167.
        Assert.Equal(12.504167D, Math.Round(gps.ConvertDMSToDecimalLatitude_1("12° 30' 15''"), 6))
        ' Two points one degree apart at the equator, with unit "K", are about 111.2 km apart.
        Assert.Equal(111.2, Math.Round(gps.distance(0, 0, 0, 1, "K"c), 1))
    End Sub

    <Fact>
    Public Sub D6_VCardWritesAndReadsBack()
        Dim file As String = Path.Combine(folder, "ana.vcf")
        Dim card As New MLVcfCard With {.FN = "Ana Lima", .TEL_HOME_VOICE = "555-0101", .TEL_HOME_VOICE_2 = "555-0102", .TEL_WORK_VOICE_2 = "555-0199", .X_MS_ASSISTANT = "Bea"}
        Dim text As String = card.SetCard()
        ' Both home numbers are written with the same TEL;HOME;VOICE prefix, yet they read back
        ' into their own fields below.
        Assert.Contains("TEL;HOME;VOICE:555-0102", text)
        card.SaveVCFFile(file)
        Dim back As New MLVcfCard()
        back.OpenVCFFile(file)
        Assert.Equal("Ana Lima", back.FN)
        Assert.Equal("Bea", back.X_MS_ASSISTANT)
        Assert.Equal("555-0101", back.TEL_HOME_VOICE)
        Assert.Equal("555-0102", back.TEL_HOME_VOICE_2)
        Assert.Equal("555-0199", back.TEL_WORK_VOICE_2)
    End Sub

    <Fact>
    Public Sub D7_FontFromText()
        ' Parses text in the "name, size, style=" form, as produced for a Font.
        Dim f As Font = MLFonts.ConvertStringTofont("Arial, 12pt, style=Bold")
        Assert.Equal(12.0F, f.Size)
        Assert.True(f.Bold)
        ' Nothing gives Nothing instead of an exception.
        Assert.Null(MLFonts.ConvertStringTofont(Nothing))
    End Sub

    <Fact>
    Public Sub D8_FtpClientAgainstARealServer()
        ' The server root holds an httpdocs folder, which the client uses as its root, as the
        ' SelectedFolder checks below show.
        Dim root As String = Directory.CreateDirectory(Path.Combine(folder, "ftp")).FullName
        Directory.CreateDirectory(Path.Combine(root, "httpdocs"))
        File.WriteAllText(Path.Combine(root, "httpdocs", "hello.txt"), "hello ftp")
        Dim port As Integer = SqlServerFixture.FreePort()
        ' Debian's pyftpdlib, starting sessions in binary mode as most servers do, so SIZE is answered.
        Dim script As String = "import sys;from pyftpdlib.authorizers import DummyAuthorizer;from pyftpdlib.handlers import FTPHandler;from pyftpdlib.servers import FTPServer" & vbLf &
            "class Binary(FTPHandler):" & vbLf & "    def __init__(self, *a, **k): super().__init__(*a, **k); self._current_type = 'i'" & vbLf &
            "Binary.authorizer = DummyAuthorizer(); Binary.authorizer.add_user('ana', 'secret', sys.argv[2], perm='elradfmwMT')" & vbLf &
            "FTPServer(('127.0.0.1', int(sys.argv[1])), Binary).serve_forever()"
        Dim start As New ProcessStartInfo("/usr/bin/python3") With {.UseShellExecute = False, .RedirectStandardError = True}
        ' The script gets the port as argv[1] and the root folder as argv[2]; it is run with -c,
        ' so no script file is needed.
        start.Arguments = $"-c ""{script}"" {port} {root}"
        Using server As Process = Process.Start(start)
            Try
                ' The client connects only after the port accepts connections, so it cannot reach
                ' a server that is still starting.
                SqlServerFixture.WaitFor(port)
                Dim ftp As New MLFTPClass With {.FTPServer = $"127.0.0.1:{port}", .Network_UserID = "ana", .Network_Pwd = "secret", .LocalFolder = folder}
                ftp.GotoRootFolder()
                Dim uri As String = $"ftp://127.0.0.1:{port}/httpdocs/"
                Assert.True(ftp.FtpFileExists(uri & "hello.txt"))
                Assert.False(ftp.FtpFileExists(uri & "missing.txt"))
                ' 9 bytes, the length of "hello ftp".
                Assert.Equal(9.0, ftp.FtpFileSize(uri & "hello.txt"))
                ' The name is relative to the selected folder, and the file is saved into
                ' LocalFolder.
                ftp.DownloadFile("hello.txt")
                Assert.Equal("hello ftp", File.ReadAllText(Path.Combine(folder, "hello.txt")))
                File.WriteAllText(Path.Combine(folder, "up.txt"), "uploaded")
                ftp.UploadFile(Path.Combine(folder, "up.txt"))
                Assert.Equal("uploaded", File.ReadAllText(Path.Combine(root, "httpdocs", "up.txt")))
                ftp.RenameFile("up.txt", "moved.txt")
                Assert.True(File.Exists(Path.Combine(root, "httpdocs", "moved.txt")))
                ftp.DeleteFile("moved.txt")
                Assert.False(File.Exists(Path.Combine(root, "httpdocs", "moved.txt")))
                ftp.MakeDirectory("img")
                Assert.True(Directory.Exists(Path.Combine(root, "httpdocs", "img")))
                Assert.Contains(ftp.GetFileListDetails("httpdocs"), Function(l) l.EndsWith("hello.txt"))
                ftp.GetFileListDetails("httpdocs/img")
                ' An empty folder leaves the listing text empty rather than Nothing.
                Assert.Equal("", ftp.FileStrDetails)
                ' This fills the listing again, so the Null check after the missing-folder call
                ' shows that a failed listing resets it to Nothing.
                ftp.GetFileListDetails("httpdocs")
                Assert.Null(ftp.GetFileListDetails("httpdocs/none"))
                Assert.Null(ftp.FileStrDetails)
                ftp.GotoSelectedFolder("img")
                ' Moving into a folder appends one path segment, and going back removes it.
                Assert.Equal("httpdocs/img", ftp.SelectedFolder)
                ftp.GotoPreviousFolder()
                Assert.Equal("httpdocs", ftp.SelectedFolder)
            Finally
                ' The server runs serve_forever and never exits by itself, so it is killed in
                ' Finally even when an assertion fails.
                server.Kill()
            End Try
        End Using
    End Sub
End Class
