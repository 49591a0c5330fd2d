' Each world time zone gets a trio of shared members: a String property holding that zone's offset
' text, a _UtcNow_Date function and a _UtcNow_String function. The _UtcNow_Date function reads
' Date.UtcNow and adds the hours that UtcDifferenceHours yields for the stored text, plus one
' extra hour when daylight saving is asked for. The _UtcNow_String function formats the result of
' its zone's _UtcNow_Date. The offset properties are shared state for the whole process and must
' be assigned before their zone's functions are called, because nothing here gives them a value.
Partial Public Class MLClock
    Inherits MLClassInherit

    ''' <summary>
    ''' Formats the current Hawaiian time with the VB Format function, so the current culture
    ''' supplies day names, month names and the AM/PM designator. The default pattern gives a
    ''' 12-hour clock, so "hh" shows 01 to 12 and "tt" tells the two halves of the day apart.
    ''' </summary>
    Public Shared Function Hawaiian_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Hawaiian_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Stored as text and auto-implemented, so it starts as Nothing. It is read on every call to
    ''' Alaskan_UtcNow_Date, which means a change here affects every caller at once. What happens
    ''' with Nothing or unreadable text depends entirely on UtcDifferenceHours.
    ''' </summary>
    Public Shared Property Alaskan_UtcDifference As String
    ''' <summary>
    ''' Computes the Alaskan wall-clock time by shifting the current UTC instant. Date.UtcNow is
    ''' read fresh on each call, so two calls a moment apart give slightly different results.
    ''' AddHours keeps the Utc Kind on the returned value even though the clock has been shifted.
    ''' Converting it again with ToLocalTime or ToUniversalTime would therefore apply a second
    ''' offset.
    ''' </summary>
    Public Shared Function Alaskan_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        ' A Boolean parameter whose default is Nothing takes the value False. Leaving the argument
        ' out therefore lands in this branch and gives the standard offset.
        If DaylightSaving = False Then
            ' Example: if UtcDifferenceHours yields -9 and it is 20:00 UTC, the result is 11:00.
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Alaskan_UtcDifference))
        Else
            ' The daylight case adds one hour to the offset, which moves a negative offset toward
            ' zero. In the example above, -9 + 1 = -8 turns 20:00 UTC into 12:00.
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Alaskan_UtcDifference) + 1)
        End If

    End Function
    ''' <summary>
    ''' Calls Alaskan_UtcNow_Date with no argument, so the formatted text always uses the standard
    ''' offset without the daylight hour. A caller who needs the daylight form has to call the _Date
    ''' function and format the result itself.
    ''' </summary>
    Public Shared Function Alaskan_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Alaskan_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Baja_California_UtcDifference As String
    ''' <summary>
    ''' Uses the same pattern as the Alaskan function, reading its own Baja_California_UtcDifference
    ''' text. The two zones are independent: setting one property never changes another.
    ''' </summary>
    Public Shared Function Baja_California_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Baja_California_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Baja_California_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Baja_California_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Baja_California_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Pacific_UtcDifference As String
    ''' <summary>
    ''' Example: if UtcDifferenceHours yields -8, 06:00 UTC becomes 22:00 on the previous calendar
    ''' day. AddHours rolls the date back automatically, so the day and month in the formatted
    ''' string change along with the hour.
    ''' </summary>
    Public Shared Function Pacific_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Pacific_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Pacific_UtcDifference) + 1)
        End If

    End Function
    ''' <summary>
    ''' The DateFormat argument is a .NET custom date pattern passed straight to Format. An invalid
    ''' pattern is handled by Format, not by this code.
    ''' </summary>
    Public Shared Function Pacific_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Pacific_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property US_Mountain_UtcDifference As String
    ''' <summary>
    ''' Passing True gives the stored offset plus one hour. The flag is taken as given and is never
    ''' checked against any calendar date, so the caller decides when daylight saving applies.
    ''' </summary>
    Public Shared Function US_Mountain_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(US_Mountain_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(US_Mountain_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function US_Mountain_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(US_Mountain_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Mountain_Mexico_UtcDifference As String
    ''' <summary>
    ''' The offset text and the arithmetic are identical to those of the other Mountain entries.
    ''' Only the property read differs, so each zone's correctness depends only on its own stored
    ''' text.
    ''' </summary>
    Public Shared Function Mountain_Mexico_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Mountain_Mexico_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Mountain_Mexico_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Mountain_Mexico_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Mountain_Mexico_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Mountain_UtcDifference As String
    ''' <summary>
    ''' If UtcDifferenceHours yields -7, then 03:00 UTC gives 20:00 the day before, or 21:00 with
    ''' DaylightSaving set to True.
    ''' </summary>
    Public Shared Function Mountain_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Mountain_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Mountain_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Mountain_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Mountain_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Central_America_UtcDifference As String
    ''' <summary>
    ''' Follows the same shift as the zones above. If the helper yields -6, 12:00 UTC becomes 06:00,
    ''' and 07:00 with the daylight flag.
    ''' </summary>
    Public Shared Function Central_America_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Central_America_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Central_America_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Central_America_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Central_America_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Central_UtcDifference As String
    ''' <summary>
    ''' The Central, Central_Mexico and Canada_Central entries each have their own property. Giving
    ''' them equal offset text makes them return equal times, but nothing here keeps them in sync.
    ''' </summary>
    Public Shared Function Central_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Central_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Central_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Central_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Central_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Central_Mexico_UtcDifference As String
    Public Shared Function Central_Mexico_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Central_Mexico_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Central_Mexico_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Central_Mexico_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Central_Mexico_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Canada_Central_UtcDifference As String
    ''' <summary>
    ''' Same computation, reading Canada_Central_UtcDifference. An offset of zero (for example, text
    ''' the helper maps to 0) returns Date.UtcNow unchanged, or one hour later when DaylightSaving
    ''' is True.
    ''' </summary>
    Public Shared Function Canada_Central_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Canada_Central_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Canada_Central_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Canada_Central_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Canada_Central_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property SA_Pacific_UtcDifference As String
    ''' <summary>
    ''' Example: with a helper result of -5, 04:00 UTC becomes 23:00 on the previous day. The
    ''' daylight flag makes it 00:00 on the same UTC day.
    ''' </summary>
    Public Shared Function SA_Pacific_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(SA_Pacific_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(SA_Pacific_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function SA_Pacific_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(SA_Pacific_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Eastern_UtcDifference As String
    ''' <summary>
    ''' Computes Eastern time from Eastern_UtcDifference. The US_Eastern entry below reads a
    ''' different property, so the two can differ.
    ''' </summary>
    Public Shared Function Eastern_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Eastern_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Eastern_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Eastern_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Eastern_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property US_Eastern_UtcDifference As String
    ''' <summary>
    ''' Same shift, reading US_Eastern_UtcDifference. This zone has a _Date function only, so
    ''' formatting is left to the caller.
    ''' </summary>
    Public Shared Function US_Eastern_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(US_Eastern_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(US_Eastern_UtcDifference) + 1)
        End If

    End Function

    ''' <summary>
    ''' AddHours takes a Double, so a fractional offset shifts minutes as well. For example, a
    ''' helper result of -4.5 turns 10:00 UTC into 05:30.
    ''' </summary>
    Public Shared Property Caracas_UtcDifference As String
    Public Shared Function Caracas_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Caracas_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Caracas_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Caracas_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Caracas_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Asuncion_UtcDifference As String
    ''' <summary>
    ''' Same computation, reading Asuncion_UtcDifference. The daylight hour is added after
    ''' UtcDifferenceHours returns, so the stored text should hold the standard offset only, or the
    ''' hour would be counted twice.
    ''' </summary>
    Public Shared Function Asuncion_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Asuncion_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Asuncion_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Asuncion_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Asuncion_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Atlantic_UtcDifference As String
    ''' <summary>
    ''' If the helper yields -4, 02:00 UTC becomes 22:00 the previous day, or 23:00 with the
    ''' daylight flag.
    ''' </summary>
    Public Shared Function Atlantic_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Atlantic_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Atlantic_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Atlantic_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Atlantic_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Cuiaba_UtcDifference As String
    Public Shared Function Cuiaba_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Cuiaba_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Cuiaba_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Cuiaba_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Cuiaba_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property SA_Western_UtcDifference As String
    Public Shared Function SA_Western_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(SA_Western_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(SA_Western_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function SA_Western_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(SA_Western_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Pacific_SA_UtcDifference As String
    Public Shared Function Pacific_SA_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Pacific_SA_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Pacific_SA_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Pacific_SA_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Pacific_SA_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Holds Newfoundland's offset text. The result only carries the half-hour if
    ''' UtcDifferenceHours returns a fractional number for this text.
    ''' </summary>
    Public Shared Property Newfoundland_UtcDifference As String
    ''' <summary>
    ''' Example: a helper result of -3.5 turns 20:00 UTC into 16:30.
    ''' </summary>
    Public Shared Function Newfoundland_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Newfoundland_UtcDifference))
        Else
            ' With daylight saving, -3.5 + 1 = -2.5, so 20:00 UTC gives 17:30 and the half-hour is
            ' kept.
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Newfoundland_UtcDifference) + 1)
        End If

    End Function
    ''' <summary>
    ''' Formats the standard-offset Newfoundland time. With the default pattern, 16:30 is shown as
    ''' 04:30:00 with the culture's afternoon designator.
    ''' </summary>
    Public Shared Function Newfoundland_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Newfoundland_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Same shift, reading E_South_America_UtcDifference. A helper result of -3 maps 01:00 UTC to
    ''' 22:00 of the previous day.
    ''' </summary>
    Public Shared Property E_South_America_UtcDifference As String
    Public Shared Function E_South_America_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(E_South_America_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(E_South_America_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function E_South_America_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(E_South_America_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Buenos_Aires_UtcDifference As String
    ''' <summary>
    ''' Buenos Aires uses its own property, even if its text matches E_South_America, Cayenne or
    ''' Salvador. Each zone is read and shifted on its own.
    ''' </summary>
    Public Shared Function Buenos_Aires_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Buenos_Aires_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Buenos_Aires_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Buenos_Aires_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Buenos_Aires_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Same pattern, reading Cayenne_UtcDifference. Like every _Date function here, it returns a
    ''' Date value and not a string, so callers can compare or subtract the results directly.
    ''' </summary>
    Public Shared Property Cayenne_UtcDifference As String
    Public Shared Function Cayenne_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Cayenne_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Cayenne_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Cayenne_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Cayenne_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Greenland_UtcDifference As String
    Public Shared Function Greenland_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Greenland_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Greenland_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Greenland_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Greenland_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Same shift, reading Montevideo_UtcDifference. With a helper result of -3 and DaylightSaving
    ''' True, the offset used is -2.
    ''' </summary>
    Public Shared Property Montevideo_UtcDifference As String
    Public Shared Function Montevideo_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Montevideo_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Montevideo_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Montevideo_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Montevideo_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Salvador_UtcDifference As String
    Public Shared Function Salvador_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Salvador_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Salvador_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Salvador_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Salvador_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Same pattern, reading Coordinated_Universal_Time_02_UtcDifference. If the helper yields -2,
    ''' then 00:30 UTC becomes 22:30 on the previous day.
    ''' </summary>
    Public Shared Property Coordinated_Universal_Time_02_UtcDifference As String
    Public Shared Function Coordinated_Universal_Time_02_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_02_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_02_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Coordinated_Universal_Time_02_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Coordinated_Universal_Time_02_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Reads Mid_Atlantic_UtcDifference independently of the _02 entry above, even when both hold
    ''' the same text.
    ''' </summary>
    Public Shared Property Mid_Atlantic_UtcDifference As String
    Public Shared Function Mid_Atlantic_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Mid_Atlantic_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Mid_Atlantic_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Mid_Atlantic_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Mid_Atlantic_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Azores_UtcDifference As String
    Public Shared Function Azores_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Azores_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Azores_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Azores_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Azores_UtcNow_Date(), DateFormat)

    End Function

    Public Shared Property Cape_Verde_UtcDifference As String
    Public Shared Function Cape_Verde_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Cape_Verde_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Cape_Verde_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Cape_Verde_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Cape_Verde_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' For a zero offset, as with Casablanca, GMT or Greenwich text that the helper maps to 0, the
    ''' standard branch returns the UTC time itself. The daylight branch adds exactly one hour.
    ''' </summary>
    Public Shared Property Casablanca_UtcDifference As String
    Public Shared Function Casablanca_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Casablanca_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Casablanca_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Casablanca_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Casablanca_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Reads Coordinated_Universal_Time_UtcDifference. With text that maps to 0 and the default
    ''' argument, the result equals Date.UtcNow at the moment of the call.
    ''' </summary>
    Public Shared Property Coordinated_Universal_Time_UtcDifference As String
    Public Shared Function Coordinated_Universal_Time_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Coordinated_Universal_Time_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Coordinated_Universal_Time_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Same computation, reading GMT_UtcDifference. This result can differ from Greenwich below
    ''' only through the two properties' text or the daylight flag passed in.
    ''' </summary>
    Public Shared Property GMT_UtcDifference As String
    Public Shared Function GMT_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(GMT_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(GMT_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function GMT_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(GMT_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Same pattern, reading Greenwich_UtcDifference. Example: with offset 0 and DaylightSaving
    ''' True, 23:30 UTC becomes 00:30 on the next day.
    ''' </summary>
    Public Shared Property Greenwich_UtcDifference As String
    Public Shared Function Greenwich_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Greenwich_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(Greenwich_UtcDifference) + 1)
        End If

    End Function
    Public Shared Function Greenwich_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(Greenwich_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Holds the offset text that W_Europe_UtcNow_Date reads on every call.
    ''' </summary>
    Public Shared Property W_Europe_UtcDifference As String
    ''' <summary>
    ''' Example: if the helper yields 1, 23:00 UTC becomes 00:00 on the next day, or 01:00 with the
    ''' daylight flag. In that case, the offset used is 1 + 1 = 2.
    ''' </summary>
    Public Shared Function W_Europe_UtcNow_Date(Optional ByVal DaylightSaving As Boolean = Nothing) As Date

        If DaylightSaving = False Then
            Return Date.UtcNow.AddHours(UtcDifferenceHours(W_Europe_UtcDifference))
        Else
            Return Date.UtcNow.AddHours(UtcDifferenceHours(W_Europe_UtcDifference) + 1)
        End If

    End Function
    ''' <summary>
    ''' Formats W_Europe_UtcNow_Date called without the flag, so the string always reflects the
    ''' standard one-step shift.
    ''' </summary>
    Public Shared Function W_Europe_UtcNow_String(Optional ByVal DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String

        Return Format(W_Europe_UtcNow_Date(), DateFormat)

    End Function

    ''' <summary>
    ''' Shared offset text for Central Europe, auto-implemented like the other offset properties. It
    ''' starts as Nothing until some caller assigns it.
    ''' </summary>
    Public Shared Property Central_Europe_UtcDifference As String

End Class
