Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Text
Imports System.IO
Imports System.Web
Imports System.Net

Public Class ImagingOperations
    Inherits MLClassInherit
    ''' <summary>
    ''' Convert an image to a Base64 character string
    ''' </summary>
    ''' <param name="SourceImage">The source image.</param>
    ''' <param name="ImageFormat">The image format.</param>
    ''' <returns>A String holding Base64 encoded binary image data.</returns>
    ''' <remarks>
    ''' Base64 is slightly more memory efficient than Hex and is the norm for email transmission.
    ''' </remarks>
    Public Shared Function ImageToBase64(ByVal SourceImage As Image, ByVal ImageFormat As System.Drawing.Imaging.ImageFormat) As String

        Try
            Using MS = New MemoryStream
                SourceImage.Save(MS, ImageFormat)
                ' The whole encoded image is held in memory. The string has 4 characters per 3
                ' bytes, so 3000 saved bytes give 4000 characters.
                Dim Base64StringData As String = Convert.ToBase64String(MS.ToArray)
                MS.Close()
                Return Base64StringData
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Shared Function ImageToBytes(ByVal SourceImage As Image, ByVal ImageFormat As ImageFormat) As Byte()
        Try
            Dim BytesData As Byte()
            Dim MS As New MemoryStream
            SourceImage.Save(MS, ImageFormat)
            MS.Close()
            ' MemoryStream.ToArray still returns the contents after Close, so reading the bytes
            ' after closing works.
            BytesData = MS.ToArray
            MS.Dispose()
            Return BytesData
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Returns the raw file bytes without decoding them, so any file type is accepted.
    ''' </summary>
    Public Shared Function ImageFileToBytes(ByVal FileName As String) As Byte()
        Try
            Dim Fib As New FileInfo(FileName)
            Dim BytesArray1() As Byte

            Dim Fs1 As Stream = Fib.OpenRead
            ReDim BytesArray1(Fs1.Length - 1)

            Fs1.Read(BytesArray1, 0, Fib.Length)
            Return BytesArray1
        Catch ex As Exception
            Throw ex

        End Try

    End Function

    Public Shared Function ImageFileToBase64(ByVal FileName As String, ByVal ImageFormat As System.Drawing.Imaging.ImageFormat) As String
        ' The file is decoded and then re-encoded in ImageFormat, so the result can differ from
        ' the file's own bytes.
        Using sourceImage As System.Drawing.Image = System.Drawing.Image.FromFile(FileName)
            Return ImageToBase64(sourceImage, ImageFormat)
        End Using
    End Function

    ''' <summary>
    ''' convert string users spaces in the conversion to the Base64 must be replaced by '+' .
    ''' </summary>
    ''' <param name="Base64StringData">string data in base 64</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Base64RemoveSpaceAdd(ByVal Base64StringData As String) As String
        ' URL form decoding turns '+' into a space, and Base64 never contains spaces. So every
        ' inner space is treated as a lost '+', e.g. "ab cd" becomes "ab+cd". Trim drops outer
        ' spaces rather than converting them. Nothing raises NullReferenceException.
        Return Base64StringData.ToString.Trim.Replace(" ", "+")
    End Function


    ''' <summary>
    ''' string base 64 to Image
    ''' </summary>
    ''' <param name="Base64StringData">String base 64 </param>
    ''' <returns>Image</returns>
    ''' <remarks></remarks>
    Public Shared Function Base64ToImage(ByVal Base64StringData As String) As System.Drawing.Image
        Try
            'use: Base64RemoveSpaceAdd(StringBas64) to convert remove space and add + for byte convert
            Dim BaseImage As System.Drawing.Image
            ' Spaces are turned back into '+' before decoding. Text that is not valid Base64
            ' raises FormatException.
            ' The stream stays open, because the image reads from it for as long as it lives.
            Dim MS As New MemoryStream(Convert.FromBase64String(Base64RemoveSpaceAdd(Base64StringData)))

            BaseImage = System.Drawing.Image.FromStream(MS)
            Return BaseImage


        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Convert Base64 string to bytes array
    ''' </summary>
    ''' <param name="Base64StringData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Base64ToBytes(ByVal Base64StringData As String) As Byte()
        ' No space-to-'+' repair is done here. Convert.FromBase64String skips whitespace, so a '+'
        ' that became a space is dropped rather than restored.
        Return Convert.FromBase64String(Base64StringData)

    End Function

    Public Shared Function Base64FileToImage(ByVal FileName As String) As System.Drawing.Image
        Dim StingaBase64 As String = System.IO.File.ReadAllText(FileName)
        ' Trim removes outer whitespace such as a final line break. The repeated call inside
        ' Base64ToImage changes nothing further.
        Return ImagingOperations.Base64ToImage(Base64RemoveSpaceAdd(StingaBase64))

    End Function

    'Functions for Byte 
    Public Shared Function BytesToImage(ByVal BytesData() As Byte) As Image

        Try
            Dim NewImage As Image
            ' The stream stays open, because the image reads from it for as long as it lives.
            Dim MS As New MemoryStream(BytesData)
            NewImage = System.Drawing.Image.FromStream(MS)
            Return NewImage

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    'Functions for Byte 
    Public Shared Function BytesToImage(ByRef NewImage As Image, ByVal ByteArr() As Byte)

        Try
            ' GetUpperBound(0) is Length - 1, so only arrays of two or more bytes are decoded. A
            ' one-byte or empty array yields Nothing.
            If ByteArr.GetUpperBound(0) > 0 Then
                Dim MS As New MemoryStream(ByteArr)
                NewImage = System.Drawing.Image.FromStream(MS)
            Else
                NewImage = Nothing
            End If

        Catch ex As Exception
            ' Cleared before rethrowing, so after a failed decode the caller never keeps an
            ' earlier image in NewImage.
            NewImage = Nothing
            Throw ex

        End Try

    End Function


    Public Shared Function BytesToBase64(ByVal BytesData() As Byte) As String
        Dim StringBase64 As String
        StringBase64 = Convert.ToBase64String(BytesData)
        Return StringBase64

    End Function

    ''' <summary>
    ''' convert bytes to bin string
    ''' </summary>
    ''' <param name="BytesData">bytes</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BinToString(ByVal BytesData() As Byte) As String
        Try
            Dim result As New System.Text.StringBuilder()
            For Each b As Byte In BytesData
                ' Each byte becomes eight zero-padded bits plus a space, 9 characters per byte.
                ' For example, 5 gives "00000101 ". BinToStr depends on this separator.
                result.Append(Convert.ToString(b, 2).PadLeft(8, "0"c) + " ")
            Next
            Return result.ToString()

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' convert string to bin string
    ''' </summary>
    ''' <param name="Str">string</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function StringToBin(ByVal Str As String) As String
        Try
            ' Encoding.Unicode is UTF-16 little-endian with two bytes per character, so "A" gives
            ' "01000001 00000000 ".
            Return ImagingOperations.BinToString(System.Text.Encoding.Unicode.GetBytes(Str.ToCharArray))
            'THE FUNCTION BinToString it requires some space to split or group of data 
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' convert bin (bytes) string data to string.
    ''' TO PROCEED: THE DATA MUST BE SPLIT THROUGH SPACE, ONE GROUP OF BITS FOR EACH BYTE.
    ''' </summary>
    ''' <param name="BinStr">bin (bytes) string data</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BinToStr(ByVal BinStr As String) As String

        Try
            ' The trailing space from BinToString leaves an empty last piece, which is skipped. A
            ' group longer than 8 bits raises OverflowException, and digits other than 0 and 1
            ' raise FormatException.
            Dim bytes1 As String() = BinStr.Split(" ")
            Dim lst As New List(Of Byte)
            For Each s1 As String In bytes1
                If s1 <> "" Then
                    lst.Add(Convert.ToByte(s1, 2))
                End If
            Next
            ' Must use the same UTF-16 encoding as StringToBin. Bytes are paired in order into
            ' characters.
            Return System.Text.Encoding.Unicode.GetString(lst.ToArray)

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    Public Shared Function ImageWatermarkText(ByVal SourceImage As Image, ByVal WatermarkText As String, _
                           ByVal WatermarkX As Integer, ByVal WatermarkY As Integer, ByVal WatermarkW As Integer, ByVal WatermarkH As Integer, _
                           ByVal WatermarkFont As Font, ByVal WatermarkBrush As Brush) As Image

        ' Drawing goes onto a new 32-bit copy, so SourceImage stays unchanged and
        ' Graphics.FromImage works even for indexed sources such as GIF. The caller owns the
        ' returned bitmap.
        Dim originalImage As Image = New Bitmap(SourceImage)
        Dim rect As New Rectangle(WatermarkX, WatermarkY, WatermarkW, WatermarkH)
        Dim grfx As Graphics = Graphics.FromImage(originalImage)
        Dim format As New StringFormat()

        With format
            ' Only vertical centring is set. Horizontally the text starts at the rectangle's left
            ' edge and wraps within its width.
            .LineAlignment = StringAlignment.Center
        End With

        grfx.DrawString(WatermarkText, WatermarkFont, WatermarkBrush, rect, format)
        grfx.Dispose()
        Return originalImage

    End Function


    ''' <summary>
    ''' Unlike ImageWatermarkText, this changes both inputs. It rewrites the pixels of
    ''' WatermarkBitmap and draws directly onto SourceImage.
    ''' </summary>
    Public Shared Function ImageWatermarkBitmap(ByVal SourceImage As Image, ByVal WatermarkBitmap As Bitmap, ByVal WatermarkX As Integer, ByVal WatermarkY As Integer, Optional Transparent As Boolean = False) As Image


        ' Every watermark pixel gets alpha 128, roughly half opacity, and its own alpha is
        ' discarded.
        For WRow As Integer = 0 To WatermarkBitmap.Height - 1
            For WCol As Integer = 0 To WatermarkBitmap.Width - 1
                Dim Col As Color = WatermarkBitmap.GetPixel(WCol, WRow)
                WatermarkBitmap.SetPixel(WCol, WRow, Color.FromArgb(128, Col.R, Col.G, Col.B))
            Next
        Next

        ' Runs after the alpha pass. The colour at (0,0) is taken as the background and made
        ' transparent.
        If Transparent Then
            WatermarkBitmap.MakeTransparent(WatermarkBitmap.GetPixel(0, 0))
        End If

        ' Graphics.FromImage throws for images with an indexed pixel format, so SourceImage must
        ' not be indexed.
        Dim G As Graphics = Graphics.FromImage(SourceImage)
        G.DrawImage(WatermarkBitmap, WatermarkX, WatermarkY)
        Return SourceImage

    End Function


    ''' <summary>
    ''' Keeping the aspect ratio uses the smaller scale factor, so the result fits inside size. For
    ''' example, 800x600 into 400x400 gives factors 0.5 and 0.667, so 400x300. Images can also be
    ''' scaled up.
    ''' </summary>
    Public Shared Function ResizeImage(ByVal image As Image, ByVal size As Size, Optional ByVal preserveAspectRatio As Boolean = True) As Image

        Try


            Dim newWidth As Integer
            Dim newHeight As Integer
            If preserveAspectRatio Then
                Dim originalWidth As Integer = image.Width
                Dim originalHeight As Integer = image.Height
                Dim percentWidth As Single = (CSng(size.Width) / CSng(originalWidth))
                Dim percentHeight As Single = (CSng(size.Height) / CSng(originalHeight))
                Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)
                newWidth = CInt(originalWidth * percent)
                newHeight = CInt(originalHeight * percent)
            Else
                newWidth = size.Width
                newHeight = size.Height
            End If
            ' New Bitmap throws ArgumentException for a zero dimension. For example, 1000x4 into
            ' 100x100 gives a height of CInt(0.4) = 0.
            Dim newImage As Image = New Bitmap(newWidth, newHeight)
            Using graphicsHandle As Graphics = Graphics.FromImage(newImage)
                graphicsHandle.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
                graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
            End Using
            Return newImage

        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Resize an Image from its filename to BYTES fixed DestinationWidth without distorting the image int DestinationHeith
    ''' </summary>
    ''' <param name="FileName"></param>
    ''' <param name="DestinationWidth"></param>
    ''' <param name="DestinationHeight"></param>
    ''' <returns>Bytes when must to use Imagebyte</returns>
    ''' <remarks></remarks>
    Public Shared Function ResizeImageFromFileToBytes(ByVal FileName As String, ByVal DestinationWidth As Integer, ByVal DestinationHeight As Integer) As Byte()
        Using SourceImage As Image = System.Drawing.Image.FromFile(FileName)
            ' The output is always JPEG, whatever format the file has.
            Return ResizeImageFromImageToBytes(SourceImage, DestinationWidth, DestinationHeight)
        End Using
    End Function

    ''' <summary>
    ''' Resize an Image from its filename to a (temp) File int DestinationWidth without distorting the image int DestinationHeith
    ''' </summary>
    ''' <param name="FileName">Images(FileName)
    ''' </param>
    ''' <param name="DestinationWidth">DestinationWidth</param>
    ''' <param name="DestinationHeight">DestinationHeith</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ResizeImageFromFileToTempFile(ByVal FileName As String, ByVal DestinationWidth As Integer, ByVal DestinationHeight As Integer) As String

        Dim OriginalExtension As String = Path.GetExtension(FileName)
        Dim SourceImage As Image = System.Drawing.Image.FromFile(FileName)
        Dim DestinationFileName As String
        DestinationFileName = Path.ChangeExtension(Path.GetTempFileName, OriginalExtension)
        Dim NewImage As Image = ImagingOperations.ResizeImage(SourceImage, New Size(DestinationWidth, DestinationHeight), True)
        NewImage.Save(DestinationFileName)
        ' Returns the path of the temp file. The caller owns that file.
        ResizeImageFromFileToTempFile = DestinationFileName
        ' Disposing SourceImage releases the lock that Image.FromFile holds on the source file.
        SourceImage.Dispose()
        NewImage.Dispose()

    End Function

    ''' <summary>
    ''' Resize an Image from its filename to an Image int DestinationWidth without distorting the image int DestinationHeith
    ''' </summary>
    ''' <param name="FileName">Images(FileName)
    ''' </param>
    ''' <param name="DestinationWidth">DestinationWidth</param>
    ''' <param name="DestinationHeight">DestinationHeith</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ResizeImageFromFileToImage(ByVal FileName As String, ByVal DestinationWidth As Integer, ByVal DestinationHeight As Integer) As Image


        Dim OriginalExtension As String = Path.GetExtension(FileName)
        Dim SourceImage As Image = System.Drawing.Image.FromFile(FileName)
        Dim DestinationFileName As String
        DestinationFileName = Path.ChangeExtension(Path.GetTempFileName, OriginalExtension)

        Dim NewImage As Image = ImagingOperations.ResizeImage(SourceImage, New Size(DestinationWidth, DestinationHeight), True)
        SourceImage.Dispose()
        Return NewImage


    End Function

    ''' <summary>
    ''' Resize an Image from its Bytes to BYTES fixed DestinationWidth without distorting the image int DestinationHeith
    ''' </summary>
    ''' <param name="SourceByte"></param>
    ''' <param name="DestinationWidth"></param>
    ''' <param name="DestinationHeight"></param>
    ''' <returns>Bytes when must to use Imagebyte</returns>
    ''' <remarks></remarks>
    Public Shared Function ResizeImageFromBytesToBytes(ByVal SourceByte() As Byte, ByVal DestinationWidth As Integer, ByVal DestinationHeight As Integer) As Byte()
        Dim MyMemoryStream As New IO.MemoryStream(SourceByte)
        Dim SourceImage As Image = System.Drawing.Image.FromStream(MyMemoryStream)
        Return ResizeImageFromImageToBytes(SourceImage, DestinationWidth, DestinationHeight)

    End Function


    ''' <summary>
    ''' Resize an Image to fixed DestinationWidth without distorting the image int DestinationHeith
    ''' </summary>
    ''' <param name="SourceImage"></param>
    ''' <param name="DestinationWidth"></param>
    ''' <param name="DestinationHeight"></param>
    ''' <returns>Bytes when must to use Imagebyte</returns>
    ''' <remarks></remarks>
    Public Shared Function ResizeImageFromImageToBytes(ByVal SourceImage As Image, ByVal DestinationWidth As Integer, ByVal DestinationHeight As Integer) As Byte()


        Dim SrcBMP As Bitmap
        Dim SrcH As Integer
        Dim SrcW As Integer
        With SourceImage
            SrcH = .Height
            SrcW = .Width
        End With
        Dim DestW As Integer = DestinationWidth
        Dim DestH As Integer = DestinationHeight
        ' Determine new image size
        ' Work out new image size keeping aspect ratio
        SrcH = SrcH * DestW / SrcW
        SrcW = DestW
        If (SrcH > DestH) Then
            SrcW = SrcW * DestH / SrcH
            SrcH = DestH
        End If
        SrcBMP = New Bitmap(SourceImage, SrcW, SrcH)
        Dim MyMemoryStream As New IO.MemoryStream()

        ' Always encoded as JPEG with the encoder's default settings. JPEG has no alpha channel,
        ' so transparency is lost.
        SrcBMP.Save(MyMemoryStream, ImageFormat.Jpeg)
        ' Save leaves the position at the end. Without rewinding, Read would copy nothing.
        MyMemoryStream.Position = 0
        Dim SourceToByte(MyMemoryStream.Length - 1) As Byte
        ' Allocate managed memory for result
        MyMemoryStream.Read(SourceToByte, 0, SourceToByte.Length)
        Return SourceToByte

    End Function

    'Maintains aspect ratio
    Public Shared Function ScaleImage(ByVal OldImage As Image, ByVal TargetHeight As Integer, ByVal TargetWidth As Integer) As Image
        Dim NewHeight As Integer = TargetHeight
        ' Fits the height first, then the width. For example, 800x600 with target 300 high and 350
        ' wide gives 400 wide, which is too wide, so 350 wide and 262.5 high. The Integer
        ' assignment rounds half to even, giving 262.
        Dim NewWidth As Integer = (NewHeight / OldImage.Height) * OldImage.Width

        If NewWidth > TargetWidth Then
            NewWidth = TargetWidth
            NewHeight = (NewWidth / OldImage.Width) * OldImage.Height
        End If

        Return New Bitmap(OldImage, NewWidth, NewHeight)
    End Function


    'Maintains aspect ratio
    Public Shared Function ResizeImageW(ByVal image As Image, ByVal size As Size, Optional ByVal preserveAspectRatio As Boolean = True) As Image
        Dim newWidth As Integer
        Dim newHeight As Integer
        If preserveAspectRatio Then
            Dim originalWidth As Integer = image.Width
            Dim originalHeight As Integer = image.Height
            Dim percentWidth As Single = (CSng(size.Width) / CSng(originalWidth))
            Dim percentHeight As Single = (CSng(size.Height) / CSng(originalHeight))
            Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)
            newWidth = CInt(originalWidth * percent)
            newHeight = CInt(originalHeight * percent)
        Else
            newWidth = size.Width
            newHeight = size.Height
        End If
        Dim newImage As Image = New Bitmap(newWidth, newHeight)
        Using graphicsHandle As Graphics = Graphics.FromImage(newImage)
            graphicsHandle.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            graphicsHandle.DrawImage(image, 0, 0, newWidth, newHeight)
        End Using
        Return newImage
    End Function


    Public Shared Function imageToByteArrayW(ByVal imageIn As Image) As Byte()
        Dim ms As New MemoryStream()
        ' GIF stores at most 256 colours, so images with more colours are reduced.
        imageIn.Save(ms, System.Drawing.Imaging.ImageFormat.Gif)
        Return ms.ToArray()
    End Function

    Public Shared Function byteArrayToImageW(ByVal byteArrayIn As Byte()) As Image
        Dim ms As New MemoryStream(byteArrayIn)
        Dim returnImage As Image = System.Drawing.Image.FromStream(ms)
        Return returnImage
    End Function


    ''' <summary>
    ''' GENERAL: WORK FOR ALL THE TYPE OF IMAGE - IMAGE FORMAT: CHANGE TO {System.Drawing.Imaging.ImageFormat.}gif, Bmp, Jpef, png, tif 
    '''                                          
    ''' </summary>
    ''' <param name="imageIn">Any type of (to Any TYPE OF FORMAT)</param>
    ''' <param name="ImageFormat">Change the type of image Jpeg, Gif, Bmp, Png, Tiff</param>
    ''' <returns>original class</returns>
    ''' <remarks></remarks>
    Public Shared Function imageToByteArray2(ByVal imageIn As Image, ByVal ImageFormat As System.Drawing.Imaging.ImageFormat) As Byte()
        Dim ms As New MemoryStream()
        imageIn.Save(ms, ImageFormat)
        Return ms.ToArray()
    End Function

    Public Shared Function GetByteArrayFromImage(ByVal ImageFileName As String) As Byte()
        Dim imageByte As Byte() = Nothing
        ' Server.MapPath needs HttpContext.Current, so this works only during an ASP.NET request.
        ' The argument is a virtual path such as "~/img/a.png".
        Using stream As FileStream = New FileStream(HttpContext.Current.Server.MapPath(ImageFileName), FileMode.Open, FileAccess.Read)
            ' VB array bounds are upper indexes, so Length - 1 gives exactly Length elements.
            imageByte = New Byte(stream.Length - 1) {}
            stream.Read(imageByte, 0, Fix(stream.Length))
        End Using

        Return imageByte
    End Function

    Public Shared Function GetImageThumbnail(ByVal image As Object, ByVal width As Integer, ByVal height As Integer, ByVal isFillCrop As Boolean) As Byte()
        ' Only a Byte() is accepted. Any other object becomes Nothing, and the MemoryStream
        ' constructor then throws ArgumentNullException.
        Dim byteContent As Byte() = TryCast(image, Byte())

        Using ms As MemoryStream = New MemoryStream(byteContent)

            Using img As System.Drawing.Image = System.Drawing.Image.FromStream(ms)
                ' With isFillCrop, the height comes from the width and the source aspect. For
                ' example, width 200 from 800x600 gives 200 / (800/600) = 150. Decimal keeps the
                ' ratio exact before rounding.
                If isFillCrop Then height = Convert.ToInt32(Decimal.Divide(width, Decimal.Divide(img.Width, img.Height)))

                ' GetThumbnailImage requires an abort delegate even though GDI+ does not call it.
                Using thumb As System.Drawing.Image = img.GetThumbnailImage(width, height, New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback), IntPtr.Zero)
                    Dim ic As ImageConverter = New ImageConverter()
                    Dim imageBytes As Byte() = CType(ic.ConvertTo(thumb, GetType(Byte())), Byte())
                    Return imageBytes
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returning False means the thumbnail is never aborted.
    ''' </summary>
    Public Shared Function ThumbnailCallback() As Boolean
        Return False
    End Function

    Public Shared Function hexToByteArray(ByVal hexString As String) As Byte()
        ' Integer division ignores an odd final hex digit, e.g. "abc" gives the single byte &HAB.
        ' Both letter cases are accepted, and other characters raise FormatException.
        Dim byteCount As Integer = hexString.Length \ 2
        Dim byteValues((byteCount) - 1) As Byte

        For i As Integer = 0 To byteCount - 1
            byteValues(i) = Convert.ToByte(hexString.Substring(i * 2, 2), 16)
        Next i

        Return byteValues
    End Function

    ''' <summary>
    ''' Always PNG, written as two lowercase hex digits per byte, so the text is twice the byte
    ''' count. HexToImage reverses it.
    ''' </summary>
    Public Shared Function ImageToHex(ByVal SourceImage As Image) As String
        Dim imageBytes As Byte() = Nothing

        Using ms As MemoryStream = New MemoryStream()
            SourceImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            imageBytes = ms.ToArray()
        End Using

        Dim hexImage As String = ""

        For Each b As Byte In imageBytes
            hexImage += b.ToString("x2")
        Next

        Return hexImage
    End Function


    Public Shared Function HexToImage(ByVal HexaString As String) As Image
        Dim bytes As Byte() = hexToByteArray(HexaString)

        ' The stream stays open because Image.FromStream needs it for the lifetime of the image.
        Dim ms As MemoryStream = New MemoryStream(bytes)
        Dim image As Image = System.Drawing.Image.FromStream(ms)
        Return image

    End Function


    Public Shared Function GetBitmap(ByVal icon As Icon) As Bitmap
        Dim bmp As Bitmap = New Bitmap(icon.Width, icon.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.DrawIcon(icon, 0, 0)
        g.Dispose()
        Return bmp
    End Function

    ''' <summary>
    ''' Asks for the 48x48 entry. The Icon constructor uses the closest size the file contains.
    ''' </summary>
    Private Shared Function LoadIconFromFile(ByVal fileName As String) As Icon
        Dim imageSize As Size = New Size(48, 48)
        Return New Icon(fileName, imageSize)
    End Function

    Public Shared Function ImageDimensions(ByVal Filename As String) As String
        Using SourceImage As Image = Image.FromFile(Filename)
            ' The result reads like "800x600", width first.
            Return [String].Format("{0}x{1}", SourceImage.Width, SourceImage.Height)
        End Using
    End Function


    Public Shared Function GetImageFromUrls(ByVal url As String) As Byte()
        Dim bytes As Byte() = Nothing
        Dim request As HttpWebRequest = Nothing
        Dim response As HttpWebResponse = Nothing
        bytes = Nothing

        request = DirectCast(HttpWebRequest.Create(url), HttpWebRequest)
        ' GetResponse throws WebException for 4xx and 5xx statuses. Any other status except 200
        ' returns Nothing.
        response = DirectCast(request.GetResponse(), HttpWebResponse)

        If request.HaveResponse Then

            If response.StatusCode = HttpStatusCode.OK Then

                Dim stream As Stream = response.GetResponseStream()

                Using reader As BinaryReader = New BinaryReader(stream)
                    ' Reads at most 500000 bytes, so longer responses are cut off at that length.
                    bytes = reader.ReadBytes(500000)
                    reader.Close()
                End Using
            End If
        End If

        Return bytes
    End Function


    ''' <summary>
    ''' Downloads an image from the URL and save
    ''' </summary>
    ''' <param name="url"></param>
    ''' <param name="saveFilename"></param>
    Public Shared Sub DownloadImage(ByVal url As String, ByVal saveFilename As String)

        Dim request As HttpWebRequest = DirectCast(HttpWebRequest.Create(url), HttpWebRequest)
        Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

        ' The empty first branch skips every status other than 200, 301 and 302. A ContentType
        ' that does not start with "image" also writes nothing, without an error.
        If response.StatusCode <> HttpStatusCode.OK AndAlso response.StatusCode <> HttpStatusCode.MovedPermanently AndAlso response.StatusCode <> HttpStatusCode.Found Then
        ElseIf response.ContentType.StartsWith("image", StringComparison.OrdinalIgnoreCase) Then

            Using responseStream As Stream = response.GetResponseStream()

                Using stream As FileStream = File.Create(saveFilename)
                    Dim buffer As Byte() = New Byte(4095) {}
                    Dim bytesRead As Integer = 0

                    Do
                        ' Continue Do jumps to the Loop While test with bytesRead still 0, so a
                        ' missing stream ends the loop.
                        If responseStream Is Nothing Then Continue Do
                        ' Read returns 0 only at the end of the stream. The final zero-length
                        ' Write has no effect.
                        bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                        stream.Write(buffer, 0, bytesRead)
                    Loop While bytesRead <> 0
                End Using
            End Using
        End If
        response.Close()
    End Sub

    ''' <summary>
    ''' Gets an image from the URL.
    ''' </summary>
    ''' <param name="url"></param>
    ''' <returns></returns>
    Public Shared Function GetImageFromURL(ByVal url As String) As Image

        Dim img As Image = Nothing

        Try

            ' A blank or Nothing url returns Nothing without sending a request.
            If Not String.IsNullOrWhiteSpace(url) Then

                'Web Request Represents the request to the URL
                Dim request As System.Net.WebRequest = System.Net.WebRequest.Create(url.Trim())

                'Web Response Represents the response from the URL (the image).
                Using response As System.Net.WebResponse = request.GetResponse()

                    Using responseStream As System.IO.Stream = response.GetResponseStream()

                        'Return the image via Bitmap
                        img = New Bitmap(Bitmap.FromStream(responseStream))

                    End Using

                End Using

            End If

        Catch ex As Exception

            Throw ex

        End Try

        Return img

    End Function


    Public Shared Function GetImageFromURL2(ByVal url As String) As Image
        Try

            If Not String.IsNullOrWhiteSpace(url) Then

                'Web Client is used to download the image.
                Dim webClient As New WebClient()
                ' A blank url falls through and returns Nothing. A metafile response is not a
                ' Bitmap, so DirectCast raises InvalidCastException.
                Dim webImg As Bitmap = DirectCast(Image.FromStream(New MemoryStream(webClient.DownloadData(url))), Bitmap)


                'Return the image
                Return webImg

            End If

        Catch ex As Exception

            Throw ex

        End Try
    End Function


    ''' <summary>
    ''' Is Valid Image
    ''' </summary>
    ''' <param name="filename">Is Valid Imager</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidImage(ByVal filename As String) As Boolean
        Try
            ' Only OutOfMemoryException is caught. A missing file raises FileNotFoundException to
            ' the caller.
            Image.FromFile(filename).Dispose()
        Catch ex As OutOfMemoryException
            ' Image.FromFile throws an OutOfMemoryException  
            ' if the file does not have a valid image format or  
            ' GDI+ does not support the pixel format of the file.  
            Return False
        End Try
        Return True
    End Function

End Class
