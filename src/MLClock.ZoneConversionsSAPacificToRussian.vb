' Converts a moment from the server's local time zone into one of many named time zones, with one
' shared function per target zone, from SA Pacific through Russian Standard Time. Every function
' has the same two-branch shape: an omitted argument or DateTime.MinValue is replaced by
' DateTime.Now, and any other value is converted as given. Both branches hand the work to
' TimeZoneInfo.ConvertTimeBySystemTimeZoneId, with TimeZoneInfo.Local.Id as the source and a
' quoted zone ID as the target. The functions share no state and none calls another, so they can
' be called in any order. Offsets and daylight-saving rules come from the system's zone data at
' call time, so the same input can give different results on servers with different local zones.
Imports EASendMail
Imports DevExpress.Web.ASPxTabControl

Imports DevExpress.Web.ASPxEditors
Imports DevExpress.Web.ASPxUploadControl

Partial Public Class MLClock
    Inherits MLClassInherit


    ''' <summary>
    ''' Converts CurrentD, read as local wall-clock time, into "SA Pacific Standard Time". The
    ''' result is the input shifted by the target offset minus the local offset at that instant:
    ''' with the local zone at UTC+1 and a target at UTC-5, 12:00 becomes 06:00.
    ''' </summary>
    Public Shared Function SA_PacificStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        ' An omitted argument is Nothing, which for a DateTime is DateTime.MinValue, so this test
        ' doubles as the "no value" check. An explicit MinValue of any Kind also lands here,
        ' because DateTime equality compares only ticks.
        If CurrentD = DateTime.MinValue Then
            ' DateTime.Now has Kind Local, which matches the local source zone, so this branch
            ' passes the library's Kind check. The clock is read once per call, so back-to-back
            ' calls to sibling functions can see slightly different instants.
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "SA Pacific Standard Time")
        Else
            ' The library refuses a caller's value whose Kind is Utc with ArgumentException unless
            ' the local zone is itself UTC. It also refuses a local time inside a spring-forward
            ' gap as invalid, and it reads an ambiguous fall-back time as standard time.
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "SA Pacific Standard Time")
        End If
    End Function

    ''' <summary>
    ''' "Eastern Standard Time" and the "US Eastern Standard Time" entry below are separate zone IDs
    ''' with their own rules. Swapping one function for the other can shift results around
    ''' daylight-saving changes.
    ''' </summary>
    Public Shared Function EasternStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Eastern Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Eastern Standard Time")
        End If
    End Function

    ''' <summary>
    ''' The quoted ID, not the function name, selects the zone. Renaming a function is harmless, but
    ''' editing the string changes behavior for every caller.
    ''' </summary>
    Public Shared Function US_EasternStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "US Eastern Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "US Eastern Standard Time")
        End If
    End Function

    ''' <summary>
    ''' If this ID is not in the machine's zone data, the library throws TimeZoneNotFoundException
    ''' on every call, including the parameterless one, and nothing in this function catches it.
    ''' </summary>
    Public Shared Function VenezuelaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Venezuela Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Venezuela Standard Time")
        End If
    End Function

    ''' <summary>
    ''' The target's daylight-saving rules are looked up from system data at call time, so the same
    ''' input can give a different output after the operating system's zone data changes.
    ''' </summary>
    Public Shared Function ParaguayStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Paraguay Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Paraguay Standard Time")
        End If
    End Function

    ''' <summary>
    ''' Suppose the local zone is UTC and the target is four hours behind. Then 15:30 in gives 11:30
    ''' out, and any input before 04:00 rolls the date back a day.
    ''' </summary>
    Public Shared Function AtlanticStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Atlantic Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Atlantic Standard Time")
        End If
    End Function

    ''' <summary>
    ''' When the target is behind the local zone, a time just after local midnight returns the
    ''' previous calendar day. Callers that keep only the date part must expect this.
    ''' </summary>
    Public Shared Function Central_BrazilianStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Central Brazilian Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Central Brazilian Standard Time")
        End If
    End Function

    ''' <summary>
    ''' For a target that is neither UTC nor the local zone, the result has Kind Unspecified. A
    ''' later ToUniversalTime or ToLocalTime call will therefore treat it as local time.
    ''' </summary>
    Public Shared Function SA_WesternStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "SA Western Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "SA Western Standard Time")
        End If
    End Function

    ''' <summary>
    ''' "Pacific SA Standard Time" and the first function's "SA Pacific Standard Time" are different
    ''' zones. Their IDs differ only in word order, and the function names keep that order.
    ''' </summary>
    Public Shared Function Pacific_SAStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Pacific SA Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Pacific SA Standard Time")
        End If
    End Function

    ''' <summary>
    ''' Half-hour offsets carry through unchanged. With the local zone at UTC and a target at
    ''' UTC-3:30, 12:00 becomes 08:30, so code that reads only the hour is thirty minutes off.
    ''' </summary>
    Public Shared Function NewfoundlandStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Newfoundland Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Newfoundland Standard Time")
        End If
    End Function

    ''' <summary>
    ''' The conversion leaves the input alone: DateTime is a value type, so the caller's CurrentD
    ''' keeps its original value and Kind.
    ''' </summary>
    Public Shared Function E_South_AmericaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "E. South America Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "E. South America Standard Time")
        End If
    End Function

    ''' <summary>
    ''' The result carries no zone information beyond its Kind, so callers must track which function
    ''' produced it. Storing it alongside values from sibling functions mixes wall-clock times from
    ''' different zones.
    ''' </summary>
    Public Shared Function ArgentinaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Argentina Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Argentina Standard Time")
        End If
    End Function

    ''' <summary>
    ''' Two targets with the same offset at one instant can still follow different daylight-saving
    ''' rules. Matching outputs at one moment do not make one function a substitute for another.
    ''' </summary>
    Public Shared Function SA_EasternStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "SA Eastern Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "SA Eastern Standard Time")
        End If
    End Function

    ''' <summary>
    ''' Because the source is the local zone, a given CurrentD gives different results on servers
    ''' with different local zones. Only the parameterless call yields the same target wall time
    ''' everywhere at the same moment.
    ''' </summary>
    Public Shared Function GreenlandStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Greenland Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Greenland Standard Time")
        End If
    End Function

    Public Shared Function MontevideoStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Montevideo Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Montevideo Standard Time")
        End If
    End Function

    Public Shared Function BahiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Bahia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Bahia Standard Time")
        End If
    End Function

    ''' <summary>
    ''' The ID "UTC-02" names a fixed offset two hours behind UTC. On a machine running on UTC,
    ''' 10:00 becomes 08:00, and 01:00 becomes 23:00 of the previous day.
    ''' </summary>
    Public Shared Function Coordinated_Universal_Time_02StandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "UTC-02")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "UTC-02")
        End If
    End Function

    ''' <summary>
    ''' The ID is resolved on each call, so a zone missing from the host's list surfaces only when
    ''' this function is called, not at startup.
    ''' </summary>
    Public Shared Function Mid_AtlanticStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Mid-Atlantic Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Mid-Atlantic Standard Time")
        End If
    End Function

    Public Shared Function AzoresStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Azores Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Azores Standard Time")
        End If
    End Function

    ''' <summary>
    ''' The largest shifts come from a local zone ahead of UTC paired with a target behind it. With
    ''' the local zone at UTC+3 and a target at UTC-1, 02:00 becomes 22:00 on the day before.
    ''' </summary>
    Public Shared Function Cape_VerdeStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Cape Verde Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Cape Verde Standard Time")
        End If
    End Function

    ''' <summary>
    ''' A target with its own daylight-saving periods moves relative to the UTC function's result.
    ''' The gap between the two outputs can then change by an hour across the year.
    ''' </summary>
    Public Shared Function MoroccoStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Morocco Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Morocco Standard Time")
        End If
    End Function

    ''' <summary>
    ''' With the "UTC" target, the library returns a DateTime with Kind Utc, unlike the other
    ''' functions. With the local zone at UTC+2, 14:00 in gives 12:00 out.
    ''' </summary>
    Public Shared Function Coordinated_Universal_TimeStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "UTC")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "UTC")
        End If
    End Function

    ''' <summary>
    ''' "GMT Standard Time" and the "Greenwich Standard Time" entry below are separate IDs with
    ''' separate rules. They need not agree with each other, or with the UTC function, at every
    ''' instant.
    ''' </summary>
    Public Shared Function GMTStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "GMT Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "GMT Standard Time")
        End If
    End Function

    Public Shared Function GreenwichStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Greenwich Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Greenwich Standard Time")
        End If
    End Function

    ''' <summary>
    ''' When the target ID is the same as the local zone's ID, the value comes back with the same
    ''' clock time and Kind Local. For servers in that zone the call changes nothing.
    ''' </summary>
    Public Shared Function W_EuropeStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "W. Europe Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "W. Europe Standard Time")
        End If
    End Function

    ''' <summary>
    ''' "Central Europe Standard Time" here and "Central European Standard Time" further down differ
    ''' by one word but are distinct IDs. Each string must stay exactly as written for its lookup to
    ''' succeed.
    ''' </summary>
    Public Shared Function Central_EuropeStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Central Europe Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Central Europe Standard Time")
        End If
    End Function

    Public Shared Function RomanceStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Romance Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Romance Standard Time")
        End If
    End Function

    Public Shared Function Central_EuropeanStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Central European Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Central European Standard Time")
        End If
    End Function

    Public Shared Function W_Central_AfricaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "W. Central Africa Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "W. Central Africa Standard Time")
        End If
    End Function

    ''' <summary>
    ''' Around the local spring-forward hour, a caller-supplied time can be rejected while the
    ''' parameterless call at the same moment succeeds. DateTime.Now never yields a time inside that
    ''' gap.
    ''' </summary>
    Public Shared Function NamibiaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Namibia Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Namibia Standard Time")
        End If
    End Function

    Public Shared Function GTBStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "GTB Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "GTB Standard Time")
        End If
    End Function

    ''' <summary>
    ''' Results near the target's own clock change can jump. Two inputs one minute apart may map to
    ''' outputs sixty-one minutes apart, or two inputs may map into the same hour.
    ''' </summary>
    Public Shared Function Middle_EastStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Middle East Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Middle East Standard Time")
        End If
    End Function

    Public Shared Function EgyptStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Egypt Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Egypt Standard Time")
        End If
    End Function

    Public Shared Function SyriaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Syria Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Syria Standard Time")
        End If
    End Function

    Public Shared Function E_EuropeStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "E. Europe Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "E. Europe Standard Time")
        End If
    End Function

    Public Shared Function South_AfricaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "South Africa Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "South Africa Standard Time")
        End If
    End Function

    ''' <summary>
    ''' To show several zones for one instant, a caller should read DateTime.Now once and pass it to
    ''' each function. The parameterless form samples the clock separately on every call.
    ''' </summary>
    Public Shared Function FLEStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "FLE Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "FLE Standard Time")
        End If
    End Function

    Public Shared Function TurkeyStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Turkey Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Turkey Standard Time")
        End If
    End Function

    Public Shared Function IsraelStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Israel Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Israel Standard Time")
        End If
    End Function

    Public Shared Function JordanStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Jordan Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Jordan Standard Time")
        End If
    End Function

    ''' <summary>
    ''' "Arabic", "Arab" and "Arabian" below are three separate IDs. A mix-up among these functions
    ''' returns a valid-looking but different time rather than failing.
    ''' </summary>
    Public Shared Function ArabicStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Arabic Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Arabic Standard Time")
        End If
    End Function

    Public Shared Function KaliningradStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Kaliningrad Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Kaliningrad Standard Time")
        End If
    End Function

    Public Shared Function ArabStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Arab Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Arab Standard Time")
        End If
    End Function

    Public Shared Function E_AfricaStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "E. Africa Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "E. Africa Standard Time")
        End If
    End Function

    ''' <summary>
    ''' Suppose the local zone is UTC and the target is three and a half hours ahead. Then 22:45
    ''' becomes 02:15 the next day, so both the date and the minutes change.
    ''' </summary>
    Public Shared Function IranStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Iran Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Iran Standard Time")
        End If
    End Function

    Public Shared Function ArabianStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Arabian Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Arabian Standard Time")
        End If
    End Function

    Public Shared Function AzerbaijanStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Azerbaijan Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Azerbaijan Standard Time")
        End If
    End Function

    ''' <summary>
    ''' A new zone can be added by copying this shape and changing only the two ID strings. The two
    ''' strings must be identical so that both branches reach the same zone.
    ''' </summary>
    Public Shared Function RussianStandardTime_CTBSTZI(Optional CurrentD As DateTime = Nothing) As DateTime
        If CurrentD = DateTime.MinValue Then
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(DateTime.Now, TimeZoneInfo.Local.Id, "Russian Standard Time")
        Else
            Return TimeZoneInfo.ConvertTimeBySystemTimeZoneId(CurrentD, TimeZoneInfo.Local.Id, "Russian Standard Time")
        End If
    End Function

End Class
