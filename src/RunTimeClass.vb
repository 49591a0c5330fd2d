' Provides shared, stateless helpers for the rest of the program: mapping number formats, drawing
' random values, converting between Base64, bytes and images, fitting a bitmap inside a target
' size, a reversible character transform, probing URLs, and building diagnostic text from
' reflection. Almost every method stands alone; only the two random-pick helpers call GetRandom to
' choose an index. The shared state is the two class properties and the Static Random instances
' kept inside two methods. Most methods catch exceptions and rethrow them. Format2EditMaskF,
' Format2EditMaskN, ConvertToFormat, CheckUrl, XmlString2DataSet, IsValidGuid, UrlIsValid and
' HasMethod instead turn a failure into a fixed return value.
Imports System
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Security.Cryptography
Imports System.Drawing
Imports System.Reflection
Imports System.Runtime.InteropServices


''' <summary>
''' All members are Shared, so callers use them without creating an instance, and no call depends on
''' an earlier one.
''' </summary>
Public Class RunTimeClass
    Inherits MLClassInherit

    ''' <summary>
    ''' The initializer runs once, when the class's shared members are first initialized, so every
    ''' reader in the process sees the same stamp unless it is reassigned. The yyyyMMdd_HHmmss
    ''' pattern sorts correctly as plain text.
    ''' </summary>
    Public Shared Property dateTimeStamp As String = DateTime.Now.ToString("yyyyMMdd_HHmmss")

    Public Shared Property NoRegionsPresent As Object = Nothing

    ''' <summary>
    ''' Maps a fixed-decimal pattern to the .NET "f" standard format with the same precision. For
    ''' example, "0.00" becomes "f2", so 3.14159 formats as "3.14". Any other pattern, including
    ''' Nothing, falls out of the Select and returns Nothing, not an empty string.
    ''' </summary>
    Public Shared Function Format2EditMaskF(sFormat As String) As String
        Try
            Select Case sFormat
                Case "0" : Return "f"
                Case "0.0" : Return "f1"
                Case "0.00" : Return "f2"
                Case "0.000" : Return "f3"
                Case "0.0000" : Return "f4"
            End Select
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Works like Format2EditMaskF but maps to the "n" standard format, which adds group
    ''' separators. For example, "0.0" becomes "n1", so 1234.56 formats as "1,234.6" under an en-US
    ''' culture.
    ''' </summary>
    Public Shared Function Format2EditMaskN(sFormat As String) As String
        Try
            Select Case sFormat
                Case "0" : Return "n"
                Case "0.0" : Return "n1"
                Case "0.00" : Return "n2"
                Case "0.000" : Return "n3"
                Case "0.0000" : Return "n4"
            End Select
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds an "f" format string from a decimal count, so 2.5 with 3 places gives "2.500". The
    ''' decimal separator comes from the current culture.
    ''' </summary>
    Public Shared Function ConvertToFormat(number As Double, decimalPlaces As Integer) As String
        Dim formatString As String
        Dim result As String

        Try
            ' This exception is caught by the method's own Catch. A count outside 0 to 15
            ' therefore makes the method write a console message and return an empty string; the
            ' caller never sees an exception.
            If decimalPlaces < 0 OrElse decimalPlaces > 15 Then
                Throw New ArgumentOutOfRangeException("decimalPlaces", "Decimal places must be between 0 and 15.")
            End If

            formatString = "f" & decimalPlaces.ToString()

            result = number.ToString(formatString)
            Return result

        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Sends a HEAD request, so only headers come back and no body is downloaded. The result is
    ''' True only when the final status is 200 OK.
    ''' </summary>
    Public Shared Function CheckUrl(url As String) As Boolean
        Dim request As HttpWebRequest

        Try
            request = HttpWebRequest.Create(New Uri(url))
            request.Method = "HEAD"

            ' GetResponse throws WebException for error statuses such as 404 or 500, so those
            ' cases land in the Catch and return False. A malformed url makes New Uri throw
            ' UriFormatException, which this Catch does not handle, so it reaches the caller.
            Using response As HttpWebResponse = request.GetResponse()
                Return (response.StatusCode = HttpStatusCode.OK)
            End Using

        Catch ex As WebException
            Console.WriteLine("Error: " & ex.Message)
            Return False
        End Try
    End Function

    Public Shared Sub RaiseException()
        Dim a As Integer = 780000000
        ' The product, about 6.08E17, exceeds Integer.MaxValue. With Visual Basic's default
        ' integer overflow checking, this line throws OverflowException before the explicit Throw
        ' below is reached.
        Dim b As Integer = a * a
        Throw New Exception("This is Zenvetro testing exception. ")
    End Sub

    Public Shared Sub RaiseOverflowException()
        Try
            Dim maxInt As Integer = Integer.MaxValue
            ' Adding 1 to Integer.MaxValue raises OverflowException under the default overflow
            ' checks. The Catch then passes that exception on to the caller.
            maxInt = maxInt + 1
        Catch ex As OverflowException
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Parses XML text into a new DataSet through a StringReader. Null or empty input returns
    ''' Nothing without parsing.
    ''' </summary>
    Public Shared Function XmlString2DataSet(ByVal xmlString As String) As DataSet
        Dim ds As DataSet
        Dim stringReader As StringReader
        Try
            ds = Nothing
            If String.IsNullOrEmpty(xmlString) Then Return ds
            Try
                stringReader = New IO.StringReader(xmlString)
                Try
                    ds = New DataSet()
                    ds.ReadXml(stringReader)
                Finally

                    If stringReader IsNot Nothing Then
                        CType(stringReader, IDisposable).Dispose()
                    End If
                End Try
            Catch generatedExceptionName As Exception
                ' Any parse failure from ReadXml ends here, so malformed XML gives Nothing instead
                ' of an exception. The Finally above has already disposed the reader by this
                ' point.
                ds = Nothing
            End Try
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Relies on the Guid(String) constructor. Any exception it raises (ArgumentNullException for
    ''' Nothing, FormatException for bad text) counts as invalid. Braced, hyphenated and plain
    ''' 32-digit forms all count as valid.
    ''' </summary>
    Public Shared Function IsValidGuid(pString As String) As Boolean
        Dim oGuid As New Guid
        Try
            oGuid = New Guid(pString)
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Splits the line on the delimiter and returns one piece at random. A Nothing line throws
    ''' NullReferenceException, which is rethrown.
    ''' </summary>
    Public Shared Function GetRandomWordFromLineOfText(LineOfText As String, Optional sDelimeter As String = "|") As String
        Dim words As String()
        Dim randomIndex As Integer
        Dim ex As Exception

        Try
            words = LineOfText.Split(sDelimeter)
            ' The upper bound passed to GetRandom is exclusive, so the index always falls inside
            ' the array. For example, "a|b|c" gives 3 words and an index from 0 to 2. An empty
            ' line gives a single empty element, so the method returns "".
            randomIndex = GetRandom(0, words.Length)
            Return words(randomIndex).ToString
        Catch ex
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates a new time-seeded Random on each call and returns a value from Min up to Max - 1.
    ''' When Min is greater than Max, Random.Next throws ArgumentOutOfRangeException, which is
    ''' rethrown.
    ''' </summary>
    Public Shared Function GetRandom(Min As Integer, Max As Integer) As Integer
        Try
            Dim x As New Random()
            Return x.Next(Min, Max)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Behaves exactly like GetRandomWordFromLineOfText: it splits on the delimiter and uses
    ''' GetRandom to pick an in-range piece.
    ''' </summary>
    Public Shared Function GetRandomStrFromStr(inputString As String, Optional sDelimeter As String = "|") As String
        Dim aStr As String()
        Dim randomIndex As Integer
        Try
            aStr = inputString.Split(sDelimeter)
            randomIndex = GetRandom(0, aStr.Length)
            Return aStr(randomIndex).ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The Double bounds are converted implicitly to Integer for Random.Next. That conversion
    ''' rounds halves to even, so 2.5 becomes 2. MAX is exclusive: bounds of 1 and 7 yield 1 through
    ''' 6. The Integer result is widened to Decimal.
    ''' </summary>
    Public Shared Function GetRandomNumberInteger(MIN As Double, MAX As Double) As Decimal
        Try
            ' Static keeps one Random instance per method for the whole process. Successive calls
            ' therefore continue a single sequence instead of reseeding each time.
            Static objRandom As Random = New System.Random()
            Return objRandom.Next(MIN, MAX)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Scales NextDouble, which lies in [0, 1), onto [MIN, MAX) and rounds the result. DEC_PLACES
    ''' must be between 0 and 15, or Math.Round throws.
    ''' </summary>
    Public Shared Function GetRandomNumberDecimal(MIN As Double, MAX As Double, Optional DEC_PLACES As Integer = 1) As Decimal
        Try
            Dim number As Double
            Static objRandom As Random = New System.Random()
            ' For example, with MIN 10, MAX 20 and NextDouble 0.4567, the value is 14.567, which
            ' rounds to 14.6 at one place. Because of rounding, a draw just under MAX (such as
            ' 19.99) can come back as MAX itself (20.0). Math.Round here rounds midpoints to even.
            number = Math.Round((objRandom.NextDouble * (MAX - MIN)) + MIN, DEC_PLACES)
            Return Convert.ToDecimal(number)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Derives a numeric key string from the 1st, 2nd, 4th and 7th digits of the number.
    ''' </summary>
    Public Shared Function RandomNumberCheckBy_GetKeyForNumber(lNumber As Integer) As String

        Try

            Dim Number1 As Double
            Dim Number2 As Double
            Dim Number3 As Double
            Dim StrStr As Double
            Dim str234567 As Double
            Dim n1 As Integer
            Dim n2 As Integer
            Dim n3 As Integer
            Dim n4 As Integer
            Dim n5 As Integer
            Dim n6 As Integer
            Dim n7 As Integer

            ' Mid treats the number as text. Each of the first seven characters must be a digit,
            ' otherwise the conversion to Integer throws and the error is rethrown. A number with
            ' fewer than seven digits, or a negative number, therefore fails. Digits after the
            ' seventh are ignored.
            n1 = Mid(lNumber, 1, 1)
            n2 = Mid(lNumber, 2, 1)
            n3 = Mid(lNumber, 3, 1)
            n4 = Mid(lNumber, 4, 1)
            n5 = Mid(lNumber, 5, 1)
            n6 = Mid(lNumber, 6, 1)
            n7 = Mid(lNumber, 7, 1)

            Number1 = Val(n1) * Val(n4)
            Number2 = Val(n2) * Val(n7)
            Number3 = Val(Number1) * Val(Number2)
            ' The & operator joins the four digits as text, and the result is then stored as a
            ' Double. For 1234567 the text is "1247", stored as 1247.
            StrStr = n1 & n2 & n4 & n7
            str234567 = Number3 + StrStr
            ' For 1234567: Number1 is 1×4 = 4, Number2 is 2×7 = 14, and Number3 is 56. Then 56 +
            ' 1247 + 7 = 1310, so the method returns "1310".
            str234567 = str234567 + 7

            Return CStr(str234567)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file into memory before encoding, so memory use grows with file size. A
    ''' missing file throws FileNotFoundException, which is rethrown.
    ''' </summary>
    Shared Function ConvertFileToBase64(fileName As String) As String
        Try
            Dim bytes As Byte() = IO.File.ReadAllBytes(fileName)
            Dim base64 As String = Convert.ToBase64String(bytes)
            Return base64
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Shared Function ConvertBase64ToByteArray(base64 As String) As Byte()
        Try
            Return Convert.FromBase64String(base64)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Decodes Base64 text into a GDI+ Image. Invalid Base64 throws FormatException, which is
    ''' rethrown.
    ''' </summary>
    Shared Function ConvertBase64ToImage(base64string As String) As Image
        Try
            Dim oMemoryStream As MemoryStream = New MemoryStream()
            ' A '+' inside Base64 is often turned into a space when the text passes through URL or
            ' form encoding. Putting the '+' back lets that text decode.
            Dim sBase64 As String = base64string.Replace(" ", "+")
            Dim bf As Byte() = Convert.FromBase64String(sBase64)
            oMemoryStream = New MemoryStream(bf)
            ' The stream stays open on purpose: GDI+ needs the source stream for as long as the
            ' returned Image is alive. The caller owns the Image and should dispose it.
            Dim oImage As Image = Image.FromStream(oMemoryStream)
            Return oImage
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Encodes the image in the given format (for example, ImageFormat.Png) into memory and returns
    ''' the bytes as Base64. ToArray copies the bytes before the Using block disposes the stream.
    ''' </summary>
    Public Shared Function ConvertImageToBase64(image As Image, format As System.Drawing.Imaging.ImageFormat) As String
        'Convert the image to Base64 string
        Try
            Using memoryStream = New MemoryStream()
                image.Save(memoryStream, format)
                Dim imageBytes = memoryStream.ToArray()
                Dim base64String As String = Convert.ToBase64String(imageBytes)
                Return base64String
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Does the same as ConvertBase64ToImage, but without replacing spaces, and it wraps the
    ''' decoded array in a MemoryStream.
    ''' </summary>
    Public Shared Function ConvertBase64ToImage2(base64String As String) As Image
        Try
            Dim bytes As Byte() = Convert.FromBase64String(base64String)
            Dim ms As New MemoryStream(bytes, 0, bytes.Length)
            ms.Write(bytes, 0, bytes.Length)
            ' The True argument makes GDI+ apply any color-management data embedded in the image.
            Dim resultImage As Image = Image.FromStream(ms, True)
            Return resultImage
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Here we define the method resizing images maintaining aspect ratio..
    Public Shared Function ResizeImage(bmSource As Bitmap, TargetWidth As Integer, TargetHeight As Integer) As Bitmap
        ' Letterboxes the source into a new TargetWidth × TargetHeight bitmap. The image is scaled
        ' to fit one dimension and centred along the other, so the aspect ratio is kept. The
        ' caller owns both bitmaps.
        Dim cropX, cropY, X, Y As Integer
        Dim cropRateX, cropRateY As Double
        Try

            Dim bmDest As Bitmap = New Bitmap(TargetWidth, TargetHeight, Imaging.PixelFormat.Format32bppArgb)
            ' Both ratios are width divided by height. Comparing them decides which target
            ' dimension limits the scale.
            cropRateX = CType(bmSource.Width, Double) / CType(bmSource.Height, Double)
            cropRateY = CType(bmDest.Width, Double) / CType(bmDest.Height, Double)
            ' if the target ratio is greater than the source ratio the scale is based on the Height
            ' and the Width is calculated based on that scale
            cropX = 0
            cropY = 0
            X = bmDest.Width
            Y = bmDest.Height
            If cropRateY = cropRateX Then

            ElseIf cropRateY > cropRateX Then
                ' The target is wider than the source. For example, a 200×400 source into 100×100
                ' gives ratios 0.5 and 1.0, so X = floor(0.5×100) = 50 and cropX = 25, which
                ' leaves 25-pixel bands on the left and right.
                X = Convert.ToInt32(Math.Floor(cropRateX * Y))
                cropX = Convert.ToInt32(Math.Floor(((bmDest.Width - X) / 2)))
            Else
                ' The target is taller than the source. For example, a 400×200 source into 100×100
                ' gives Y = floor(0.5×100) = 50 and cropY = 25, which leaves bands above and
                ' below.
                Y = Convert.ToInt32(Math.Floor((1 / cropRateX) * X))
                ' calculate where to start drawing so the resized image is in the centre of the target area
                cropY = Convert.ToInt32(Math.Floor(((bmDest.Height - Y) / 2)))
            End If

            ' Perform the resize and save to a bitmap
            Using g As Graphics = Graphics.FromImage(bmDest)
                ' high-quality settings
                With g
                    .CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    .InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    .PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                    .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                    .CompositingMode = Drawing2D.CompositingMode.SourceOver
                    ' The new 32bpp ARGB bitmap starts out transparent. The bands outside the
                    ' drawn rectangle therefore stay transparent.
                    .DrawImage(bmSource, cropX, cropY, X, Y)
                End With
            End Using
            Return bmDest
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reversibly scrambles a string. bEncrypt True encodes and False decodes. The input needs at
    ''' least two characters, otherwise Asc of the empty second character throws.
    ''' </summary>
    Public Shared Function SmokeCryptString(sString As String, bEncrypt As Boolean) As String

        Dim CodeCode As String
        Dim xPwd, xPos As Integer
        Dim sA, sB As String
        Dim sCS As Integer
        Dim xTmp As Integer
        Dim ex As Exception


        Try

            CodeCode = ""

            If bEncrypt = True Then

                'find first 2 characters
                '
                sA = Left(sString, 1)
                sB = Mid(sString, 2, 1)

                'find smoking password
                '
                xPwd = (Asc(sA) + Asc(sB)) Mod 2

                'get string length
                '
                sCS = Len(sString)

                'encrypting code
                '
                For xPos = 1 To sCS

                    ' The key is 0 or 1, so the XOR changes only the lowest bit, and adding 2
                    ' never changes that bit. This is why decoding can undo both steps. Prepending
                    ' each character reverses the order.
                    xTmp = Asc(Mid(sString, xPos, 1)) Xor xPwd
                    xTmp = xTmp + 2

                    CodeCode = Chr(xTmp) & CodeCode
                Next xPos

                'corrections
                '
                CodeCode = Chr((Asc(sA) * 2) + 3) & CodeCode
                ' The first and last characters are hidden as 2×code+3 and 2×code−3. For "AB", the
                ' key is (65+66) Mod 2 = 1. The body codes become 66 and 69, which are stored
                ' reversed as 69 then 66. The head code is 133 and the tail code is 129.
                CodeCode = CodeCode & Chr((Asc(sB) * 2) - 3)

            Else

                'fix first 2 characters
                '
                sA = Chr((Asc(Left(sString, 1)) - 3) \ 2)
                ' Recovers the two original characters from the head and tail codes. In the "AB"
                ' example, (133−3)\2 gives 65 and (129+3)\2 gives 66, and their sum yields the
                ' same key of 1.
                sB = Chr((Asc(Right(sString, 1)) + 3) \ 2)

                'find smoking password
                '
                xPwd = (Asc(sA) + Asc(sB)) Mod 2

                'get string length
                '
                sCS = Len(sString) - 1

                'decrypting code
                '
                For xPos = 2 To sCS
                    ' Loops over only the characters between the head and the tail. For example,
                    ' 69 XOR 1 is 68, and subtracting 2 gives 66. Prepending again undoes the
                    ' reversal, so the original order comes back.
                    xTmp = Asc(Mid(sString, xPos, 1)) Xor xPwd
                    xTmp = xTmp - 2

                    CodeCode = Chr(xTmp) & CodeCode
                Next xPos

            End If

            SmokeCryptString = CodeCode

        Catch ex
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Prefixes the name with the current year, the culture's abbreviated month name and the day
    ''' number. The day is not zero-padded.
    ''' </summary>
    Public Shared Function FileNameAsDateTimeFormat(sInputFileName As String) As String
        FileNameAsDateTimeFormat = DateTime.Now.Year & "-" & MonthName(DateTime.Now.Month, True) & "-" & DateTime.Now.Day & "-" & sInputFileName
    End Function

    ''' <summary>
    ''' Builds a multi-line report from the entry assembly's GuidAttribute and from nine properties
    ''' read late-bound from MyAppInfo. An object such as My.Application.Info supplies them all.
    ''' </summary>
    Public Shared Function GetMyAppInfos(MyAppInfo As Object) As String
        Dim sb As New StringBuilder
        Dim assemblyGuid As GuidAttribute
        Dim ass As Assembly

        ass = Assembly.GetEntryAssembly()
        ' Requires an entry assembly that carries a GuidAttribute. If there is none, indexing (0)
        ' on the empty array throws. No Try block is present, so the exception goes straight to
        ' the caller.
        assemblyGuid = CType(ass.GetCustomAttributes(GetType(GuidAttribute), False)(0), GuidAttribute)

        With sb

            .Append("AssemblyGUID: " & assemblyGuid.Value.ToString())
            .Append(Environment.NewLine)


            ' Each member is resolved at run time. A missing member throws MissingMemberException,
            ' and a Nothing value throws on ToString.
            .Append("AssemblyName : " & MyAppInfo.AssemblyName.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("CompanyName : " & MyAppInfo.CompanyName.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("Copyright : " & MyAppInfo.Copyright.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("Description : " & MyAppInfo.Description.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("DirectoryPath : " & MyAppInfo.DirectoryPath.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("ProductName : " & MyAppInfo.ProductName.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("Title : " & MyAppInfo.Title.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("Trademark : " & MyAppInfo.Trademark.ToString.Trim)
            .Append(Environment.NewLine)

            .Append("Version : " & MyAppInfo.Version.ToString.Trim)
            .Append(Environment.NewLine)

        End With

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Works exactly like GetRandom: a fresh time-seeded Random with an exclusive upper bound.
    ''' </summary>
    Public Shared Function GenerateRandom(Min As Integer, Max As Integer) As Integer
        Try
            Dim generator As System.Random = New System.Random()
            ' Return Random Number
            Return generator.Next(Min, Max)
        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Returns a cryptographically random integer from Min up to Max − 1. It uses rejection
    ''' sampling so every value is equally likely.
    ''' </summary>
    Public Shared Function GenerateOTP(Min As Integer, Max As Integer) As Integer
        Try
            ' Return cryptographically secure random number
            Dim range As Long = CLng(Max) - CLng(Min)
            ' The range is computed in Long so that extreme bounds cannot overflow. A zero range
            ' returns Min, and Max below Min throws.
            If range <= 0 Then
                If range < 0 Then Throw New ArgumentOutOfRangeException("Min")
                Return Min
            End If
            Dim buffer(3) As Byte
            Dim value As UInteger
            ' limit is the largest multiple of the range that does not exceed 2^32. For Min 100000
            ' and Max 1000000, the range is 900000 and the limit is 4772×900000 = 4294800000.
            ' Draws at or above the limit (167296 of them) are retried, which removes modulo bias.
            Dim limit As Long = (4294967296L \ range) * range
            Using generator As New RNGCryptoServiceProvider()
                Do
                    generator.GetBytes(buffer)
                    value = BitConverter.ToUInt32(buffer, 0)
                Loop While value >= limit
            End Using
            ' Since value Mod range falls between 0 and range − 1, the sum stays below Max and
            ' always fits in an Integer.
            Return CInt(Min + (value Mod range))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a random 11-character name by removing the dot from Path.GetRandomFileName. Extension
    ''' is appended exactly as given, so it should include its own dot. Only the path is returned;
    ''' no file is created.
    ''' </summary>
    Public Shared Function GetTempFileName(Folder As Environment.SpecialFolder, Extension As String) As String
        ' Get special folder path
        Try
            Dim specialFolderPath As String = Environment.GetFolderPath(Folder)
            ' Get random file name in folder
            Dim randomFileName As String = Path.Combine(specialFolderPath, Path.GetRandomFileName().Replace(".", "") & Extension)
            Return randomFileName
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function GetGreet() As String
        Dim sMyGreet As String
        Dim nHour As Integer
        Try
            sMyGreet = ""
            nHour = CDate(Format(Now(), "HH:mm:ss")).Hour
            ' The hour runs from 0 to 23. Hours 0–11 give morning, 12–17 give afternoon, and 18–23
            ' give evening, because 17 already matches the second branch. For example, 17:30 gives
            ' "Good Afternoon".
            If nHour < 12 Then
                sMyGreet = "Good Morning"
            ElseIf nHour >= 12 And nHour <= 17 Then
                sMyGreet = "Good Afternoon"
            ElseIf nHour >= 17 And nHour <= 24 Then
                sMyGreet = "Good Evening"
            End If
            GetGreet = sMyGreet
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function ConvertToTrueFalse(Val As Boolean) As String
        Try
            If (Val = False) Then Return "False"
            If (Val = True) Then Return "True"
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' −1 is the Integer value of Visual Basic's True. Only 0 and −1 are mapped; any other value
    ''' falls through and returns Nothing. ConvertToOnOff follows the same rule.
    ''' </summary>
    Public Shared Function ConvertToYesNo(Val As Integer) As String
        Try
            If (Val = 0) Then Return "No"
            If (Val = -1) Then Return "Yes"
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Shared Function ConvertToOnOff(Val As Integer) As String
        Try
            If (Val = 0) Then Return "Off"
            If (Val = -1) Then Return "On"
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' GetMethod looks only at public methods and matches names case-sensitively. A Nothing object
    ''' throws NullReferenceException, which this method does not catch.
    ''' </summary>
    Public Shared Function HasMethod(objectToCheck As Object, methodName As String) As Boolean
        Try
            Dim type = objectToCheck.GetType()
            Return type.GetMethod(methodName) IsNot Nothing
        Catch ex As Reflection.AmbiguousMatchException
            ' An overloaded name makes GetMethod throw AmbiguousMatchException. That can only
            ' happen when at least one method of that name exists, so True is correct.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Treats a URL as valid when a GET request to it returns any response without throwing.
    ''' </summary>
    Public Shared Function UrlIsValid(url As String) As Boolean
        Dim bResult As Boolean
        Dim resp As HttpWebResponse
        Dim req As HttpWebRequest
        Dim e As Exception

        Try

            bResult = False

            If url.ToLower.StartsWith("www.") Then
                url = "http://" & url

            End If

            resp = Nothing

            Try
                req = CType(WebRequest.Create(url), HttpWebRequest)
                ' GetResponse throws WebException for error statuses and for unreachable hosts.
                ' The inner Catch turns every such exception into False.
                resp = CType(req.GetResponse(), HttpWebResponse)

                Return True

            Catch e
                Return False

            Finally

                ' The Finally runs even after Return True, so the response and its connection are
                ' always released.
                If resp IsNot Nothing Then
                    resp.Close()
                End If

            End Try


        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' For each public Shared readable property of t whose type name is in the list, builds a
    ''' header line plus a "Name = value" line. It then writes to PropertyValFileName.
    ''' </summary>
    Public Shared Function GetPropertyValue(t As System.Type, Optional PropertyValFileName As String = Nothing)
        Try
            Dim nRowID As Long
            Dim v As PropertyInfo()
            Dim mPropertyInfo As PropertyInfo
            Dim sb As StringBuilder

            nRowID = 1
            ' A type has values only for its shared properties, so the instance ones are not listed.
            v = t.GetProperties(BindingFlags.Public Or BindingFlags.Static)
            For Each mPropertyInfo In v
                '
                '  http://www.dotnetperls.com/getproperties
                '
                If _
                    mPropertyInfo.CanRead = True And _
                    (mPropertyInfo.PropertyType.Name = "String" Or _
                    mPropertyInfo.PropertyType.Name = "Int16" Or _
                    mPropertyInfo.PropertyType.Name = "Int32" Or _
                    mPropertyInfo.PropertyType.Name = "Int64" Or _
                    mPropertyInfo.PropertyType.Name = "Integer" Or _
                    mPropertyInfo.PropertyType.Name = "Decimal" Or _
                    mPropertyInfo.PropertyType.Name = "Long" Or _
                    mPropertyInfo.PropertyType.Name = "Boolean" Or _
                    mPropertyInfo.PropertyType.Name = "Date" Or _
                    mPropertyInfo.PropertyType.Name = "DateTime") _
                Then

                    sb = New StringBuilder
                    With sb
                        ' The seven placeholders take the row id, the application title, the type
                        ' name, this method's name, the property's type, its module path and the
                        ' declaring type.
                        .Append(String.Format("{0}|{1}|{2}|{3}|{4}|{5}|{6}", nRowID, My.Application.Info.Title, t.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, mPropertyInfo.PropertyType.ToString, mPropertyInfo.Module.FullyQualifiedName, mPropertyInfo.DeclaringType.Name(), mPropertyInfo.Name))
                        .Append(Environment.NewLine)

                        .Append(String.Format("{0} = {1}", mPropertyInfo.Name, mPropertyInfo.GetValue(Nothing, Nothing)))
                    End With

                    '
                    If Not File.Exists(PropertyValFileName) Then

                        ' When the file does not exist yet, this branch only creates it and writes
                        ' a short date line. The record built above is written only in the append
                        ' branch.
                        Using appWriter As StreamWriter = File.CreateText(PropertyValFileName)
                            appWriter.WriteLine(Date.Now.ToShortDateString)
                        End Using
                    Else
                        ' Append code to the text file.
                        Using strWriter As StreamWriter = File.AppendText(PropertyValFileName)
                            strWriter.WriteLine(sb.ToString)
                            strWriter.WriteLine(Environment.NewLine)
                        End Using
                    End If
                    ' The row number advances only for properties that pass the filter, so the ids
                    ' are consecutive within a single call.
                    nRowID += 1
                End If
            Next mPropertyInfo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps a copy number from 1 to 4 to a label. Any other value, including Nothing, gives
    ''' "Original", so the initial value is always replaced.
    ''' </summary>
    Public Shared Function PrintingSequenceTitle(iCopy) As String
        Dim sReturn As String : sReturn = "'"

        Select Case iCopy
            Case 1 : sReturn = "Original"
            Case 2 : sReturn = "Duplicate"
            Case 3 : sReturn = "Triplicate"
            Case 4 : sReturn = "Quadruplicate"
            Case Else : sReturn = "Original"
        End Select

        PrintingSequenceTitle = sReturn

    End Function

    ''' <summary>
    ''' Reads the whole stream as text from the start. StreamReader defaults to UTF-8 and detects a
    ''' byte order mark.
    ''' </summary>
    Public Shared Function MemoryStreamToStrStreamreader(memStream As MemoryStream) As String
        Dim origPos As Long = memStream.Position
        memStream.Position = 0
        ' The reader is not disposed, because disposing a StreamReader also closes the stream the
        ' caller still owns.
        Dim reader As New StreamReader(memStream)
        Dim str As String = reader.ReadToEnd()
        ' Restoring the saved position lets the caller keep reading or writing where it was.
        memStream.Position = origPos
        Return str
    End Function

    ''' <summary>
    ''' Formats a diagnostic message: the given text, then the type full name, module name and
    ''' method name, each on its own line, ending with a blank line. It is usually called with
    ''' MethodBase.GetCurrentMethod().
    ''' </summary>
    Public Shared Function MC(Optional TextInMsg As String = Nothing, Optional MethodB As System.Reflection.MethodBase = Nothing)
        Dim sModuleFullyQualifiedName As String
        Dim sModuleName As String
        Dim sMethodName As String
        Dim sb As StringBuilder
        Dim t As Type
        Dim ex As Exception


        Try

            sModuleFullyQualifiedName = String.Empty
            sModuleName = String.Empty
            sMethodName = String.Empty
            'all Methods are hosted in a Class '
            If MethodB IsNot Nothing Then t = MethodB.DeclaringType
            ' DeclaringType is Nothing for module-level global methods, and t stays Nothing when
            ' no method is given. In both cases the three fields stay empty.
            If t IsNot Nothing Then
                sModuleFullyQualifiedName = t.FullName
                sModuleName = MethodB.Module.Name
                sMethodName = MethodB.Name
            End If

            ' Appending Nothing adds no text, so an omitted TextInMsg leaves only a leading line
            ' break.
            sb = New StringBuilder
            With sb
                .Append(TextInMsg)
                .Append(Environment.NewLine)

                .Append("FullName : " & sModuleFullyQualifiedName)
                .Append(Environment.NewLine)

                .Append("ModuleName :" & sModuleName)
                .Append(Environment.NewLine)

                .Append("MethodName :" & sMethodName)
                .Append(Environment.NewLine)

                .Append(Environment.NewLine)
            End With
            Return sb.ToString

        Catch ex
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a backslash-separated path: module file path, type full name and method name, with a
    ''' trailing backslash. An example is "&lt;module path&gt;\Namespace.Type\Method\".
    ''' </summary>
    Public Shared Function IMMethodPath(Optional MethodB As System.Reflection.MethodBase = Nothing) As String
        Dim sModuleFullyQualifiedName As String
        Dim sModuleName As String
        Dim sClassName As String
        Dim sNamespace As String
        Dim sTypeFullName As String
        Dim sMethodName As String
        Dim t As Type
        Dim sb As StringBuilder
        Dim ex As Exception


        Try

            sb = New StringBuilder

            'all Methods are hosted in a Class '
            If MethodB Is Nothing = False Then
                t = MethodB.DeclaringType
                If t Is Nothing = False Then
                    sModuleFullyQualifiedName = MethodB.Module.FullyQualifiedName
                    sModuleName = MethodB.Module.Name
                    sClassName = t.Name
                    sNamespace = t.Namespace
                    sTypeFullName = t.FullName
                    sMethodName = MethodB.Name

                    With sb
                        .Append(sModuleFullyQualifiedName)
                        .Append("\")
                        .Append(sTypeFullName)
                        .Append("\")
                        .Append(sMethodName)
                        .Append("\")
                    End With
                End If
            End If

            ' Without a method or a declaring type, nothing is appended, so the result is an empty
            ' string.
            Return sb.ToString

        Catch ex
            Throw ex
        End Try
    End Function

End Class
