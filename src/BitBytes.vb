''' <summary>
''' Converts byte counts between units and turns them into readable text, with every function shared
''' and keeping no state. ConvertBytes divides by 1024 raised to a FileSizeConversionConstants
''' ordinal, and FileSizeConvertSize picks a unit range and builds its "value unit (n bytes)" text
''' through it. FormatBytes uses fixed cut-offs and ThreeNonZeroDigits to show about three
''' significant digits. FormatBytes2 converts between any two ByteMultiplierConstants units through
''' GetByteMultiplierFactor.
''' </summary>
Public Class BitBytes
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    ''' <summary>
    ''' GetByteMultiplierFactor maps each of these members to its byte factor by name, so their
    ''' order does not affect FormatBytes2.
    ''' </summary>
    Public Enum ByteMultiplierConstants
        Bit
        [Byte]
        Kilobyte
        Megabyte
        Gigabyte
        Terabyte
        Petabyte
        Exabyte
        Zettabyte
        Yottabyte
        Brontobyte
        Geopbyte
    End Enum

    ''' <summary>
    ''' Abbreviations listed in the same order as ByteMultiplierConstants, so matching members share
    ''' an ordinal (Bit=0, B=1, KB=2 and so on).
    ''' </summary>
    Public Enum ByteMultiplierAbbrsConstants
        Bit
        B
        KB
        MB
        GB
        TB
        PB
        EB
        ZB
        YB
        BB
        GPB
    End Enum

    Public Enum ByteMultipliersConstants
        Bits
        Bytes
        Kilobytes
        Megabytes
        Gigabytes
        Terabytes
        Petabytes
        Exabytes
        Zettabytes
        Yottabytes
        Brontobytes
        Geopbytes
    End Enum

    ''' <summary>
    ''' ConvertBytes uses each ordinal as a power of 1024 (B=0, KB=1, MB=2 … YI=8), so reordering
    ''' these members changes every result.
    ''' </summary>
    Public Enum FileSizeConversionConstants
        [B]
        [KB]
        [MB]
        [GB]
        [TB]
        [PB]
        [EB]
        ZI
        YI
    End Enum

    Public Shared Function ConvertBytesToMB(ByVal bytes As Long) As String
        ' CLng rounds the quotient to a whole number before "N" formatting: 1,572,864 bytes is 1.5
        ' MB, which rounds to even as 2 and shows as "2.00" in a culture using a point separator.
        ConvertBytesToMB = (CLng(bytes / (1024 * 1024))).ToString("N") ' convert it into MB
    End Function

    Public Function BytesToMegabytes(ByVal Bytes As Double) As Double
        Dim Megabytes As Double = Bytes / 1024 / 1024
        BytesToMegabytes = Megabytes
    End Function

    Public Function BytesToGegabytes(ByVal Bytes As Double) As Double
        Dim Gegabytes As Double = Bytes / 1024 / 1024 / 1024
        BytesToGegabytes = Gegabytes
    End Function

    Public Shared Function ConvertBytes(ByVal bytes As Long, ByVal convertTo As FileSizeConversionConstants) As Double
        If [Enum].IsDefined(GetType(FileSizeConversionConstants), convertTo) Then
            ' Example: MB has ordinal 2, so 5,242,880 / 1024^2 = 5.
            ConvertBytes = bytes / (1024 ^ convertTo)
        Else
            ' An undefined enum value gives -1 instead of throwing.
            ConvertBytes = -1
        End If
    End Function

    Public Shared Function FileSizeConvertSize(ByVal fileSize As Long) As String
        Dim K As Long = 1024
        Dim M As Long = 1024 * 1024
        Dim G As Long = 1024 * 1024 * 1024
        ' These two need Long literals, because 2^40 and 2^50 overflow Integer arithmetic, while
        ' 1024^3 still fits in an Integer.
        Dim T As Long = 1024L * 1024L * 1024L * 1024L
        Dim P As Long = 1024L * 1024L * 1024L * 1024L * 1024L

        Dim result As Double

        ' Zero and negative sizes also land here and come back unscaled, because the B ordinal
        ' divides by 1024^0.
        If fileSize < K Then
            result = ConvertBytes(fileSize, FileSizeConversionConstants.B)
            ' A size of exactly -1 divides to -1 here, so it also returns Nothing.
            If result = -1 Then
                FileSizeConvertSize = Nothing
                Exit Function
            End If

            Dim temp As String = Format(fileSize, "#,##0")

            FileSizeConvertSize = Math.Round(result) & " bytes (" & temp & " bytes)"
            Exit Function
        ElseIf fileSize >= K And fileSize < M Then
            result = ConvertBytes(fileSize, FileSizeConversionConstants.KB)
            If result = -1 Then
                FileSizeConvertSize = Nothing
                Exit Function
            End If

            Dim temp As String = Format(fileSize, "#,##0")

            FileSizeConvertSize = Math.Round(result) & " KB (" & temp & " bytes)"
            Exit Function
        ElseIf fileSize >= M And fileSize < G Then
            result = ConvertBytes(fileSize, FileSizeConversionConstants.MB)
            If result = -1 Then
                FileSizeConvertSize = Nothing
                Exit Function
            End If

            Dim temp As String = Format(fileSize, "#,##0")

            ' From MB upward the value keeps one decimal, while bytes and KB are whole numbers.
            FileSizeConvertSize = Math.Round(result, 1) & " MB (" & temp & " bytes)"
            Exit Function
        ElseIf fileSize >= G And fileSize < T Then
            result = ConvertBytes(fileSize, FileSizeConversionConstants.GB)
            If result = -1 Then
                FileSizeConvertSize = Nothing
                Exit Function
            End If

            Dim temp As String = Format(fileSize, "#,##0")

            FileSizeConvertSize = Math.Round(result, 1) & " GB (" & temp & " bytes)"
            Exit Function
        ElseIf fileSize >= T And fileSize < P Then
            result = ConvertBytes(fileSize, FileSizeConversionConstants.TB)
            If result = -1 Then
                FileSizeConvertSize = Nothing
                Exit Function
            End If

            Dim temp As String = Format(fileSize, "#,##0")

            FileSizeConvertSize = Math.Round(result, 1) & " TB (" & temp & " bytes)"
            Exit Function
        Else
            FileSizeConvertSize = Nothing
            Exit Function
        End If
    End Function

    Public Shared Function FormatBytes(ByVal num_bytes As Double) As String
        ' Each cut-off is 999 times the unit (1,022,976 = 999 × 1024), so a value moves to the
        ' next unit once it would show more than 999.
        If num_bytes <= 999 Then
            FormatBytes = Format(num_bytes, "0") & " bytes"
        ElseIf num_bytes <= 1022976 Then
            ' Example: 1,000 bytes is past 999, so 1000/1024 = 0.9765625 is shown as "0.98 KB".
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1024) & " KB"
        ElseIf num_bytes <= 1047527424 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1048576) & " MB"
        ElseIf num_bytes <= 1072668082176 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1073741824) & " GB"
        ElseIf num_bytes <= 1098412116148224 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1099511627776) & " TB"
        ElseIf num_bytes <= 1.1247740069357814E+18 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1125899906842624) & " PB"
        ElseIf num_bytes <= 1.1517685831022401E+21 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1.152921504606847E+18) & " EB"
        ElseIf num_bytes <= 1.1794110290966939E+24 Then
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1.1805916207174113E+21) & " ZB"
        Else
            FormatBytes = ThreeNonZeroDigits(num_bytes / 1.2089258196146292E+24) & " YB"
        End If
    End Function

    ''' <summary>
    ''' Keeps about three significant digits: from 100 up CInt rounds to a whole number (512.6 gives
    ''' "513"), from 10 one decimal, below 10 two decimals.
    ''' </summary>
    Private Shared Function ThreeNonZeroDigits(ByVal value As Double) As String
        If value >= 100 Then
            Return Format(CInt(value), "")
        ElseIf value >= 10 Then
            Return Format(value, "0.0")
        Else
            Return Format(value, "0.00")
        End If
    End Function

    Public Shared Function FormatBytes2(ByVal InputNumber As Decimal, ByVal InputUOM As ByteMultiplierConstants, ByVal OutputUOM As ByteMultiplierConstants) As Decimal
        ' Multiplies into bytes and then divides into the target unit. Example: 2 Kilobyte to Bit
        ' is 2 × 1024 = 2048 bytes, and 2048 / 0.125 = 16384. Decimal arithmetic throws if the
        ' product passes Decimal.MaxValue.
        Dim TmpNumber As Decimal = InputNumber * GetByteMultiplierFactor(InputUOM)
        Dim ConvertedNumber As Decimal = TmpNumber / GetByteMultiplierFactor(OutputUOM)
        Return ConvertedNumber
    End Function

    Public Shared Function GetByteMultiplierFactor(ByVal ByteMultiplier As ByteMultiplierConstants) As Decimal
        ' Factors up to 2^40 come back as Doubles from ^ and are converted to Decimal; larger ones
        ' are written as Decimal literals to keep every digit. A value matching no Case returns
        ' 0D, which makes FormatBytes2 throw DivideByZeroException when it is the output unit.
        Select Case ByteMultiplier
            Case ByteMultiplierConstants.Bit
                Return 0.125D ' 8 bits make a byte
            Case ByteMultiplierConstants.Byte
                Return 2 ^ 0
            Case ByteMultiplierConstants.Kilobyte
                Return 2 ^ 10
            Case ByteMultiplierConstants.Megabyte
                Return 2 ^ 20
            Case ByteMultiplierConstants.Gigabyte
                Return 2 ^ 30
            Case ByteMultiplierConstants.Terabyte
                Return 2 ^ 40
            Case ByteMultiplierConstants.Petabyte
                Return 1125899906842624D ' 2 ^ 50
            Case ByteMultiplierConstants.Exabyte
                Return 1152921504606846976D ' 2 ^ 60
            Case ByteMultiplierConstants.Zettabyte
                Return 1180591620717411303424D ' 2 ^ 70
            Case ByteMultiplierConstants.Yottabyte
                Return 1208925819614629174706176D ' 2 ^ 80
            Case ByteMultiplierConstants.Brontobyte
                Return 1237940039285380274899124224D ' 2 ^ 90
            Case ByteMultiplierConstants.Geopbyte
                ' 2 ^ 100 is past Decimal.MaxValue, so this throws OverflowException.
                Return Math.Pow(2, 100)
        End Select
    End Function

End Class
