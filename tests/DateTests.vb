''' <summary>
''' The tests check the date helpers: DateForClause tables filled from one date, age text,
''' fixed-offset and Windows time-zone clocks, date series and quarter ends, ICS event text, and
''' MLv's null-tolerant conversions. InGermanCulture runs a call under de-DE and then restores the
''' thread's culture, so results that could depend on the current culture, such as parsing "-4.5"
''' where the comma is the decimal sign, can be checked. Clock results are compared with Date.UtcNow
''' within a few seconds or minutes, because the code reads the real clock.
''' </summary>
Public Class DateTests
    ''' <summary>Runs read under de-DE, then puts the thread's culture back.</summary>
    Private Shared Function InGermanCulture(Of T)(read As Func(Of T)) As T
        ' The culture is saved before it is switched, so the Finally block can restore it even if
        ' read throws and later tests are not affected.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Return read()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Function

    <Fact>
    Public Sub B1_SettingTheDateFillsEveryTable()
        Dim dc As New DateForClause()
        ' Setting Date_NW alone fills every date table below; 29 Feb 2024 is a leap day.
        dc.Date_NW = New Date(2024, 2, 29)
        Assert.Equal(29, dc.Date_NW_DaysInMonth)
        Assert.Equal(New Date(2024, 2, 29), dc.ThisYearMonthFirstAndLastDates.February_Last_Date.Date)
        ' The financial year starts on 1 April, so February 2024 falls in the year that began on 1
        ' April 2023.
        Assert.Equal(New Date(2023, 4, 1), dc.ThisCurrentFinancialFirstAndLastDates.Financial_First_Date)
        Assert.Equal(New Date(2024, 1, 1), dc.ThisYearWeekFirstAndLastDates.W1_First_Date)
        Assert.Equal(New Date(2024, 2, 29), dc.ThisDayFirstAndLastDates.Daily_First_Date.Date)
        Dim weekStart, weekEnd As Date
        ' Weeks start on Monday: 1 Jan 2023 was a Sunday, so week 1 of 2023 starts on 2 Jan.
        dc.GetWeekFirstAndLastDates(2023, 1, weekStart, weekEnd)
        Assert.Equal(New Date(2023, 1, 2), weekStart)
        ' Week 52 of 2023 runs from Monday 25 Dec to Sunday 31 Dec.
        dc.GetWeekFirstAndLastDates(2023, 52, weekStart, weekEnd)
        Assert.Equal(New Date(2023, 12, 25), weekStart)
        Assert.Equal(New Date(2023, 12, 31), weekEnd)
        ' Counting Mondays from 1 Jan 2024 (week 1), 26 Feb starts week 9, so 29 Feb is in week 9.
        Assert.Equal(9, dc.GetWeekPart(New Date(2024, 2, 29)))
        ' A new Date_NW recomputes the tables; 2023 has only 52 weeks, so W53 stays at
        ' Date.MinValue.
        dc.Date_NW = New Date(2023, 6, 15)
        Assert.Equal(New Date(2023, 12, 25), dc.ThisYearWeekFirstAndLastDates.W52_First_Date)
        Assert.Equal(New Date(2022, 12, 26), dc.LastYearWeekFirstAndLastDates.W52_First_Date)
        ' Week 1 of 2023 ends on Sunday 8 Jan, seven days after Monday 2 Jan.
        Assert.Equal(New Date(2023, 1, 8), dc.ThisYearWeekFirstAndLastDates.W1_Last_Date)
        Assert.Equal(Date.MinValue, dc.ThisYearWeekFirstAndLastDates.W53_First_Date)
        Assert.Equal(New Date(2023, 1, 2), InGermanCulture(Function() dc.FirstDateOfWeek(2023, 1)))
    End Sub

    <Fact>
    Public Sub B3_AgeInYearsMonthsDays()
        ' Born on 29 Feb and measured on 29 Feb 2024 gives exactly 24 years.
        Assert.Equal("24 Years, 0 Months, 0 Days", AgeCalculations.GetAgeFromDateOfBirth2(New Date(2000, 2, 29), New Date(2024, 2, 29)))
        ' From 1 May 2023 to 2 May 2024 is 367 days, since 29 Feb 2024 falls between: 367 × 24 =
        ' 8808 hours, × 60 = 528480 minutes, × 60 = 31708800 seconds.
        Assert.Equal("1y0m1d8808h528480i31708800s", AgeCalculations.CalculateAge1(New Date(2023, 5, 1), New Date(2024, 5, 2)))
        Assert.Equal("23 Years, 0 Months, 25 Days", AgeCalculations.GetAgeFromDateOfBirth3(New Date(2000, 12, 15), New Date(2024, 1, 10)))
        ' A birth date after the reference date returns this message instead of throwing.
        Assert.Equal("Selected date must be less than current date", AgeCalculations.GetAgeFromDateOfBirth2(New Date(2025, 1, 1), New Date(2024, 1, 1)))
    End Sub

    <Fact>
    Public Sub B4_FixedOffsetClocks()
        ' The offset is set as text, in hours.
        MLClock.China_UtcDifference = "8"
        Dim expected As Date = Date.UtcNow.AddHours(8)
        Assert.InRange(MLClock.China_UtcNow_Date(), expected.AddSeconds(-5), expected.AddSeconds(5))
        ' Passing True moves the result about one hour later than the plain call.
        Assert.InRange(MLClock.China_UtcNow_Date(True), expected.AddMinutes(59), expected.AddMinutes(61))
        MLClock.Caracas_UtcDifference = "-4.5"
        ' The fractional offset "-4.5" is read under de-DE, where the comma is the decimal sign,
        ' and still gives minus 4 h 30 min.
        Dim caracas As Date = InGermanCulture(Function() MLClock.Caracas_UtcNow_Date())
        Assert.InRange(caracas, Date.UtcNow.AddHours(-4.5).AddSeconds(-5), Date.UtcNow.AddHours(-4.5).AddSeconds(5))
    End Sub

    <Fact>
    Public Sub B5_WindowsZonesFollowDaylightRules()
        Dim offset As TimeSpan = TimeZoneInfo.Local.GetUtcOffset(New Date(2024, 1, 15, 12, 0, 0))
        ' Local noon is turned into UTC with the machine's own offset, so the test holds in any
        ' local time zone.
        Dim winterNoonUtc As Date = New Date(2024, 1, 15, 12, 0, 0) - offset
        ' Pacific time is UTC-8 in January and UTC-7 in July, so the method follows Windows
        ' daylight rules and treats its input as local time.
        Assert.Equal(winterNoonUtc.AddHours(-8), MLClock.PacificStandardTime_CTBSTZI(New Date(2024, 1, 15, 12, 0, 0)))
        Dim summerNoonUtc As Date = New Date(2024, 7, 15, 12, 0, 0) - TimeZoneInfo.Local.GetUtcOffset(New Date(2024, 7, 15, 12, 0, 0))
        Assert.Equal(summerNoonUtc.AddHours(-7), MLClock.PacificStandardTime_CTBSTZI(New Date(2024, 7, 15, 12, 0, 0)))
        Dim world As DataTable = MLClock.CurrentTimeDT()
        Assert.True(world.Rows.Count > 50)
        ' Rows are keyed by Windows time-zone ids.
        Assert.Contains(MLClock.GetTimeZoneInfoDT().Rows.Cast(Of DataRow)(), Function(r) r("timeZoneId").ToString() = "Tokyo Standard Time")
    End Sub

    <Fact>
    Public Sub B6_DateSeriesIncludeBothEnds()
        Dim ml As New MLDateTimeAndClass With {.StartDateAndTime = New Date(2024, 2, 27), .EndDateAndTime = New Date(2024, 3, 1)}
        Dim days = ml.GetDateDTBetweenStartEnd()
        ' 27 Feb to 1 Mar 2024 counting both ends is 27, 28, 29 and 1, which is 4 rows because of
        ' the leap day.
        Assert.Equal(4, days.Rows.Count)
        Assert.Equal(New Date(2024, 2, 27), days.Rows(0)("Date_FS"))
        Assert.Equal(New Date(2024, 3, 1), days.Rows(3)("Date_FS"))
        ' Only 27 Feb 2024 in that range is a Tuesday.
        Assert.Equal(1, ml.GetDateDTBetweenStartEndDayOfWeek(DayOfWeek.Tuesday).Rows.Count)
        ' Month 3 keeps only 1 March from the range.
        Assert.Equal(New Date(2024, 3, 1), ml.GetDateDTForMonth(3).Rows(0)("Date_FS"))
        ' 2024-02-27: 2024 + 2 + 27 = 2053, 2+0+5+3 = 10, 1+0 = 1
        Assert.Equal(New Date(2024, 2, 27), ml.GetDateDTForNumerology(1).Rows(0)("Date_FS"))
        ' The first clause row uses the 31 Dec 2099 constant as its end date.
        Assert.Equal(MLv.Date20991231, MLDateTimeAndClass.GetDateDTForClause().Rows(0)("EndDate"))
        ml.ActiveDate = New Date(2024, 3, 15)
        ' For 15 Mar 2024 the result is 29 Feb, the leap-year end of February.
        Assert.Equal(New Date(2024, 2, 29), ml.GetLastQuarterEnd())
        ml.ActiveDate = New Date(2024, 8, 15)
        ' For 15 Aug the result is 31 Jul, and the same under de-DE.
        Assert.Equal(New Date(2024, 7, 31), InGermanCulture(Function() ml.GetLastQuarterEnd()))
        ' LastDayOfQuarter gives the calendar quarter end, 30 Sep for August.
        Assert.Equal(New Date(2024, 9, 30), ml.LastDayOfQuarter())
    End Sub

    <Fact>
    Public Sub B7_EventSavedAsICS()
        ' A fresh GUID file name in the temp folder keeps runs from overwriting each other.
        Dim ics As New MLCalendarsICSFiles With {.SUMMARY = "Review", .DTSTART = New Date(2024, 3, 1, 9, 0, 0), .ICS_FileName = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".ics")}
        ' Passing True wraps the event in a VCALENDAR block.
        Dim text As String = ics.Get_VEvent(True)
        Assert.StartsWith("BEGIN:VCALENDAR", text)
        Assert.Contains("SUMMARY:Review", text)
        ' The 09:00 start is written as 090000 with a Z marker, the same clock value it was given.
        Assert.Contains("20240301T090000Z", text)
        ' Prefixing vbLf checks that these properties begin their own lines.
        Assert.Contains(vbLf & "LAST-MODIFIED:", text)
        Assert.Contains(vbLf & "X-WR-CALNAME:", text)
        ics.SaveICS()
        ' SaveICS writes exactly the text that Get_VEvent returned.
        Assert.Equal(text, File.ReadAllText(ics.ICS_FileName))
    End Sub

    <Fact>
    Public Sub B8_NullSafeConversions()
        ' DBNull becomes an empty string, and the next line shows surrounding spaces are trimmed.
        Assert.Equal(String.Empty, MLv.IIFvStr(DBNull.Value))
        Assert.Equal("x", MLv.IIFvStr(" x "))
        Assert.False(MLv.IIFvB(Nothing))
        ' Nothing is turned into DBNull, ready for a database parameter.
        Assert.Equal(DBNull.Value, MLv.IIFvStrDB(Nothing))
        Assert.Equal(0D, MLv.IIFvDe(DBNull.Value))
        ' The timestamp text is 20 characters long.
        Assert.Equal(20, MLv.TimeStamp().Length)
        Assert.Equal(Date.Now.ToString("yyyyMMdd"), MLv.DateStamp(MLv.MLDateStyleConstEnum.yyyyMMdd))
    End Sub
End Class
