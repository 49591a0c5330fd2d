Partial Public Class MLClock
    Inherits MLClassInherit


#Region "Section_A: Zone Time_UtcDifference & Zone Time_UtcNow"

    ''' <summary>
    ''' Reads a zone's offset text as hours with the invariant culture, so "5.5" means five and a
    ''' half hours whatever the process culture. Nothing gives 0.
    ''' </summary>
    Private Shared Function UtcDifferenceHours(UtcDifference As String) As Double
        Return Convert.ToDouble(UtcDifference, System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Parsed with the invariant culture on every call, so a new value is written with a dot as
    ''' the decimal separator. Nothing reads as 0, which gives plain UTC.
    ''' </summary>
    Public Shared Property Dateline_UtcDifference As String = "-12.0" 'Date Line (UTC-12:00) ********* do not use Dateline_Standard_Time use Dateline_UtcDifference 
    ''' <summary>
    ''' The shifted result still has DateTimeKind.Utc, so converting it to local time again
    ''' would shift it twice. At 15:30 UTC, -12.0 gives 03:30, or 04:30 with DaylightSaving.
    ''' </summary>
    Public Shared Function Dateline_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Dateline_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Dateline_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Dateline_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        ' Always passes False, so the text never includes the daylight hour.
        Return Format(Dateline_UtcNow_Date(False), DateFormat)
    End Function


    Public Shared Property Coordinated_Universal_Time_11_UtcDifference As String = "-11.0" 'Coordinated Universal Time-11 (UTC-11:00) ********* do not use Coordinated_Universal_Time_11_Standard_Time use Coordinated_Universal_Time_11_UtcDifference 
    Public Shared Function Coordinated_Universal_Time_11_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_11_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_11_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Coordinated_Universal_Time_11_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Coordinated_Universal_Time_11_UtcNow_Date(False), DateFormat)
    End Function


    Public Shared Property Hawaiian_UtcDifference As String = "-10.0" 'Hawaiian (UTC-10:00) ********* do not use Hawaiian_Standard_Time use Hawaiian_UtcDifference 
    Public Shared Function Hawaiian_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Hawaiian_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Hawaiian_UtcDifference) + 1)
        End If
    End Function

#End Region
End Class
