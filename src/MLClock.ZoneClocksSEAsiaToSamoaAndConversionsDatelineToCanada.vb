' Gives the current wall-clock time for a set of zones in two different ways. In the first group,
' each zone stores its offset from UTC as a Shared String property. UtcDifferenceHours turns that
' string into an hour count, which is added to DateTime.UtcNow, plus one more hour only when the
' caller passes DaylightSaving True. Each _String companion calls its _Date counterpart with False
' and formats the result. The second group ignores those properties and has TimeZoneInfo convert a
' local time into a named system zone, so daylight rules there come from the operating system's
' zone data. The offset properties must be set before the first group is used, and because they
' are Shared, a value set by one caller is seen by every caller.
Partial Public Class MLClock
    Inherits MLClassInherit

    ''' <summary>
    ''' SE_Asia Clock
    ''' </summary>
    Public Shared Function SE_Asia_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        ' The daylight flag is taken on the caller's word. Nothing here checks whether the zone is
        ' actually in its summer period, so True always shifts the result by exactly one extra
        ' hour.
        If DaylightSaving = False Then
            ' AddHours takes a Double, so a fractional value from UtcDifferenceHours keeps its
            ' minutes: 5.5 adds 5 hours 30 minutes. With UtcNow at 23:30 and a value of 7, the
            ' result is 06:30, because AddHours rolls the date over to the next day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(SE_Asia_UtcDifference))
        Else
            ' The +1 is added to the hour count before AddHours runs. With a value of 7 and UtcNow
            ' at 23:30, this branch gives 07:30 the next day instead of 06:30.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(SE_Asia_UtcDifference) + 1)
        End If
        ' AddHours keeps the Kind of DateTime.UtcNow, so the returned value is still marked Utc
        ' even though its clock reading is the zone's local time. Code that converts by Kind would
        ' therefore treat it as UTC and shift it again.
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' SE_Asia Clock
    ''' </summary>
    Public Shared Function SE_Asia_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        ' False is passed explicitly, so the string form never includes the daylight hour. A
        ' caller who needs that hour must format the result of SE_Asia_UtcNow_Date(True) instead.
        Dim DateNow As DateTime = SE_Asia_UtcNow_Date(False)
        ' Visual Basic's Format treats DateFormat as a .NET date pattern under the current
        ' culture. In the default pattern, ddd is the abbreviated day name, MMM the abbreviated
        ' month name, hh the 12-hour hour and tt the AM/PM designator, so 15:07:09 appears as
        ' 03:07:09 PM.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' N_Central_Asia Clock
    ''' </summary>
    Public Shared Property N_Central_Asia_UtcDifference As String

    ''' <summary>
    ''' N_Central_Asia Clock
    ''' </summary>
    Public Shared Function N_Central_Asia_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' N_Central_Asia_UtcDifference is read at call time, so a change to that shared
            ' property takes effect on the very next call; there is no cached offset to clear.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(N_Central_Asia_UtcDifference))
        Else
            ' This branch follows the same rule as the standard branch, but one hour later; the
            ' two branches differ only in the added 1.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(N_Central_Asia_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' N_Central_Asia Clock
    ''' </summary>
    Public Shared Function N_Central_Asia_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = N_Central_Asia_UtcNow_Date(False)
        ' DateFormat is passed straight to Format, so a caller pattern using HH shows 15:07:09
        ' where the default hh plus tt shows 03:07:09 PM.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' China Clock
    ''' </summary>
    Public Shared Property China_UtcDifference As String

    ''' <summary>
    ''' China Clock
    ''' </summary>
    Public Shared Function China_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Each call reads DateTime.UtcNow afresh. Two calls, such as the _Date form followed
            ' by the _String form, can therefore differ by the time that passed between them.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(China_UtcDifference))
        Else
            ' With DaylightSaving True, the hour count is one higher than the stored offset gives:
            ' a stored offset worth 8 hours adds 9.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(China_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' China Clock
    ''' </summary>
    Public Shared Function China_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = China_UtcNow_Date(False)
        ' Day and month names come from the current culture, so the same DateFormat can yield
        ' different text on machines with different regional settings.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' North_Asia Clock
    ''' </summary>
    Public Shared Property North_Asia_UtcDifference As String

    ''' <summary>
    ''' North_Asia Clock
    ''' </summary>
    Public Shared Function North_Asia_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Whatever UtcDifferenceHours yields for North_Asia_UtcDifference is the whole shift.
            ' A negative result moves the clock back from UTC in the same way that a positive one
            ' moves it forward.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(North_Asia_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(North_Asia_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' North_Asia Clock
    ''' </summary>
    Public Shared Function North_Asia_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = North_Asia_UtcNow_Date(False)
        ' The text is built from a fresh call to North_Asia_UtcNow_Date, so it follows that
        ' method's offset rule and never includes the daylight hour.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Singapore Clock
    ''' </summary>
    Public Shared Property Singapore_UtcDifference As String

    ''' <summary>
    ''' Singapore Clock
    ''' </summary>
    Public Shared Function Singapore_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Singapore's offset is read only from Singapore_UtcDifference. Zones that share an
            ' offset still keep separate properties, so each one must be set on its own.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Singapore_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Singapore_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Singapore Clock
    ''' </summary>
    Public Shared Function Singapore_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Singapore_UtcNow_Date(False)
        ' The default pattern puts literal commas and hyphens around the date parts, so the output
        ' is this fixed layout rather than a culture's standard long date format.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' W_Australia Clock
    ''' </summary>
    Public Shared Property W_Australia_UtcDifference As String

    ''' <summary>
    ''' W_Australia Clock
    ''' </summary>
    Public Shared Function W_Australia_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' A result that crosses midnight also changes the day. With UtcNow at 20:00 and 8
            ' hours added, the result reads 04:00, and the ddd part of the string form shows the
            ' next day's name.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(W_Australia_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(W_Australia_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' W_Australia Clock
    ''' </summary>
    Public Shared Function W_Australia_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = W_Australia_UtcNow_Date(False)
        ' The string form has no DaylightSaving parameter, so the zone's text output always
        ' follows the stored offset alone.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Taipei Clock
    ''' </summary>
    Public Shared Property Taipei_UtcDifference As String

    ''' <summary>
    ''' Taipei Clock
    ''' </summary>
    Public Shared Function Taipei_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' The UtcNow reading is not rounded: seconds and fractions carry through unchanged,
            ' and only the hours are shifted.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Taipei_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Taipei_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Taipei Clock
    ''' </summary>
    Public Shared Function Taipei_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Taipei_UtcNow_Date(False)
        ' The default pattern carries no zone or offset specifier, so the returned text does not
        ' say which zone it belongs to.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Ulaanbaatar Clock
    ''' </summary>
    Public Shared Property Ulaanbaatar_UtcDifference As String

    ''' <summary>
    ''' Ulaanbaatar Clock
    ''' </summary>
    Public Shared Function Ulaanbaatar_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Both branches call UtcDifferenceHours on the same property. However a missing or
            ' malformed Ulaanbaatar_UtcDifference is handled there, it is handled the same way on
            ' either path.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Ulaanbaatar_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Ulaanbaatar_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Ulaanbaatar Clock
    ''' </summary>
    Public Shared Function Ulaanbaatar_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Ulaanbaatar_UtcNow_Date(False)
        ' The returned string is produced only from this zone's _Date method, so changing
        ' Ulaanbaatar_UtcDifference changes both forms together.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' North_Asia_East Clock
    ''' </summary>
    Public Shared Property North_Asia_East_UtcDifference As String

    ''' <summary>
    ''' North_Asia_East Clock
    ''' </summary>
    Public Shared Function North_Asia_East_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' With UtcDifferenceHours yielding 9 and UtcNow at 14:00, this gives 23:00 the same
            ' day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(North_Asia_East_UtcDifference))
        Else
            ' In the same case, the extra hour gives 10 hours and a reading of 00:00 on the next
            ' day, so a one-hour flag can also change the date.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(North_Asia_East_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' North_Asia_East Clock
    ''' </summary>
    Public Shared Function North_Asia_East_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = North_Asia_East_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Japan Clock
    ''' </summary>
    Public Shared Property Japan_UtcDifference As String

    ''' <summary>
    ''' Japan Clock
    ''' </summary>
    Public Shared Function Japan_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Japan_UtcDifference is public and writable, so any code may replace it between
            ' calls, and results always follow the latest value.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Japan_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Japan_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Japan Clock
    ''' </summary>
    Public Shared Function Japan_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Japan_UtcNow_Date(False)
        ' Only the clock reading is formatted; the offset used to produce it is not shown in the
        ' text.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Korea Clock
    ''' </summary>
    Public Shared Property Korea_UtcDifference As String

    ''' <summary>
    ''' Korea Clock
    ''' </summary>
    Public Shared Function Korea_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' The shift is applied to the whole DateTime, so the date, hour and minute all come
            ' from UtcNow moved by the derived hours.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Korea_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Korea_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Korea Clock
    ''' </summary>
    Public Shared Function Korea_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Korea_UtcNow_Date(False)
        ' Callers that pass no DateFormat get the 12-hour default with an AM/PM marker, not a
        ' 24-hour clock.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Cen_Australia Clock
    ''' </summary>
    Public Shared Property Cen_Australia_UtcDifference As String

    ''' <summary>
    ''' Cen_Australia Clock
    ''' </summary>
    Public Shared Function Cen_Australia_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Half-hour offsets survive only if UtcDifferenceHours yields a fractional number:
            ' AddHours(9.5) adds 9 hours 30 minutes, while a whole-number result would leave the
            ' half hour out.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Cen_Australia_UtcDifference))
        Else
            ' The daylight hour is a whole hour added on top of the base, so a base of 9.5 becomes
            ' 10.5 and the minutes part stays unchanged.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Cen_Australia_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Cen_Australia Clock
    ''' </summary>
    Public Shared Function Cen_Australia_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Cen_Australia_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' AUS_Central Clock
    ''' </summary>
    Public Shared Property AUS_Central_UtcDifference As String

    ''' <summary>
    ''' AUS_Central Clock
    ''' </summary>
    Public Shared Function AUS_Central_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' AUS_Central_UtcDifference is a separate property from Cen_Australia_UtcDifference,
            ' so the two clocks can differ if their strings differ, even for neighbouring regions.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(AUS_Central_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(AUS_Central_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' AUS_Central Clock
    ''' </summary>
    Public Shared Function AUS_Central_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = AUS_Central_UtcNow_Date(False)
        ' The format is applied once to a single DateTime, so every part of the text comes from
        ' the same instant.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' E_Australia Clock
    ''' </summary>
    Public Shared Property E_Australia_UtcDifference As String

    ''' <summary>
    ''' E_Australia Clock
    ''' </summary>
    Public Shared Function E_Australia_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' E_Australia_UtcDifference is read each time, so setting it during program start-up
            ' before any clock is shown keeps every reading consistent.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(E_Australia_UtcDifference))
        Else
            ' With DaylightSaving True and a base of 10, 11 hours are added: UtcNow at 13:30 reads
            ' 00:30 on the next day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(E_Australia_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' E_Australia Clock
    ''' </summary>
    Public Shared Function E_Australia_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = E_Australia_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' AUS_Eastern Clock
    ''' </summary>
    Public Shared Property AUS_Eastern_UtcDifference As String

    ''' <summary>
    ''' AUS_Eastern Clock
    ''' </summary>
    Public Shared Function AUS_Eastern_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' AUS_Eastern uses its own property rather than E_Australia's, so two Australian
            ' clocks can run with different offsets if their strings differ.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(AUS_Eastern_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(AUS_Eastern_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' AUS_Eastern Clock
    ''' </summary>
    Public Shared Function AUS_Eastern_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = AUS_Eastern_UtcNow_Date(False)
        ' As with every _String method in this group, the text always uses the standard offset,
        ' whatever daylight setting a caller uses with the _Date form.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' West_Pacific Clock
    ''' </summary>
    Public Shared Property West_Pacific_UtcDifference As String

    ''' <summary>
    ''' West_Pacific Clock
    ''' </summary>
    Public Shared Function West_Pacific_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' If AddHours would move the value outside the DateTime range, it throws
            ' ArgumentOutOfRangeException. Starting from the current UTC time, that happens only
            ' for an extremely large hour count.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(West_Pacific_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(West_Pacific_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' West_Pacific Clock
    ''' </summary>
    Public Shared Function West_Pacific_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = West_Pacific_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Tasmania Clock
    ''' </summary>
    Public Shared Property Tasmania_UtcDifference As String

    ''' <summary>
    ''' Tasmania Clock
    ''' </summary>
    Public Shared Function Tasmania_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Tasmania's reading depends only on Tasmania_UtcDifference and the flag. No system
            ' time zone data is consulted, unlike the conversion methods later in this class.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Tasmania_UtcDifference))
        Else
            ' The caller decides when the daylight hour applies; the method keeps no record of the
            ' previous setting between calls.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Tasmania_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Tasmania Clock
    ''' </summary>
    Public Shared Function Tasmania_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Tasmania_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Yakutsk Clock
    ''' </summary>
    Public Shared Property Yakutsk_UtcDifference As String

    ''' <summary>
    ''' Yakutsk Clock
    ''' </summary>
    Public Shared Function Yakutsk_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Yakutsk_UtcDifference is read only here and in the other branch; no other method in
            ' this group touches it.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Yakutsk_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Yakutsk_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Yakutsk Clock
    ''' </summary>
    Public Shared Function Yakutsk_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Yakutsk_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Central_Pacific Clock
    ''' </summary>
    Public Shared Property Central_Pacific_UtcDifference As String

    ''' <summary>
    ''' Central_Pacific Clock
    ''' </summary>
    Public Shared Function Central_Pacific_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' With a base of 11 and UtcNow at 12:00, the result is 23:00. With the daylight hour
            ' it is 00:00 on the next day, so the date part changes.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_Pacific_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Central_Pacific_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Central_Pacific Clock
    ''' </summary>
    Public Shared Function Central_Pacific_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Central_Pacific_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Vladivostok Clock
    ''' </summary>
    Public Shared Property Vladivostok_UtcDifference As String

    ''' <summary>
    ''' Vladivostok Clock
    ''' </summary>
    Public Shared Function Vladivostok_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' A reading of Vladivostok time is just UtcNow shifted by whole or fractional hours;
            ' the date changes only when the shift crosses midnight.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Vladivostok_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Vladivostok_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Vladivostok Clock
    ''' </summary>
    Public Shared Function Vladivostok_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Vladivostok_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' New_Zealand Clock
    ''' </summary>
    Public Shared Property New_Zealand_UtcDifference As String

    ''' <summary>
    ''' New_Zealand Clock
    ''' </summary>
    Public Shared Function New_Zealand_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' The result can move a full day ahead of UTC's date: a base of 12 with UtcNow at
            ' 13:00 reads 01:00 on the next day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(New_Zealand_UtcDifference))
        Else
            ' With the daylight hour, that base becomes 13 and the same UtcNow reads 02:00 the
            ' next day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(New_Zealand_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' New_Zealand Clock
    ''' </summary>
    Public Shared Function New_Zealand_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = New_Zealand_UtcNow_Date(False)
        ' Format applies DateFormat under the current culture, so the New_Zealand text uses the
        ' local machine's day and month names, not those of the zone itself.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Coordinated_Universal_Time_12 Clock
    ''' </summary>
    Public Shared Property Coordinated_Universal_Time_12_UtcDifference As String

    ''' <summary>
    ''' Coordinated_Universal_Time_12 Clock
    ''' </summary>
    Public Shared Function Coordinated_Universal_Time_12_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' A negative offset moves the clock back across midnight: with a value of -12 and
            ' UtcNow at 10:00, the result is 22:00 on the previous day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_12_UtcDifference))
        Else
            ' Adding 1 to a negative base brings the clock forward, so -12 becomes -11 and the
            ' same UtcNow reads 23:00 on the previous day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Coordinated_Universal_Time_12_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Coordinated_Universal_Time_12 Clock
    ''' </summary>
    Public Shared Function Coordinated_Universal_Time_12_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Coordinated_Universal_Time_12_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Fiji Clock
    ''' </summary>
    Public Shared Property Fiji_UtcDifference As String

    ''' <summary>
    ''' Fiji Clock
    ''' </summary>
    Public Shared Function Fiji_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Fiji_UtcDifference must be set before use, like the other offset properties; the
            ' property starts as Nothing until something assigns it.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Fiji_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Fiji_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Fiji Clock
    ''' </summary>
    Public Shared Function Fiji_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Fiji_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Magadan Clock
    ''' </summary>
    Public Shared Property Magadan_UtcDifference As String

    ''' <summary>
    ''' Magadan Clock
    ''' </summary>
    Public Shared Function Magadan_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Magadan's reading has the same form as every other zone here: the current UTC time
            ' plus the derived hours, with no lookup of system zone rules.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Magadan_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Magadan_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Magadan Clock
    ''' </summary>
    Public Shared Function Magadan_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Magadan_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Tonga Clock
    ''' </summary>
    Public Shared Property Tonga_UtcDifference As String

    ''' <summary>
    ''' Tonga Clock
    ''' </summary>
    Public Shared Function Tonga_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' An hour count above 12 is accepted by AddHours just like any other: 13 with UtcNow
            ' at 12:00 gives 01:00 on the next day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Tonga_UtcDifference))
        Else
            ' With the flag set, 13 becomes 14, so the same UtcNow reads 02:00 on the next day.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Tonga_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Tonga Clock
    ''' </summary>
    Public Shared Function Tonga_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Tonga_UtcNow_Date(False)
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Samoa Clock
    ''' </summary>
    Public Shared Property Samoa_UtcDifference As String

    ''' <summary>
    ''' Samoa Clock
    ''' </summary>
    Public Shared Function Samoa_UtcNow_Date(Optional DaylightSaving As Boolean = False) As DateTime
        Dim DateTimeUtcNow As DateTime
        If DaylightSaving = False Then
            ' Samoa_UtcDifference is the only zone-specific input. Setting it to a different
            ' string changes the result at once, with no check that the value fits any real zone.
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Samoa_UtcDifference))
        Else
            DateTimeUtcNow = DateTime.UtcNow.AddHours(UtcDifferenceHours(Samoa_UtcDifference) + 1)
        End If
        Return DateTimeUtcNow
    End Function

    ''' <summary>
    ''' Samoa Clock
    ''' </summary>
    Public Shared Function Samoa_UtcNow_String(Optional DateFormat As String = "ddd, dd-MMM-yyyy , hh:mm:ss tt") As String
        Dim DateNow As DateTime = Samoa_UtcNow_Date(False)
        ' The string form inherits the standard-offset reading, so it may be an hour behind a
        ' _Date(True) result for the same zone.
        Dim DateNowFormatted As String = Format(DateNow, DateFormat)
        Return DateNowFormatted
    End Function

    ''' <summary>
    ''' Dateline Standard Clock
    ''' </summary>
    Public Shared Function DatelineStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' The id names a system time zone, which TimeZoneInfo looks up on every call. If the
        ' machine has no zone with this id, the call throws TimeZoneNotFoundException.
        Dim TimeZoneDefined As String = "Dateline Standard Time"
        ' An omitted CurrentD is DateTime.MinValue, the same value as Nothing, so explicitly
        ' passing DateTime.MinValue is also treated as a request for the current time.
        If CurrentD = Nothing Then
            ' DateTime.Now has Kind Local, which matches the local source id, and the library
            ' applies the target zone's own daylight rules instead of a caller flag.
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            ' CurrentD is read as a local time. The library throws ArgumentException if its Kind
            ' is Utc while the local zone is not UTC, and also for a value that falls in the hour
            ' skipped when local clocks spring forward. An ambiguous autumn hour is treated as
            ' standard time.
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' UTC-11 Standard Clock
    ''' </summary>
    Public Shared Function Coordinated_Universal_Time_11StandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' "UTC-11" is passed to the lookup as a system zone id, not parsed here as an offset.
        Dim TimeZoneDefined As String = "UTC-11"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            ' The target zone's rules decide the result, so a CurrentD in a different season may
            ' show a different gap from local time than the current moment does.
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Hawaiian Standard Clock
    ''' </summary>
    Public Shared Function HawaiianStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' The conversion uses the machine's zone data for this id, so its output follows whatever
        ' rules that data defines for the zone.
        Dim TimeZoneDefined As String = "Hawaiian Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Alaskan Standard Clock
    ''' </summary>
    Public Shared Function AlaskanStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' Passing a CurrentD instead of leaving it out lets the caller convert a past or future
        ' local moment rather than the present.
        Dim TimeZoneDefined As String = "Alaskan Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Pacific_Mexico Standard Clock
    ''' </summary>
    Public Shared Function Pacific_MexicoStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' The parenthesised text is part of the id and is passed to the lookup exactly as written.
        Dim TimeZoneDefined As String = "Pacific Standard Time (Mexico)"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Pacific Standard Clock
    ''' </summary>
    Public Shared Function PacificStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' The source is always the machine's local zone, so the same CurrentD can give different
        ' results on machines with different local settings.
        Dim TimeZoneDefined As String = "Pacific Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' US_Mountain Standard Clock
    ''' </summary>
    Public Shared Function US_MountainStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' "US Mountain Standard Time" and "Mountain Standard Time" below are separate ids, each
        ' converted by its own method.
        Dim TimeZoneDefined As String = "US Mountain Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Mountain_Mexico Standard Clock
    ''' </summary>
    Public Shared Function Mountain_MexicoStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' Apart from this id, the method matches the other conversions in this group, so a typo
        ' here shows up only as TimeZoneNotFoundException at run time.
        Dim TimeZoneDefined As String = "Mountain Standard Time (Mexico)"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Mountain Standard Clock
    ''' </summary>
    Public Shared Function MountainStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' When CurrentD is left out, the current local time is read once, then converted to this
        ' zone.
        Dim TimeZoneDefined As String = "Mountain Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Central_America Standard Clock
    ''' </summary>
    Public Shared Function Central_AmericaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' Each conversion first converts to UTC using the local zone's rules, then to the target
        ' zone, so both zones' daylight periods can affect the result.
        Dim TimeZoneDefined As String = "Central America Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Central Standard Clock
    ''' </summary>
    Public Shared Function CentralStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' If the local machine is itself set to this zone, the conversion returns the same clock
        ' reading it was given.
        Dim TimeZoneDefined As String = "Central Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Central_Mexico Standard Clock
    ''' </summary>
    Public Shared Function Central_MexicoStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' "(Mexico)" keeps this id apart from "Central Standard Time" above; the two may follow
        ' different daylight rules in the system data.
        Dim TimeZoneDefined As String = "Central Standard Time (Mexico)"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

    ''' <summary>
    ''' Canada Central Standard Clock
    ''' </summary>
    Public Shared Function Canada_CentralStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' This id is looked up like the others, and the result is a DateTime holding the target
        ' zone's clock reading for the local moment given.
        Dim TimeZoneDefined As String = "Canada Central Standard Time"
        If CurrentD = Nothing Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, TimeZoneDefined)
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, TimeZoneDefined)
        End If
    End Function

End Class
