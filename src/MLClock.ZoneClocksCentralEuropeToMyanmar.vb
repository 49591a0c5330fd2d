' Gives the current wall-clock time for a set of named zones, from Central Europe to Myanmar, by
' shifting DateTime.UtcNow by a number of hours. Each zone has a shared string property that holds
' its offset. UtcDifferenceHours turns that string into hours on every call, so a changed property
' takes effect on the next call without any reset. Each _Date function can add one extra hour when
' the caller asks for daylight saving. Each _String function formats the matching _Date result
' with a Visual Basic format pattern. The offset properties are shared across the whole process
' and start as Nothing, so callers must assign them before reading a clock.
Imports System.Data.SqlClient
Imports ZENVETRO.CALRATRO.MLini
Imports ZENVETRO.CALRATRO.MLMapPath

Partial Public Class MLClock
    Inherits MLClassInherit

    'Showing the Central-Europian time 
    Public Shared Function Central_Europe_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        ' Daylight saving is not detected here. The caller decides it, and passing True only adds
        ' a fixed hour on top of the converted offset.
        If DaylightSaving = False Then
            ' Reads Central_Europe_UtcDifference, not the Central_European_UtcDifference property
            ' declared further down; the two are separate settings and can hold different offsets.
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_Europe_UtcDifference))
        Else
            ' The extra hour is added to the Double hour count before AddHours is called, so a
            ' single shift applies both. For example, 2 converted hours plus 1 moves UtcNow
            ' forward by 3 hours.
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_Europe_UtcDifference) + 1)
        End If
    End Function
    ''' <summary>
    ''' The default pattern is a 12-hour clock with an AM/PM designator and abbreviated day and
    ''' month names, and Format takes those names from the current culture. For example, 13:05:09
    ''' shows as 01:05:09 PM.
    ''' </summary>
    Public Shared Function Central_Europe_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        ' Calls the Date function with no argument, so DaylightSaving stays at its default of
        ' False and this string always shows standard time.
        Return Format(Central_Europe_UtcNow_Date, DateFormat)
    End Function


    'Romance
    Public Shared Property Romance_UtcDifference As String
    ''' <summary>
    ''' Because the value is DateTime.UtcNow moved by some hours, its Kind stays Utc even though it
    ''' now holds Romance wall-clock time.
    ''' </summary>
    Public Shared Function Romance_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            ' UtcDifferenceHours runs on every call, so a new Romance_UtcDifference value set by
            ' any caller shows up at once.
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Romance_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Romance_UtcDifference) + 1)
        End If
    End Function
    ''' <summary>
    ''' Any format pattern the caller passes is handed straight to Format, so a standard pattern
    ''' such as "s" or a custom one both work.
    ''' </summary>
    Public Shared Function Romance_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Romance_UtcNow_Date(), DateFormat)
    End Function

    'Central European
    Public Shared Property Central_European_UtcDifference As String
    ''' <summary>
    ''' Shifting can cross midnight. If UtcNow is 23:30 and the offset converts to 1, the result is
    ''' 00:30 on the next calendar day.
    ''' </summary>
    Public Shared Function Central_European_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_European_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_European_UtcDifference) + 1)
        End If
    End Function
    ''' <summary>
    ''' The False argument here is explicit, but the effect matches the Central_Europe wrapper
    ''' above: the daylight branch is never reached through a _String call.
    ''' </summary>
    Public Shared Function Central_European_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Central_European_UtcNow_Date(False), DateFormat)
    End Function

    'W. Central Africa
    Public Shared Property W_Central_Africa_UtcDifference As String
    ''' <summary>
    ''' The W. Central Africa clock follows the same pattern as the others, and its result depends
    ''' only on W_Central_Africa_UtcDifference and the DaylightSaving flag.
    ''' </summary>
    Public Shared Function W_Central_Africa_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(W_Central_Africa_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(W_Central_Africa_UtcDifference) + 1)
        End If
    End Function
    ''' <summary>
    ''' To show daylight time as text, a caller must format the Date directly, for example
    ''' Format(W_Central_Africa_UtcNow_Date(True), pattern), because this wrapper cannot pass True.
    ''' </summary>
    Public Shared Function W_Central_Africa_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(W_Central_Africa_UtcNow_Date(False), DateFormat)
    End Function

    'Namibia
    Public Shared Property Namibia_UtcDifference As String
    ''' <summary>
    ''' If Namibia_UtcDifference has never been assigned, it is still Nothing, and the result
    ''' depends entirely on how UtcDifferenceHours treats Nothing.
    ''' </summary>
    Public Shared Function Namibia_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Namibia_UtcDifference))
        Else
            ' With an offset that converts to 1, daylight mode moves UtcNow forward by 2 hours.
            ' Without daylight mode it moves forward by 1 hour.
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Namibia_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Namibia_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Namibia_UtcNow_Date(False), DateFormat)
    End Function

    'GTB
    Public Shared Property GTB_UtcDifference As String
    ''' <summary>
    ''' The GTB clock reads GTB_UtcDifference. Each zone block is independent, so editing one
    ''' property never changes another zone's clock.
    ''' </summary>
    Public Shared Function GTB_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(GTB_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(GTB_UtcDifference) + 1)
        End If
    End Function
    ''' <summary>
    ''' Each call reads the system clock again, so two zones formatted one after the other can
    ''' differ by a few ticks as well as by their offsets.
    ''' </summary>
    Public Shared Function GTB_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(GTB_UtcNow_Date(False), DateFormat)
    End Function

    'Beirut
    Public Shared Property Beirut_UtcDifference As String
    ''' <summary>
    ''' Example: if UtcNow is 10:00 and the Beirut offset converts to 2, the result is 12:00 in
    ''' standard mode and 13:00 in daylight mode.
    ''' </summary>
    Public Shared Function Beirut_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Beirut_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Beirut_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Beirut_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Beirut_UtcNow_Date(False), DateFormat)
    End Function

    'Egypt
    Public Shared Property Egypt_UtcDifference As String
    ''' <summary>
    ''' The Egypt clock has the same structure: the offset string is converted, one hour is
    ''' optionally added, and the total is applied with a single AddHours.
    ''' </summary>
    Public Shared Function Egypt_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Egypt_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Egypt_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Egypt_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Egypt_UtcNow_Date(False), DateFormat)
    End Function

    'Damascus
    Public Shared Property Damascus_UtcDifference As String
    ''' <summary>
    ''' The Damascus clock reads Damascus_UtcDifference at call time, so it has no cached state to
    ''' clear when the setting changes.
    ''' </summary>
    Public Shared Function Damascus_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Damascus_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Damascus_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Damascus_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Damascus_UtcNow_Date(False), DateFormat)
    End Function


    'E. Europe
    Public Shared Property E_Europe_UtcDifference As String
    ''' <summary>
    ''' AddHours accepts a Double, so whatever fraction UtcDifferenceHours returns becomes minutes.
    ''' For example, 0.5 adds 30 minutes.
    ''' </summary>
    Public Shared Function E_Europe_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(E_Europe_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(E_Europe_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function E_Europe_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(E_Europe_UtcNow_Date(False), DateFormat)
    End Function

    'South Africa
    Public Shared Property South_Africa_UtcDifference As String
    ''' <summary>
    ''' A converted offset of 0 returns UtcNow unchanged in standard mode and UtcNow plus 1 hour in
    ''' daylight mode.
    ''' </summary>
    Public Shared Function South_Africa_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(South_Africa_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(South_Africa_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function South_Africa_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(South_Africa_UtcNow_Date(False), DateFormat)
    End Function

    'FLE
    Public Shared Property FLE_UtcDifference As String
    ''' <summary>
    ''' The FLE clock is driven by FLE_UtcDifference, a shared setting, so assigning it affects
    ''' every caller in the process.
    ''' </summary>
    Public Shared Function FLE_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(FLE_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(FLE_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function FLE_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(FLE_UtcNow_Date(False), DateFormat)
    End Function

    'Istanbul
    Public Shared Property Istanbul_UtcDifference As String
    ''' <summary>
    ''' The Istanbul clock reads Istanbul_UtcDifference. Its daylight branch still adds exactly one
    ''' hour, whatever the zone's own daylight rules are.
    ''' </summary>
    Public Shared Function Istanbul_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Istanbul_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Istanbul_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Istanbul_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Istanbul_UtcNow_Date(False), DateFormat)
    End Function

    'Israel
    Public Shared Property Israel_UtcDifference As String
    ''' <summary>
    ''' Example: if UtcNow is 21:45 and the Israel offset converts to 2, the result is 23:45. With
    ''' DaylightSaving True it is 00:45 the next day.
    ''' </summary>
    Public Shared Function Israel_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Israel_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Israel_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Israel_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Israel_UtcNow_Date(False), DateFormat)
    End Function

    'Amman
    Public Shared Property Amman_UtcDifference As String
    ''' <summary>
    ''' The Amman clock follows the same pattern. The daylight choice comes only from the
    ''' DaylightSaving argument, never from the date or the property.
    ''' </summary>
    Public Shared Function Amman_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Amman_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Amman_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Amman_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Amman_UtcNow_Date(False), DateFormat)
    End Function

    'Arabic
    Public Shared Property Arabic_UtcDifference As String
    ''' <summary>
    ''' The Arabic and Arab blocks read two separate properties, Arabic_UtcDifference and
    ''' Arab_UtcDifference, and each must be assigned on its own.
    ''' </summary>
    Public Shared Function Arabic_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Arabic_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Arabic_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Arabic_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Arabic_UtcNow_Date(False), DateFormat)
    End Function

    'Kaliningrad
    Public Shared Property Kaliningrad_UtcDifference As String
    ''' <summary>
    ''' The Kaliningrad clock behaves like the others: standard time is UtcNow plus the converted
    ''' offset, and daylight time adds one more hour.
    ''' </summary>
    Public Shared Function Kaliningrad_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Kaliningrad_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Kaliningrad_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Kaliningrad_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Kaliningrad_UtcNow_Date(False), DateFormat)
    End Function

    'Arab
    Public Shared Property Arab_UtcDifference As String
    ''' <summary>
    ''' The Arab clock reads Arab_UtcDifference, not Arabic_UtcDifference, even though the names are
    ''' alike.
    ''' </summary>
    Public Shared Function Arab_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Arab_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Arab_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Arab_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Arab_UtcNow_Date(False), DateFormat)
    End Function

    'E. Africa
    Public Shared Property E_Africa_UtcDifference As String
    ''' <summary>
    ''' Example: if UtcNow is 06:00 and the E. Africa offset converts to 3, the result is 09:00,
    ''' which the default pattern shows as 09:00:00 AM.
    ''' </summary>
    Public Shared Function E_Africa_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(E_Africa_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(E_Africa_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function E_Africa_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(E_Africa_UtcNow_Date(False), DateFormat)
    End Function

    'Iran
    Public Shared Property Iran_UtcDifference As String
    ''' <summary>
    ''' A fractional offset passes through unchanged. If UtcDifferenceHours returns 3.5 and UtcNow
    ''' is 20:00, the result is 23:30, or 00:30 the next day with DaylightSaving True.
    ''' </summary>
    Public Shared Function Iran_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Iran_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Iran_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Iran_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Iran_UtcNow_Date(False), DateFormat)
    End Function

    'Arabian
    Public Shared Property Arabian_UtcDifference As String
    ''' <summary>
    ''' The Arabian clock reads Arabian_UtcDifference, a third property separate from the Arab and
    ''' Arabic ones.
    ''' </summary>
    Public Shared Function Arabian_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Arabian_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Arabian_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Arabian_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Arabian_UtcNow_Date(False), DateFormat)
    End Function

    'Azerbaijan
    Public Shared Property Azerbaijan_UtcDifference As String
    ''' <summary>
    ''' The Azerbaijan clock moves forward by the converted offset, plus one hour when the caller
    ''' passes True.
    ''' </summary>
    Public Shared Function Azerbaijan_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Azerbaijan_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Azerbaijan_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Azerbaijan_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Azerbaijan_UtcNow_Date(False), DateFormat)
    End Function

    'Russian
    Public Shared Property Russian_UtcDifference As String
    ''' <summary>
    ''' The Russian clock reads Russian_UtcDifference. Ekaterinburg and Kaliningrad have their own
    ''' properties and are not derived from this one.
    ''' </summary>
    Public Shared Function Russian_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Russian_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Russian_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Russian_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Russian_UtcNow_Date(False), DateFormat)
    End Function

    'Port Louis
    Public Shared Property Port_Louis_UtcDifference As String
    ''' <summary>
    ''' The Port Louis clock has the same structure. Nothing here limits the offset, so any value
    ''' UtcDifferenceHours returns is applied as it is.
    ''' </summary>
    Public Shared Function Port_Louis_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Port_Louis_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Port_Louis_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Port_Louis_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Port_Louis_UtcNow_Date(False), DateFormat)
    End Function

    'Georgian
    Public Shared Property Georgian_UtcDifference As String
    ''' <summary>
    ''' The Georgian clock reads Georgian_UtcDifference, and Caucasus below reads its own setting
    ''' even though the regions are close.
    ''' </summary>
    Public Shared Function Georgian_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Georgian_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Georgian_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Georgian_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Georgian_UtcNow_Date(False), DateFormat)
    End Function

    'Caucasus
    Public Shared Property Caucasus_UtcDifference As String
    ''' <summary>
    ''' The Caucasus clock follows the same pattern as the others and depends only on
    ''' Caucasus_UtcDifference and the DaylightSaving flag.
    ''' </summary>
    Public Shared Function Caucasus_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Caucasus_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Caucasus_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Caucasus_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Caucasus_UtcNow_Date(False), DateFormat)
    End Function

    'Afghanistan
    Public Shared Property Afghanistan_UtcDifference As String
    ''' <summary>
    ''' Offsets that are not whole hours need a fractional string such as "4.5", written with
    ''' a dot as the decimal separator whatever the current culture.
    ''' </summary>
    Public Shared Function Afghanistan_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        ' The flag is compared to False, so the standard branch comes first and True falls into
        ' the Else branch.
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Afghanistan_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Afghanistan_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Afghanistan_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Afghanistan_UtcNow_Date(False), DateFormat)
    End Function

    'Pakistan
    Public Shared Property Pakistan_UtcDifference As String
    ''' <summary>
    ''' Example: if UtcNow is 20:15 and the Pakistan offset converts to 5, the result is 01:15 the
    ''' next day, shown as 01:15:00 AM.
    ''' </summary>
    Public Shared Function Pakistan_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Pakistan_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Pakistan_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Pakistan_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Pakistan_UtcNow_Date(False), DateFormat)
    End Function

    'Tashkent
    Public Shared Property Tashkent_UtcDifference As String
    ''' <summary>
    ''' The Tashkent clock reads Tashkent_UtcDifference on each call and holds no state between
    ''' calls.
    ''' </summary>
    Public Shared Function Tashkent_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Tashkent_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Tashkent_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Tashkent_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Tashkent_UtcNow_Date(False), DateFormat)
    End Function

    'India
    Public Shared Property India_UtcDifference As String
    ''' <summary>
    ''' If the India offset converts to 5.5 and UtcNow is 22:00, the result is 03:30 the next day,
    ''' or 04:30 in daylight mode.
    ''' </summary>
    Public Shared Function India_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(India_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(India_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function India_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(India_UtcNow_Date(False), DateFormat)
    End Function

    'Sri-Lanka
    Public Shared Property Sri_Lanka_UtcDifference As String
    ''' <summary>
    ''' The Sri Lanka clock reads Sri_Lanka_UtcDifference, a property separate from India's, so the
    ''' two can hold different values.
    ''' </summary>
    Public Shared Function Sri_Lanka_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Sri_Lanka_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Sri_Lanka_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Sri_Lanka_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Sri_Lanka_UtcNow_Date(False), DateFormat)
    End Function

    'Nepal
    Public Shared Property Nepal_UtcDifference As String
    ''' <summary>
    ''' A quarter-hour fraction also works. If UtcDifferenceHours returns 5.75, AddHours adds 5
    ''' hours 45 minutes.
    ''' </summary>
    Public Shared Function Nepal_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Nepal_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Nepal_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Nepal_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Nepal_UtcNow_Date(False), DateFormat)
    End Function

    'Central Asia
    Public Shared Property Central_Asia_UtcDifference As String
    ''' <summary>
    ''' The Central Asia clock applies the converted offset plus one optional hour in a single
    ''' shift.
    ''' </summary>
    Public Shared Function Central_Asia_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_Asia_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_Asia_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Central_Asia_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Central_Asia_UtcNow_Date(False), DateFormat)
    End Function

    'Dhaka
    Public Shared Property Dhaka_UtcDifference As String
    ''' <summary>
    ''' The Dhaka clock reads Dhaka_UtcDifference, which has the same form and role as every other
    ''' offset property in the class.
    ''' </summary>
    Public Shared Function Dhaka_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Dhaka_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Dhaka_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Dhaka_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Dhaka_UtcNow_Date(False), DateFormat)
    End Function

    'Ekaterinburg
    Public Shared Property Ekaterinburg_UtcDifference As String
    ''' <summary>
    ''' Example: if UtcNow is 18:00 and the Ekaterinburg offset converts to 5, the result is 23:00,
    ''' or 00:00 the next day in daylight mode.
    ''' </summary>
    Public Shared Function Ekaterinburg_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Ekaterinburg_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Ekaterinburg_UtcDifference) + 1)
        End If
    End Function
    Public Shared Function Ekaterinburg_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Ekaterinburg_UtcNow_Date(False), DateFormat)
    End Function

    'Myanmar
    Public Shared Property Myanmar_UtcDifference As String
    ''' <summary>
    ''' The Myanmar clock behaves like the others. A converted offset of 6.5 turns UtcNow 12:00 into
    ''' 18:30.
    ''' </summary>
    Public Shared Function Myanmar_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = False) As Date
        If DaylightSaving = False Then
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Myanmar_UtcDifference))
        Else
            Return DateTime.UtcNow.AddHours(UtcDifferenceHours(Myanmar_UtcDifference) + 1)
        End If
    End Function
    ''' <summary>
    ''' This is the last _String wrapper here. Like every other wrapper in this class it hard-codes
    ''' False, so only the _Date function can give daylight time.
    ''' </summary>
    Public Shared Function Myanmar_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Return Format(Myanmar_UtcNow_Date(False), DateFormat)
    End Function

    'SE Asia
    Public Shared Property SE_Asia_UtcDifference As String

End Class
