' Converts a date-time from the machine's local time zone into a series of named system time
' zones, and builds a DataTable describing each time zone the system reports. Each conversion
' function takes an optional DateTime and uses the current local time when the argument is left
' out. It then passes the value to TimeZoneInfo.ConvertTimeBySystemTimeZoneId, with the local
' zone's Id as the source and one fixed destination id. The functions keep no shared state and can
' be called in any order; the only thing they have in common is TimeZoneInfo's cached local zone.
' GetTimeZoneInfoDT reads TimeZoneInfo.GetSystemTimeZones, and its timeZoneId column holds
' identifiers of the same kind these functions use as destinations.
Imports System.Collections.ObjectModel

Partial Public Class MLClock : Inherits MLClassInherit

#Region "Time"


    ''' <summary>
    ''' Converting Base DateTime into the Mauritius Standard Time zone.
    ''' </summary>
    Shared Function MauritiusStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        ' A DateTime can never be null, so Nothing here is DateTime.MinValue (01/01/0001
        ' 00:00:00). Leaving the argument out and passing DateTime.MinValue explicitly both take
        ' this branch and convert the current moment.
        If CurrentD = Nothing Then
            ' DateTime.Now has Kind Local, which matches the local zone Id given as the source.
            ' Because of this, the current time converts without any Kind mismatch.
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Mauritius Standard Time")
        Else
            ' The supplied value is read as wall-clock time in the machine's zone. If its Kind is
            ' Utc and the local zone is not UTC, ConvertTimeBySystemTimeZoneId throws
            ' ArgumentException instead of converting, so UTC values must be made local first.
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Mauritius Standard Time")
        End If

    End Function

    ''' <summary>
    ''' This has the same shape as the Mauritius function and differs only in the destination id
    ''' string. Any change to the fallback or source handling has to be repeated in every one of
    ''' these functions to keep them consistent.
    ''' </summary>
    Shared Function GeorgianStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Georgian Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Georgian Standard Time")
        End If

    End Function


    Shared Function CaucasusStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Caucasus Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Caucasus Standard Time")
        End If

    End Function


    ''' <summary>
    ''' The destination id is looked up on the running system each time this is called. If no zone
    ''' with that id exists on the machine, the call throws TimeZoneNotFoundException rather than
    ''' returning a value.
    ''' </summary>
    Shared Function AfghanistanStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Afghanistan Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Afghanistan Standard Time")
        End If

    End Function


    Shared Function PakistanStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Pakistan Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Pakistan Standard Time")
        End If

    End Function

    Shared Function West_AsiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "West Asia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "West Asia Standard Time")
        End If

    End Function


    ''' <summary>
    ''' The result has Kind Unspecified because the destination is neither the local zone nor UTC.
    ''' If this result is fed back into any of these functions, it will be treated as local wall
    ''' time and converted a second time, which gives a wrong value.
    ''' </summary>
    Shared Function IndiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "India Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "India Standard Time")
        End If

    End Function


    Shared Function Sri_LankaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Sri Lanka Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Sri Lanka Standard Time")
        End If

    End Function

    Shared Function NepalStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Nepal Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Nepal Standard Time")
        End If

    End Function


    Shared Function Central_AsiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Central Asia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Central Asia Standard Time")
        End If

    End Function


    Shared Function BangladeshStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Bangladesh Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Bangladesh Standard Time")
        End If

    End Function


    ''' <summary>
    ''' If the supplied value falls in the local zone's spring-forward gap, it is not a valid local
    ''' time. ConvertTimeBySystemTimeZoneId then throws ArgumentException, so callers converting
    ''' arbitrary historical times should expect this on such days.
    ''' </summary>
    Shared Function EkaterinburgStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Ekaterinburg Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Ekaterinburg Standard Time")
        End If

    End Function

    Shared Function MyanmarStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Myanmar Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Myanmar Standard Time")
        End If

    End Function


    ''' <summary>
    ''' A supplied value that falls in the local zone's repeated autumn hour is ambiguous. The
    ''' library treats it as the local zone's standard time, so that hour can come out shifted by
    ''' the daylight delta from what a caller might expect.
    ''' </summary>
    Shared Function SE_AsiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "SE Asia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "SE Asia Standard Time")
        End If

    End Function


    Shared Function N_Central_AsiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "N. Central Asia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "N. Central Asia Standard Time")
        End If

    End Function


    ''' <summary>
    ''' When the machine itself runs in this zone, the source and destination are the same. For
    ''' example, a local value of 10:00 is returned as 10:00, and only its Kind becomes Unspecified.
    ''' </summary>
    Shared Function ChinaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "China Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "China Standard Time")
        End If

    End Function


    Shared Function North_AsiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "North Asia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "North Asia Standard Time")
        End If

    End Function


    Shared Function SingaporeStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Singapore Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Singapore Standard Time")
        End If

    End Function


    Shared Function W_AustraliaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "W. Australia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "W. Australia Standard Time")
        End If

    End Function


    Shared Function TaipeiStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Taipei Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Taipei Standard Time")
        End If

    End Function


    Shared Function UlaanbaatarStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Ulaanbaatar Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Ulaanbaatar Standard Time")
        End If

    End Function


    Shared Function North_Asia_EastStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "North Asia East Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "North Asia East Standard Time")
        End If

    End Function


    ''' <summary>
    ''' DateTime.Now is read separately on each call. Two of these functions called one after
    ''' another without an argument therefore convert slightly different instants. To show several
    ''' zones at one moment, pass the same CurrentD to each function.
    ''' </summary>
    Shared Function TokyoStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Tokyo Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Tokyo Standard Time")
        End If

    End Function


    Shared Function KoreaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Korea Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Korea Standard Time")
        End If

    End Function


    Shared Function Cen_AustraliaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Cen. Australia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Cen. Australia Standard Time")
        End If

    End Function


    Shared Function AUS_CentralStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "AUS Central Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "AUS Central Standard Time")
        End If

    End Function


    Shared Function E_AustraliaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "E. Australia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "E. Australia Standard Time")
        End If

    End Function


    Shared Function AUS_EasternStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "AUS Eastern Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "AUS Eastern Standard Time")
        End If

    End Function


    Shared Function West_PacificStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "West Pacific Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "West Pacific Standard Time")
        End If

    End Function


    Shared Function TasmaniaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Tasmania Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Tasmania Standard Time")
        End If

    End Function


    Shared Function YakutskStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Yakutsk Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Yakutsk Standard Time")
        End If

    End Function


    Shared Function Central_PacificStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Central Pacific Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Central Pacific Standard Time")
        End If

    End Function


    Shared Function VladivostokStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Vladivostok Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Vladivostok Standard Time")
        End If

    End Function


    Shared Function New_ZealandStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "New Zealand Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "New Zealand Standard Time")
        End If

    End Function


    ''' <summary>
    ''' The destination id here is the system's fixed-offset zone name "UTC+12" and not a "Standard
    ''' Time" name, so this result has no daylight saving adjustment applied by the zone itself.
    ''' </summary>
    Shared Function Coordinated_Universal_Time_12StandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "UTC+12")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "UTC+12")
        End If

    End Function


    Shared Function FijiStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Fiji Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Fiji Standard Time")
        End If

    End Function


    Shared Function MagadanStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Magadan Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Magadan Standard Time")
        End If

    End Function


    Shared Function TongaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Tonga Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Tonga Standard Time")
        End If

    End Function


    ''' <summary>
    ''' TimeZoneInfo.Local is cached by the library. If the machine's zone changes while the program
    ''' is running, these functions keep converting from the old zone until
    ''' TimeZoneInfo.ClearCachedData is called.
    ''' </summary>
    Shared Function SamoaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime

        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, _
                "Samoa Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, _
               "Samoa Standard Time")
        End If

    End Function


    ''' <summary>
    ''' Getting Time Zone Info Proc.
    ''' </summary>
    Shared Function GetTimeZoneInfoDT() As DataTable

        ' Builds a new table on every call, so each caller gets its own copy that it can modify
        ' without affecting other callers.
        Dim TimeZoneInfoDT As New DataTable("TimeZoneInfoDT")

        ' The column is typed Int64 while the counter below is an Integer. The value is widened
        ' when it is stored, so the ID is never larger than the number of zones.
        Dim ID As DataColumn = New DataColumn("ID", System.Type.GetType("System.Int64"))
        ' This column is typed String, so the TimeSpan stored in it becomes text such as
        ' "05:30:00" or "-03:30:00". Sorting or filtering on this column therefore compares text,
        ' not durations.
        Dim BaseUtcOffset As DataColumn = New DataColumn("BaseUtcOffset", System.Type.GetType("System.String"))


        Dim DaylightName As DataColumn = New DataColumn("DaylightName", System.Type.GetType("System.String"))
        Dim DisplayName As DataColumn = New DataColumn("DisplayName", System.Type.GetType("System.String"))


        ' Holds each zone's Id, which is the same kind of identifier the conversion functions
        ' above pass as their destination. A value taken from this column can be given straight to
        ' ConvertTimeBySystemTimeZoneId.
        Dim timeZoneId As DataColumn = New DataColumn("timeZoneId", System.Type.GetType("System.String"))
        Dim StandardName As DataColumn = New DataColumn("StandardName", System.Type.GetType("System.String"))


        ' Stored as a real Boolean, so the column can be filtered directly in a DataView
        ' expression without parsing text.
        Dim SupportsDaylightSavingTime As DataColumn = New DataColumn("SupportsDaylightSavingTime", System.Type.GetType("System.Boolean"))
        Dim OffsetfromUTC As DataColumn = New DataColumn("OffsetfromUTC", System.Type.GetType("System.String"))

        ' The order of these Add calls fixes each column's ordinal position. Code that reads rows
        ' by index instead of by name depends on this order staying the same.
        TimeZoneInfoDT.Columns.Add(ID)
        TimeZoneInfoDT.Columns.Add(BaseUtcOffset)
        TimeZoneInfoDT.Columns.Add(DaylightName)
        TimeZoneInfoDT.Columns.Add(DisplayName)
        TimeZoneInfoDT.Columns.Add(timeZoneId)
        TimeZoneInfoDT.Columns.Add(StandardName)
        TimeZoneInfoDT.Columns.Add(SupportsDaylightSavingTime)
        TimeZoneInfoDT.Columns.Add(OffsetfromUTC)

        ' The counter starts at 0 and is increased before each assignment. This makes IDs start at
        ' 1 and run without gaps in the order the zones are returned.
        Dim ix As Integer = 0

        ' Get the collection of time zones.
        Dim zones As ReadOnlyCollection(Of TimeZoneInfo) = TimeZoneInfo.GetSystemTimeZones()
        Dim DR As DataRow
        ' One row is created per zone returned by the system. If the collection were empty, the
        ' method would return a table with all eight columns and no rows.
        For Each zone As TimeZoneInfo In zones
            DR = TimeZoneInfoDT.NewRow
            ix = ix + 1

            ' The ID reflects only the zone's position in the system list. The same zone can get a
            ' different ID on a machine whose zone list differs, so the timeZoneId column, not ID,
            ' is the value to store for identifying a zone.
            DR("ID") = ix

            ' The TimeSpan is converted to its text form when it is stored in the String column.
            DR("BaseUtcOffset") = zone.BaseUtcOffset

            ' Both name fields are copied from whatever the system provides. DaylightName is
            ' filled in even for zones whose SupportsDaylightSavingTime is False.
            DR("DaylightName") = zone.DaylightName
            DR("DisplayName") = zone.DisplayName

            DR("timeZoneId") = zone.Id
            DR("StandardName") = zone.StandardName

            DR("SupportsDaylightSavingTime") = zone.SupportsDaylightSavingTime
            ' The same base offset is formatted a second time, below, as a compact
            ' hours-and-minutes pair.
            Dim ts As TimeSpan = zone.BaseUtcOffset
            ' Hours and Minutes both carry the offset's sign and have no leading zeros. For
            ' example, +05:45 gives "5,45", +08:00 gives "8,0", UTC gives "0,0", and -03:30 gives
            ' "-3,-30". Days and seconds are dropped, which loses nothing for real zone offsets.
            DR("OffsetfromUTC") = String.Format("{0},{1}", ts.Hours, ts.Minutes)

            ' The row is attached only after every field has been set, so the table never holds a
            ' partly filled row.
            TimeZoneInfoDT.Rows.Add(DR)
        Next

        ' Rows are returned in the order GetSystemTimeZones listed them. The table is not sorted
        ' by any column here.
        Return TimeZoneInfoDT

    End Function

#End Region


End Class
