Imports System.Drawing

#Region "Rational"
''' <summary>
''' Represents a Rational number.
''' </summary>
Friend NotInheritable Class Rational
    Dim _num As Int32    '  Specifies the numerator.

    Dim _denom As Int32    '  Specifies the denominator.

    ''' <summary>
    ''' Initializes a new instance of the <see cref="Rational"/> class.
    ''' </summary>
    ''' <param name="bytes">The buffer that containts the numerator and denominator of the Rational number.</param>
    Public Sub New(ByVal bytes As Byte())
        ' Expects at least 8 bytes. The numerator is in bytes 0-3 and the denominator in bytes
        ' 4-7, each read in the machine's byte order by BitConverter. Fewer bytes make
        ' Array.Copy throw, and extra bytes are ignored.
        Dim numerator = New Byte(3) {}
        Dim denominator = New Byte(3) {}
        Array.Copy(bytes, 0, numerator, 0, 4)
        Array.Copy(bytes, 4, denominator, 0, 4)
        _num = BitConverter.ToInt32(numerator, 0)
        _denom = BitConverter.ToInt32(denominator, 0)
    End Sub

    ''' <summary>
    '''  Convert the value of the current Rational object to its equivalent double-precision floating-point number.
    ''' </summary>
    ''' <returns>A double-precision floating-point number that is equivalent to the value of the current Rational object.</returns>
    Public Function ToDouble() As Double
        ' Rounded to two places with banker's rounding, so 1/3 gives 0.33 and 1/8 gives 0.12.
        ' A zero denominator yields infinity, or NaN when the numerator is also zero.
        Return Math.Round(Convert.ToDouble(_num) / Convert.ToDouble(_denom), 2)
    End Function

    Public Overloads Overrides Function ToString() As String
        Return ToString("/")
    End Function

    ''' <summary>
    ''' Convert the value of the current Rational object to its equivalent string representation.
    ''' </summary>
    ''' <param name="separator">The string separator.</param>
    ''' <returns>The string representation of the value of this instance.</returns>
    Public Overloads Function ToString(ByVal separator As String) As String
        Return _num.ToString() & separator & _denom.ToString()
    End Function
End Class
#End Region

#Region "UnsignedRational"
''' <summary>
''' Represents an Unsigned Rational number.
''' </summary>
Friend NotInheritable Class URational
    Dim _num As UInt32    '  Specifies the numerator.

    Dim _denom As UInt32    '  Specifies the denominator.

    ''' <summary>
    ''' Initializes a new instance of the <see cref="URational"/> class.
    ''' </summary>
    ''' <param name="bytes">The buffer that containts the numerator and denominator of the Rational number.</param>
    Public Sub New(ByVal bytes As Byte())
        ' Same 8-byte layout as Rational, but read as unsigned, so values above Int32.MaxValue
        ' stay positive.
        Dim numerator = New Byte(3) {}
        Dim denominator = New Byte(3) {}
        Array.Copy(bytes, 0, numerator, 0, 4)
        Array.Copy(bytes, 4, denominator, 0, 4)
        _num = BitConverter.ToUInt32(numerator, 0)
        _denom = BitConverter.ToUInt32(denominator, 0)
    End Sub

    ''' <summary>
    ''' Convert the value of the current URational object to its equivalent double-precision floating-point number.
    ''' </summary>
    ''' <returns>A double-precision floating-point number that is equivalent to the value of the current URational object.</returns>
    Public Function ToDouble() As Double
        Return Math.Round(Convert.ToDouble(_num) / Convert.ToDouble(_denom), 2)
    End Function

    Public Overloads Overrides Function ToString() As String
        Return ToString("/")
    End Function

    ''' <summary>
    ''' Convert the value of the current URational object to its equivalent string representation.
    ''' </summary>
    ''' <param name="separator">The string separator.</param>
    ''' <returns>The string representation of the value of this instance.</returns>
    Public Overloads Function ToString(ByVal separator As String) As String
        Return _num.ToString() & separator & _denom.ToString()
    End Function
End Class
#End Region

#Region "GPSRational"
''' <summary>
''' Represents a GPS Rational number.
''' </summary>
Friend NotInheritable Class GPSRational
    '  Specifies the hours.
    Public Property Hours() As Rational
        Get
            Return _hours
        End Get
        Set(ByVal value As Rational)
            _hours = value
        End Set
    End Property
    Private _hours As Rational

    '  Specifies the minutes.
    Public Property Minutes() As Rational
        Get
            Return _minutes
        End Get
        Set(ByVal value As Rational)
            _minutes = value
        End Set
    End Property
    Private _minutes As Rational

    '  Specifies the seconds.
    Public Property Seconds() As Rational
        Get
            Return _seconds
        End Get
        Set(ByVal value As Rational)
            _seconds = value
        End Set
    End Property
    Private _seconds As Rational

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GPSRational"/> class.
    ''' </summary>
    ''' <param name="bytes">The buffer that containts the GPS ratio.</param>
    Public Sub New(ByVal bytes As Byte())
        ' Expects at least 24 bytes: three consecutive 8-byte rationals for Hours, Minutes and
        ' Seconds, in that order. Fewer bytes make Array.Copy throw.
        Dim h = New Byte(7) {}
        Dim m = New Byte(7) {}
        Dim s = New Byte(7) {}
        Array.Copy(bytes, 0, h, 0, 8)
        Array.Copy(bytes, 8, m, 0, 8)
        Array.Copy(bytes, 16, s, 0, 8)
        _hours = New Rational(h)
        _minutes = New Rational(m)
        _seconds = New Rational(s)
    End Sub

    ''' <summary>
    ''' Each part is rounded to two places and formatted with the current culture, for example
    ''' 12° 30' 15.5".
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        Return _hours.ToDouble() & "° " & _minutes.ToDouble() & "' " & _seconds.ToDouble() & """"
    End Function

    ''' <summary>
    ''' Convert the value of the current GPSRational object to its equivalent string representation.
    ''' </summary>
    ''' <param name="separator">The string separator.</param>
    ''' <returns>The string representation of the value of this instance.</returns>
    Public Overloads Function ToString(ByVal separator As String) As String
        ' With separator "/" this gives text such as 12/30/15.5, each part rounded to two
        ' places.
        Return _hours.ToDouble() & separator & _minutes.ToDouble() & separator & _seconds.ToDouble()
    End Function
End Class
#End Region


Public Class MLExifCollections
    Inherits MLClassInherit

    Public Property TagX_ExifCollections As List(Of ExifTag)
End Class

Public Class MLGPSClass
    Inherits MLClassInherit

    ''' <summary>
    ''' Expects three space-separated parts. One trailing mark character is dropped after
    ''' degrees and minutes, and two after seconds, matching the output of
    ''' ConvertLatitudeDecimalToDMS_1. "12° 30' 15''" gives 12 + 30/60 + 15/3600 = 12.504166...
    ''' Fewer than three parts throw IndexOutOfRangeException, and the numbers are parsed with
    ''' the current culture.
    ''' </summary>
    Public Function ConvertDMSToDecimalLatitude_1(ByVal Latitudestr As String) As Decimal
        Dim degrees As Double
        Dim minutes As Double
        Dim seconds As Double
        Dim decimalDegrees As Double
        Dim arrLat As String() = Split(Latitudestr, " ")
        degrees = Mid(arrLat(0), 1, arrLat(0).Length - 1)
        minutes = Mid(arrLat(1), 1, arrLat(1).Length - 1)
        seconds = Mid(arrLat(2), 1, arrLat(2).Length - 2)
        decimalDegrees = degrees + (minutes / 60) + (seconds / 3600)
        Return decimalDegrees
    End Function
    ''' <summary>
    ''' Same input format and arithmetic as ConvertDMSToDecimalLatitude_1.
    ''' </summary>
    Public Function ConvertDMSToDecimalLongitude_1(ByVal Longitudestr As String) As Decimal
        Dim degrees As Double
        Dim minutes As Double
        Dim seconds As Double
        Dim decimalDegrees As Double
        Dim arrLat As String() = Split(Longitudestr, " ")
        degrees = Mid(arrLat(0), 1, arrLat(0).Length - 1)
        minutes = Mid(arrLat(1), 1, arrLat(1).Length - 1)
        seconds = Mid(arrLat(2), 1, arrLat(2).Length - 2)
        decimalDegrees = degrees + (minutes / 60) + (seconds / 3600)
        Return decimalDegrees
    End Function
    ''' <summary>
    ''' Truncates toward zero at each step. For 12.5042: 12 degrees; 0.5042 × 60 = 30.252, so 30
    ''' minutes; 0.252 × 60 = 15.12 seconds. The result is 12° 30' 15.12'', with seconds kept to
    ''' two places.
    ''' </summary>
    Public Function ConvertLatitudeDecimalToDMS_1(ByVal Latitude As Decimal) As String
        Dim degrees As Decimal = Math.Truncate(Latitude)
        Dim minutes As Decimal = Latitude - degrees
        Dim minutes_2 As Decimal = Math.Truncate(Decimal.Multiply(minutes, CType(60, Decimal)))
        Dim seconds As Decimal = ((minutes * 60) - minutes_2)
        Dim seconds_2 As Decimal = Math.Round(seconds * 60, 2)
        Dim result As String = String.Format("{0}° {1}' {2}''", degrees, minutes_2, seconds_2)
        Return result
    End Function
    ''' <summary>
    ''' Same steps and output format as ConvertLatitudeDecimalToDMS_1.
    ''' </summary>
    Public Function ConvertLongitudeDecimalToDMS_1(ByVal Longitude As Decimal) As String
        Dim degrees As Decimal = Math.Truncate(Longitude)
        Dim minutes As Decimal = Longitude - degrees
        Dim minutes_2 As Decimal = Math.Truncate(minutes * 60)
        Dim seconds As Decimal = ((minutes * 60) - minutes_2)
        Dim seconds_2 As Decimal = Math.Round(seconds * 60, 2)
        Dim result As String = String.Format("{0}° {1}' {2}''", degrees, minutes_2, seconds_2)
        Return result
    End Function

    ''' <summary>
    ''' Spherical law of cosines on decimal-degree inputs. The central angle in degrees times 60
    ''' gives nautical miles, and times 1.1515 gives statute miles. Unit "K" converts to
    ''' kilometres, "N" to nautical miles, and any other value leaves statute miles. Example:
    ''' (0, 0) to (0, 1) is 1 degree, about 69.09 miles or 111.2 km.
    ''' </summary>
    Public Function distance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, ByVal unit As Char) As Double
        Dim theta As Double = lon1 - lon2
        Dim dist As Double = Math.Sin(deg2rad(lat1)) * Math.Sin(deg2rad(lat2)) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Cos(deg2rad(theta))
        dist = Math.Acos(Math.Max(-1.0, Math.Min(1.0, dist)))
        dist = rad2deg(dist)
        dist = dist * 60 * 1.1515
        If unit = "K" Then
            dist = dist * 1.609344
        ElseIf unit = "N" Then
            dist = dist * 0.8684
        End If
        Return dist
    End Function

    Private Function deg2rad(ByVal deg As Double) As Double
        Return (deg * Math.PI / 180.0)
    End Function

    Private Function rad2deg(ByVal rad As Double) As Double
        Return rad / Math.PI * 180.0
    End Function


End Class
