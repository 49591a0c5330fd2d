' Holds a grab bag of helper methods on top of MLClassInherit: cloud endpoint URLs, reachability
' checks, XML and HTML table conversion, random numbers, Base64 image handling, resizing and a
' reversible character scramble. The only shared state is the set of endpoint properties, which
' the RASCloudServer setter rebuilds together, plus the Static Random generators kept per
' instance. Most methods wrap their work in Try blocks that rethrow. The exceptions are the
' reachability checks and IsValidGuid, which turn any failure into False, and XmlString2DataSet,
' which turns bad XML into Nothing. No method depends on another having been called first, except
' that the endpoint properties stay empty until RASCloudServer is assigned.
Imports System
Imports System.IO
Imports System.Data
Imports System.Drawing
Imports System.Linq
Imports System.Web
Imports System.Net
Imports System.Text


Public Class clsRASOnBoard
    Inherits MLClassInherit

    ''' <summary>
    ''' The RASCloudServer setter never reads this value, so changing it does not alter any endpoint
    ''' URL.
    ''' </summary>
    Public Property sollezacom As String = "rascloud.example"
    Public Property RASCloudServer As String
        Get
            Return _RASCloudServer
        End Get
        Set(ByVal value As String)
            _RASCloudServer = value.ToLower()

            RASFilesA = String.Format("https://a.{0}", value.ToLower())
            RASServer = String.Format("https://ras.{0}", value.ToLower())
            RASCloudURL = String.Format("https://www.{0}", value.ToLower())

            ' These paths are built from RASServer, so it must be assigned above them. Writing any
            ' derived property directly only lasts until RASCloudServer is set again.
            RASDATASYNC = String.Format("{0}/DataSync/", RASServer.ToLower())
            RASXMLDATA = String.Format("{0}/xmldata/", RASServer.ToLower())
            RASAPIS = String.Format("{0}/apis/", RASServer.ToLower())
            RASAPISC = String.Format("{0}/apisc/", RASServer.ToLower())
            RASAPISSerial = String.Format("{0}/apis/serial/", RASServer.ToLower())
            RASAPISMS = String.Format("{0}/apis/sms/", RASServer.ToLower())
            RASAPIinstaller = String.Format("{0}/apis/installer/", RASServer.ToLower())
        End Set
    End Property
    Private Property _RASCloudServer As String

    Public Property RASCloudURL As String = String.Empty
    Public Property RASFilesA As String = String.Empty
    Public Property RASServer As String = String.Empty
    Public Property RASXMLDATA As String = String.Empty
    Public Property RASAPIS As String = String.Empty
    Public Property RASAPISC As String = String.Empty

    Public Property RASAPISSerial As String = String.Empty
    Public Property RASAPISMS As String = String.Empty
    Public Property RASAPIinstaller As String = String.Empty
    Public Property RASDATASYNC As String = String.Empty


    Public AppGUID As String = String.Empty
    Public AppID As String = String.Empty
    Public AppTitle As String = String.Empty
    Public Company As String = String.Empty
    Public Provider As String = String.Empty
    Public Product As String = String.Empty

    ''' <summary>
    ''' Reads the GuidAttribute of the assembly that contains this class, not the calling assembly.
    ''' attributes(0) throws when that assembly has no such attribute.
    ''' </summary>
    Public Function Me_() As String

        Try
            Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim guid As System.Runtime.InteropServices.GuidAttribute
            Dim attributes() As Object = assembly.GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), True)
            guid = CType(attributes(0), System.Runtime.InteropServices.GuidAttribute)

            Return guid.Value

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Does the same lookup as Me_ and gives the same result and the same failure.
    ''' </summary>
    Function MyGUID() As String
        Try
            Dim assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            Dim guid As System.Runtime.InteropServices.GuidAttribute
            Dim attributes() As Object = assembly.GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), True)
            guid = CType(attributes(0), System.Runtime.InteropServices.GuidAttribute)

            Return guid.Value


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' GetResponse throws for failed connections and for HTTP error statuses, so any of these gives
    ''' False. The response is closed so the connection is released.
    ''' </summary>
    Function IsWebpageOnline(URL As String) As Boolean
        Try
            Dim request As WebRequest = WebRequest.Create(URL)
            Dim response As WebResponse = request.GetResponse()
            response.Close()
        Catch generatedExceptionName As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Opening the response stream is enough to prove reachability; the body is never read, and the
    ''' Using blocks dispose both objects on return.
    ''' </summary>
    Function IsWebpageOnlineWebClient(URL As String) As Boolean
        Try

            Using client = New WebClient()
                Using stream = client.OpenRead(URL)
                    Return True
                End Using
            End Using

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any exception raised by the ping, as well as a failed reply, is reported as False.
    ''' </summary>
    Function IsWebpageOnlinePing(URL As String) As Boolean
        Try
            If My.Computer.Network.Ping(URL) Then
                Return True
            Else
                Return False
            End If

        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing for empty input and for text ReadXml cannot parse, so callers must check for
    ''' Nothing rather than catch.
    ''' </summary>
    Function XmlString2DataSet(ByVal xmlString As String) As DataSet
        Try
            XmlString2DataSet = Nothing
            If String.IsNullOrEmpty(xmlString) Then Return Nothing
            Try
                Using sr As New StringReader(xmlString)
                    XmlString2DataSet = New System.Data.DataSet()
                    XmlString2DataSet.ReadXml(sr)
                End Using
            Catch
                XmlString2DataSet = Nothing
            End Try
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds an HTML table with one header cell per column and one row per DataRow. A table with
    ''' no rows yields only the header row.
    ''' </summary>
    Public Function DTTOHTML(ByVal DT As DataTable)
        Try
            Dim bodyBuilder As StringBuilder
            bodyBuilder = New StringBuilder()
            bodyBuilder.Append("<table border = '1'>")
            bodyBuilder.Append("<tr>")

            For Each dc As DataColumn In DT.Columns
                bodyBuilder.Append("<th>")
                bodyBuilder.Append(dc.ColumnName)
                bodyBuilder.Append("</th>")
            Next

            bodyBuilder.Append("</tr>")

            For Each dr As DataRow In DT.Rows

                bodyBuilder.Append("<tr>")

                For Each dc As DataColumn In DT.Columns
                    bodyBuilder.Append("<td>")
                    ' Append(Object) writes the value's ToString, so DBNull becomes an empty cell.
                    bodyBuilder.Append(dr(dc.ColumnName))
                    bodyBuilder.Append("</td>")
                Next

                bodyBuilder.Append("</tr>")
            Next

            bodyBuilder.Append("</table>")

            Return bodyBuilder.ToString()

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Any exception from the Guid constructor, including one for Nothing, counts as not valid.
    ''' </summary>
    Public Function IsValidGuid(ByVal pString As String) As Boolean
        Try
            Dim guid As New Guid(pString)

        Catch ex As Exception
            Return False
        End Try

        Return True

    End Function
    Public Function GetRandom(ByVal Min As Integer, ByVal Max As Integer) As Integer
        Try
            Dim Generator As System.Random = New System.Random()
            ' Max is exclusive, so GetRandom(1, 10) returns 1 to 9. Min greater than Max throws.
            Return Generator.Next(Min, Max)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetRandomNumberInteger(MIN As Double, MAX As Double) As Decimal
        Try
            ' Static keeps one generator per instance across calls. The Double bounds are
            ' implicitly converted to Integer, and the result is returned as a Decimal.
            Static Generator As System.Random = New System.Random()
            Return CInt(Generator.Next(MIN, MAX))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetRandomNumberDecimal(MIN As Double, MAX As Double, Optional DEC_PLACES As Integer = 1) As Decimal
        Try
            Dim R_Number As Double
            Static Generator As System.Random = New System.Random()
            ' NextDouble lies in [0,1) and is scaled into [MIN, MAX). For example, MIN 5, MAX 10
            ' and a draw of 0.4637 give 7.3185, which rounds to 7.3. Rounding can reach MAX, for
            ' instance 9.97 becomes 10.0.
            R_Number = Math.Round(Generator.NextDouble() * (MAX - MIN) + MIN, DEC_PLACES)
            Return Convert.ToDecimal(R_Number)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Derives a check key from digits 1, 2, 4 and 7 of the number's text. For 1234567: 1*4=4 and
    ''' 2*7=14 give 56, the digits joined give 1247, and 56+1247+7 returns "1310". Fewer than seven
    ''' digits, or a minus sign, makes CInt fail and throws.
    ''' </summary>
    Public Function RandomNumberCheckBy_GetKeyForNumber(ByVal lNumber As Integer) As String
        Try
            'remember the numbers must have integers from 1 to 9 
            'so as to exclude situations where numbers being used
            'in calculation have null values. 
            'therefore, your number will have to be 7 or more digits.

            Dim n1 As Integer
            Dim n2 As Integer
            Dim n3 As Integer
            Dim n4 As Integer
            Dim n5 As Integer
            Dim n6 As Integer
            Dim n7 As Integer

            Dim uNumber As Double
            Dim t1 As Double
            Dim t2 As Double
            Dim t3 As Double
            Dim t4 As Double

            'Get numbers from the number assign variables
            n1 = CInt(Mid(lNumber, 1, 1))
            n2 = CInt(Mid(lNumber, 2, 1))
            n3 = CInt(Mid(lNumber, 3, 1))
            n4 = CInt(Mid(lNumber, 4, 1))
            n5 = CInt(Mid(lNumber, 5, 1))
            n6 = CInt(Mid(lNumber, 6, 1))
            n7 = CInt(Mid(lNumber, 7, 1))

            'Start calculation
            '==================================================================
            t1 = Val(n1) * Val(n4)
            t2 = Val(n2) * Val(n7)
            t3 = Val(t1) * Val(t2)

            'get four numbers
            t4 = n1 & n2 & n4 & n7

            'Summation
            uNumber = t3 + t4
            uNumber = uNumber + 7
            RandomNumberCheckBy_GetKeyForNumber = uNumber
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file into memory before encoding it.
    ''' </summary>
    Public Function ConvertFileToBase64(fileName As String) As String
        Try
            Return Convert.ToBase64String(File.ReadAllBytes(fileName))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ConvertBase64ToByteArray(base64 As String) As Byte()
        Try
            Return System.Convert.FromBase64String(base64)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ConvertBase64ToImage(base64string As String) As Image
        Try
            Dim _imageBytes As Byte()
            Dim stream As System.IO.MemoryStream
            stream = New System.IO.MemoryStream()
            ' Spaces are turned back into '+', which covers Base64 text whose '+' characters
            ' became spaces through URL or form decoding.
            Dim _imageB64 As String = base64string.Replace(" ", "+")
            _imageBytes = Convert.FromBase64String(_imageB64)
            stream = New MemoryStream(_imageBytes)
            ' The stream is left open because GDI+ needs the source stream for as long as the
            ' image is in use.
            Dim bmp As Image = System.Drawing.Image.FromStream(stream)

            Return bmp

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The format argument chooses the encoder. ToArray copies the whole buffer whatever the stream
    ''' position.
    ''' </summary>
    Public Function ConvertImageToBase64(ByVal image As Image, ByVal format As System.Drawing.Imaging.ImageFormat) As String
        Try
            Using ms As System.IO.MemoryStream = New MemoryStream()
                image.Save(ms, format)
                Dim imageBytes() As Byte = ms.ToArray()
                Return Convert.ToBase64String(imageBytes)
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function ConvertBase64ToImage2(ByVal base64String As String) As Image
        Try


            Dim imageBytes = Convert.FromBase64String(base64String)
            Dim ms As New MemoryStream(imageBytes, 0, imageBytes.Length)
            ms.Write(imageBytes, 0, imageBytes.Length)
            Dim returnImage = System.Drawing.Image.FromStream(ms, True)
            Return returnImage

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fits the source inside the target size, keeps its aspect ratio and centres it, leaving the
    ''' margins transparent. For example, 400x200 into 100x100 gives ratio 2 against 1, so
    ''' scaledHeight = floor(100/2) = 50 and sourceY = floor((100-50)/2) = 25. sourceX and sourceY
    ''' are offsets into the destination, not the source.
    ''' </summary>
    Public Function ResizeImage(bmSource As Bitmap, TargetWidth As Integer, TargetHeight As Integer) As Bitmap
        Try
            'Create the new bitmap.
            Dim bmDestination = New Bitmap(TargetWidth, TargetHeight, Drawing.Imaging.PixelFormat.Format32bppArgb)

            Dim sourceAspectRatio As Double = CType(bmSource.Width, Double) / CType(bmSource.Height, Double)
            Dim destAspectRatio As Double = CType(bmDestination.Width, Double) / CType(bmDestination.Height, Double)

            Dim sourceX As Integer = 0
            Dim sourceY As Integer = 0

            Dim scaledWidth As Integer = bmDestination.Width
            Dim scaledHeight As Integer = bmDestination.Height

            If destAspectRatio = sourceAspectRatio Then
                'The image is the same aspect ratio.
            Else
                If (destAspectRatio > sourceAspectRatio) Then

                    'The destination aspect ratio is wider than the source.

                    scaledWidth = Convert.ToInt32(Math.Floor(sourceAspectRatio * scaledHeight))

                    sourceX = Convert.ToInt32(Math.Floor(CType(bmDestination.Width - scaledWidth, Double) / 2))

                Else

                    'The destination aspect ratio is narrower than the source.
                    scaledHeight = Convert.ToInt32(Math.Floor((CType(1, Double) / sourceAspectRatio) * scaledWidth))

                    sourceY = Convert.ToInt32(Math.Floor(CType(bmDestination.Height - scaledHeight, Double) / 2))
                End If
            End If

            'Draw the Image
            Using grDestination = Graphics.FromImage(bmDestination)

                'Tell the GDI+ drawing subsystem to make the best quality rendering.
                With grDestination
                    .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                    .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    .CompositingMode = Drawing2D.CompositingMode.SourceOver

                    ' Drawing into the letterboxed rectangle scales the whole source image;
                    ' nothing is cropped.
                    .DrawImage(bmSource, sourceX, sourceY, scaledWidth, scaledHeight)
                End With
            End Using

            ' The caller owns the returned bitmap and must dispose it; the source bitmap is left
            ' untouched.
            Return bmDestination

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Encrypting reverses the string, XORs each code with lRnd, adds 2, then wraps the result with
    ''' encoded forms of the first two characters. For example, "AB" gives lRnd 1 from 65+66, "B"
    ''' and "E" in the middle, and codes 133 and 129 at the ends.
    ''' </summary>
    Public Function SmokeCryptString(sString As String, bEncrypt As Boolean) As String
        Try
            'Simple string encryption/decryption function.
            'This method uses low level string manipulation functions to encrypt
            'a string in a way that is not easy to recognize (although it is by
            'no means un-crackable)
            'bEncrypt ... True for encryption
            'false for decryption
            Dim lRnd As Integer
            Dim lCount As Integer
            Dim sTemp As String
            Dim sChar1 As String
            Dim sChar2 As String
            Dim lCtr As Integer
            sTemp = ""
            'This will create a variant value that will be the same when decrypting
            'but 99% of time different from a different input string.
            'In this way we make sure the encryption is always different
            If bEncrypt = True Then
                ' Asc throws on an empty string, so the input needs at least two characters.
                sChar1 = Left(sString, 1)
                sChar2 = Mid(sString, 2, 1)
                lRnd = (Asc(sChar1) + Asc(sChar2)) Mod 2
                'The first two bytes will be destroyed so we save them here
                'This will make the encryption more secure
                'This loop will go through the string changing the order and value
                'of each character
                lCount = Len(sString)
                For lCtr = 1 To lCount
                    sTemp = Chr((Asc(Mid(sString, lCtr, 1)) Xor lRnd) + 2) & sTemp
                Next
                'Add the first two characters in reverse order to the
                'beginning of the string
                sTemp = Chr(Asc(sChar1) * 2 + 3) & sTemp
                sTemp = sTemp & Chr(Asc(sChar2) * 2 - 3)
            Else
                ' These lines invert the wrapper codes: (133-3)\2 restores 65 and (129+3)\2
                ' restores 66. This lets lRnd be recomputed from the same pair used when
                ' encrypting.
                sChar1 = Chr((Asc(Left(sString, 1)) - 3) \ 2)
                sChar2 = Chr((Asc(Right(sString, 1)) + 3) \ 2)
                lRnd = (Asc(sChar1) + Asc(sChar2)) Mod 2
                lCount = Len(sString) - 1
                ' Skips the first and last wrapper characters and prepends each result, which
                ' undoes the reversal done while encrypting.
                For lCtr = 2 To lCount
                    sTemp = Chr((Asc(Mid(sString, lCtr, 1)) Xor lRnd) - 2) & sTemp
                Next
            End If
            SmokeCryptString = sTemp
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
