' Converts between System.Drawing.Color and several text and numeric forms: delimited "R,G,B"
' strings, "RGB(...)" text, the text Color.ToString gives for an unnamed color, hex strings with
' or without "#", and integers packed as red + green*256 + blue*65536. Most parsers end in
' Color.FromArgb, and many depend on Visual Basic's implicit String-to-Integer conversion, which
' needs Option Strict off. The delimited parser is the hub: the comma and RGB-bracket variants
' delegate to it. GetRGBValue resolves a possible system-color flag before unRGB splits a packed
' value into channels.
Imports System.Drawing
Imports Microsoft.VisualBasic.Strings

Public Class MLColorTranslator

    ''' <summary>
    ''' Convert string (i.e 50,100,150) seperated by , to Color
    ''' </summary>
    ''' <param name="sRGBStringSepratedByDelimeter"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertStringSepratedByCommaToColor(ByVal sRGBStringSepratedByDelimeter As String) As Color
        Return ConvertStringSepratedByDelimeterToColor(sRGBStringSepratedByDelimeter, ",")
    End Function

    ''' <summary>
    ''' The split must give at least three parts, or indexing throws, and parts beyond the third are
    ''' ignored. Each part is trimmed and converted implicitly. Non-numeric text throws, and
    ''' FromArgb throws for values outside 0–255. For example, "50 100 150" with the default space
    ''' delimiter gives R=50, G=100, B=150 and alpha 255.
    ''' </summary>
    Public Shared Function ConvertStringSepratedByDelimeterToColor(ByVal sRGBStringSepratedByDelimeter As String, Optional ByVal sDelimeter As String = " ") As Color
        Dim arrForRGB() As String = Split(sRGBStringSepratedByDelimeter, sDelimeter)
        Return Color.FromArgb(arrForRGB(0).Trim.TrimStart().TrimEnd(), arrForRGB(1).Trim.TrimStart().TrimEnd(), arrForRGB(2).Trim.TrimStart().TrimEnd())
    End Function

    ''' <summary>
    ''' Reads text such as "Color [A=255, R=10, G=20, B=30]". The local named green receives the R
    ''' value and red receives the G value, and they are passed to FromArgb in that order, so R
    ''' still lands in the red channel.
    ''' </summary>
    Public Shared Function ConvertStringFollowedByLongBracketsToColor(ByVal sStringFollowedByLongBrackets As String) As Color
        Dim oColor As Color = Color.Empty
        Dim alpha As Integer = 0
        Dim red As Integer
        Dim green As Integer = 0
        Dim blue As Integer
        red = 0
        blue = 0
        alpha = GetValue(sStringFollowedByLongBrackets, "A"c, ","c)
        green = GetValue(sStringFollowedByLongBrackets, "R"c, ","c)
        red = GetValue(sStringFollowedByLongBrackets, "G"c, ","c)
        blue = GetValue(sStringFollowedByLongBrackets, "B"c, "]"c)
        oColor = Color.FromArgb(alpha, green, red, blue)
        Return oColor
    End Function

    ''' <summary>
    ''' Takes the text starting two characters after the first occurrence of symbol, which skips the
    ''' letter and its "=", and stops at the first lastSymbol; for "A" in the example above this is
    ''' "255". The search is case-sensitive, so the capitals are not matched inside "Color".
    ''' Unparsable text gives 0, and a missing lastSymbol makes Substring throw.
    ''' </summary>
    Private Shared Function GetValue(colorAsString As String, symbol As Char, lastSymbol As Char) As Integer
        Dim value As Integer = 0

        Dim afterSymbol As String = colorAsString.Substring(colorAsString.IndexOf(symbol) + 2)
        Dim valueString As String = afterSymbol.Substring(0, afterSymbol.IndexOf(lastSymbol))
        Int32.TryParse(valueString, value)

        Return value
    End Function
    Public Shared Function ConvertStringRGBBracketsToColor(ByVal sRGBBracketsString As String) As Color
        ' Drops the first four characters and the last one. For example, "RGB(50,100,150)" has
        ' length 15, so Substring(4, 10) gives "50,100,150", which is then parsed as
        ' comma-separated.
        Dim sRGBString As String = sRGBBracketsString.Trim.TrimStart().TrimEnd().Substring(4, sRGBBracketsString.Trim.TrimStart().TrimEnd().Length - 1 - 4)
        Return MLColorTranslator.ConvertStringSepratedByDelimeterToColor(sRGBString, ",")
    End Function

    Public Shared Function ConvertColorToStringSepratedByDelimeter(ByVal oColor As Color, Optional ByVal sDelimeter As String = " ") As String
        ' Alpha is not written, so parsing the result back with the same delimiter yields an
        ' opaque color.
        Return CStr(oColor.R) + sDelimeter + CStr(oColor.G) + sDelimeter + CStr(oColor.B)
    End Function
    ''' <summary>
    ''' Splits the packed value with integer division. For example, 3351057 (&amp;H332211) gives
    ''' blue 51 with remainder 8721, then green 34, then red 8721 - 34*256 = 17. HEXCOL2RGB produces
    ''' this packed form.
    ''' </summary>
    Public Sub unRGB(ByVal lSourceColor As Long, ByRef iRed As Integer, ByRef iGreen As Integer, ByRef iBlue As Integer)
        Dim lTemp As Long
        Dim lTemp2 As Long
        lTemp2 = GetRGBValue(lSourceColor)
        iBlue = Int(lTemp2 / 65536)
        lTemp2 = lTemp2 - (iBlue * 65536)
        iGreen = Int(lTemp2 / 256)
        lTemp = iGreen
        iRed = lTemp2 - (lTemp * 256&)
    End Sub
    ''' <summary>
    ''' Windows API call that returns the packed color of a system display element by its index.
    ''' </summary>
    Private Declare Function GetSysColor Lib "user32.dll" (ByVal nIndex As Integer) As Integer
    'Convert Long to RGB 
    Public Function GetRGBValue(ByVal Color As Long) As Long
        ' A value with this flag set is treated as a system color: its low byte becomes the
        ' GetSysColor index and the API's packed color is returned in its place. Any other value
        ' is returned unchanged.
        If Color And &H80000000 Then
            Color = (Color And 255)
            GetRGBValue = (GetSysColor(Color))
        Else
            GetRGBValue = Color
        End If
    End Function
    'Convert COLOR to Integer 
    Public Function Color2Integer(ByVal c As Color) As Integer
        ' ToArgb packs alpha into the high byte, so Integer2Color restores the same four channels.
        Return c.ToArgb
    End Function

    ' Convert Integer to COLOR 
    Public Function Integer2Color(ByVal colorValue As Integer) As Color
        Return Color.FromArgb(colorValue)
    End Function
    'Convert a Hexadecimal value to Color 
    Public Function ConvertToRbg(ByVal HexColor As String) As Color
        ' Each two-digit pair is read with Val on "&H" text and held as a string, which FromArgb
        ' converts back implicitly. For example, "#FF8000" gives 255, 128, 0.
        Dim Green, Blue As String
        HexColor = Replace(HexColor, "#", "")
        Dim Red As String = Val("&H" + Mid(HexColor, 1, 2))
        Green = Val("&H" + Mid(HexColor, 3, 2))
        Blue = Val("&H" + Mid(HexColor, 5, 2))
        Return System.Drawing.Color.FromArgb(Red, Green, Blue)
    End Function
    'Convert a Hexadecimal value to Color in .net
    Public Shared Function HexToColor(ByVal hexColor As String) As Color
        ' Accepts six hex digits or a three-digit shorthand in which each digit is doubled, so
        ' "F80" reads as FF, 88, 00, which is 255, 136, 0. Any other length leaves every channel
        ' at 0 and returns opaque black. Non-hex characters make Integer.Parse throw
        ' FormatException.
        Dim red As Integer = 0
        Dim green As Integer = 0
        Dim blue As Integer = 0
        If hexColor.IndexOf("#"c) <> -1 Then
            hexColor = hexColor.Replace("#", "")
        End If


        If hexColor.Length = 6 Then
            red = Integer.Parse(hexColor.Substring(0, 2), System.Globalization.NumberStyles.AllowHexSpecifier)
            green = Integer.Parse(hexColor.Substring(2, 2), System.Globalization.NumberStyles.AllowHexSpecifier)
            blue = Integer.Parse(hexColor.Substring(4, 2), System.Globalization.NumberStyles.AllowHexSpecifier)

        Else
            If hexColor.Length = 3 Then
                red = Integer.Parse(hexColor(0).ToString() + hexColor(0).ToString(), System.Globalization.NumberStyles.AllowHexSpecifier)
                green = Integer.Parse(hexColor(1).ToString() + hexColor(1).ToString(), System.Globalization.NumberStyles.AllowHexSpecifier)
                blue = Integer.Parse(hexColor(2).ToString() + hexColor(2).ToString(), System.Globalization.NumberStyles.AllowHexSpecifier)
            End If
        End If
        Return Color.FromArgb(red, green, blue)

    End Function
    'Convert a Hexadecimal value to Color 
    Public Function HexToRbgNew(ByVal Hex As String) As Color
        ' Each step takes the leading two characters, then Replace with start 1 and count 1
        ' removes the first occurrence of that pair, which is the leading pair itself. For
        ' example, "#102030" yields "&H10", "&H20" and "&H30", which FromArgb reads as 16, 32 and
        ' 48.
        Dim sRed, sGreen, sBlue As String
        Hex = Replace(Hex, "#", "")
        sRed = "&H" + Hex.Substring(0, 2)
        Hex = Replace(Hex, sRed.Substring(2), "", 1, 1)


        sGreen = "&H" + Hex.Substring(0, 2)
        Hex = Replace(Hex, sGreen.Substring(2), "", 1, 1)

        sBlue = "&H" + Hex.Substring(0, 2)
        Hex = Replace(Hex, sBlue.Substring(2), "", 1, 1)
        Return System.Drawing.Color.FromArgb(sRed, sGreen, sBlue)
    End Function

    'Convert a Hexadecimal value to Color 
    Public Shared Function HEXCOL2RGB(ByVal HexColor As String) As String
        ' Returns Visual Basic's packed RGB value as text. For example, "#FF8000" gives 255 +
        ' 128*256, which is "33023".
        Dim RedColor, GreenColor, BlueColor As String
        HexColor = Replace(HexColor, "#", "")
        RedColor = Val("&H" + Mid(HexColor, 1, 2))
        GreenColor = Val("&H" + Mid(HexColor, 3, 2))
        BlueColor = Val("&H" + Mid(HexColor, 5, 2))
        Return RGB(CInt(RedColor), CInt(GreenColor), CInt(BlueColor))
    End Function

    ''' <summary>
    ''' Hex gives uppercase digits without padding, so single digits get a leading zero. For
    ''' example, (10, 255, 0) becomes "#0AFF00", which HexToColor reads back.
    ''' </summary>
    Public Shared Function RGB2HTMLColor(ByVal R As Byte, ByVal G As Byte, ByVal B As Byte) As String
        Dim sR, sG, sB
        sR = Hex(R)
        If Len(sR) < 2 Then sR = "0" & sR
        sG = Hex(G)
        If Len(sG) < 2 Then sG = "0" & sG
        sB = Hex(B)
        If Len(sB) < 2 Then sB = "0" & sB
        Return "#" & sR & sG & sB
    End Function
    Public Shared Function RandomColor() As Color
        Dim _Random As New Random()
        Return Color.FromArgb(_Random.Next(256), _Random.Next(256), _Random.Next(256))
    End Function
    ''' <summary>
    ''' Get a pastel shade.
    ''' </summary>
    ''' <returns></returns>
    Public Shared Function GetRandomColor() As Color
        ' The upper bounds are exclusive, so red is 70–199, green is 100–224 and blue is 100–229,
        ' which keeps every channel away from both extremes.
        Dim randomGen As New Random()
        Dim _red As Integer = randomGen.Next(70, 200)
        Dim _green As Integer = randomGen.Next(100, 225)
        Dim _blue As Integer = randomGen.Next(100, 230)
        Return Color.FromArgb(_red, _green, _blue)
    End Function

    Public Shared Function RandomQBColor() As Color
        Dim _QBColorNum As Integer
        Dim _Random As New Random()
        ' Next(0, 15) yields 0 to 14. QBColor's value has a zero high byte, so subtracting
        ' &H1000000 wraps the high byte to FF and makes the color opaque; for example, QBColor(0)
        ' becomes &HFF000000, which is opaque black.
        _QBColorNum = _Random.Next(0, 15)
        Return Color.FromArgb(QBColor(_QBColorNum) - &H1000000)
    End Function

    Public Shared Function RandomRGBColor() As Color
        Dim _Random As New Random()
        ' Each channel's exclusive upper bound of 255 keeps it within 0–254.
        Return Color.FromArgb(255, _Random.Next(0, 255), _Random.Next(0, 255), _Random.Next(0, 255))
    End Function

    Public Shared Function GetColorNames() As String()
        Dim list As New List(Of String)
        ' Only static properties are kept, which on Color are the named colors such as Red and
        ' Transparent. Instance properties such as R or Name are excluded.
        Dim props As Reflection.PropertyInfo() = GetType(Color).GetProperties()
        For Each prop As Reflection.PropertyInfo In props
            If prop.GetGetMethod() IsNot Nothing AndAlso prop.GetGetMethod().IsStatic Then
                list.Add(prop.Name)
            End If
        Next
        Return list.ToArray
    End Function
End Class
