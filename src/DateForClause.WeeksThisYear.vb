Imports ZENVETRO.CALRATRO.DataAccess
Imports System.Data.SqlClient
Imports ZENVETRO.CALRATRO.CommonExpression
Imports System.Web.UI.WebControls
Imports DataWebControls_DLL_V1

Partial Public Class DateForClause
    Inherits MLClassInherit

    ''' <summary>
    ''' Fills the first and last date of weeks 1 to 53 of iYear on ThisYearWeekFirstAndLastDates and
    ''' returns nothing. Each week is found on its own, starting again from 1 January, so no week's
    ''' result depends on another and the blocks can run in any order. Week N costs about N calls to
    ''' GetWeekPart for the forward search plus one call per day of the backward walk.
    ''' </summary>
    Private Sub GetWeekFirstAndLastDatesThisYear(iYear As Integer)

        ' New DateTime throws ArgumentOutOfRangeException when iYear is outside 1 to 9999, before
        ' any week is stored.
        Dim dtNewDate1 As New DateTime(iYear, 1, 1)
        ' Every date in this method starts as a DateTime at midnight and changes only through
        ' AddDays. Each stored first and last date is therefore midnight with no time of day, so
        ' W1_Last_Date marks the start of the week's last day, not its end.
        Dim NoOfWeek = GetWeekPart(dtNewDate1)
        ' The forward search tests 1 January itself first, so no step is taken when 1 January
        ' already reports week 1. Seven-day steps need about one call per week rather than one per
        ' day. The search can stop on any day inside the week, which is why the backward walk
        ' follows.
        While GetWeekPart(dtNewDate1) <> 1
            ' Probes land on day-of-year 1, 8, 15 and so on (1 + 7k), all on the weekday of 1
            ' January. A probe is sure to reach week 1 only when GetWeekPart gives 1 for at least
            ' seven days in a row from 1 January onward, because a shorter run can fall between
            ' two probes.
            dtNewDate1 = dtNewDate1.AddDays(7)
        End While

        ' This walk goes back one day at a time until GetWeekPart gives a different value, so it
        ' finds the day just before the week begins. When 1 January is already in week 1, the walk
        ' goes into December of iYear - 1, and the stored start can fall in the previous year.
        While GetWeekPart(dtNewDate1) = 1
            ' The walk stops at the first day whose value differs, so it relies on GetWeekPart
            ' giving 1 for every day of the week, with no gap. When iYear is 1 and 1 January
            ' reports week 1, the first step back would go below DateTime.MinValue, and AddDays
            ' throws ArgumentOutOfRangeException.
            dtNewDate1 = dtNewDate1.AddDays(-1)
        End While

        ' Adding one day undoes the last backward step, which left the date one day outside the
        ' week. For example, if week 1 held 30 December to 5 January and the search stopped on 1
        ' January, the walk stops on 29 December and the start is 30 December.
        Dim dtNewDate1_Start As DateTime = dtNewDate1.AddDays(1)
        ' The end is exactly six days after the start. With a start of 30 December, the stored
        ' end is 5 January.
        Dim dtNewDate1_End As DateTime = dtNewDate1_Start.AddDays(6)

        ' These two assignments are the only output for week 1. A caller reads the results from
        ' ThisYearWeekFirstAndLastDates after this method has run.
        ThisYearWeekFirstAndLastDates.W1_First_Date = dtNewDate1_Start
        ' Fields of ThisYearWeekFirstAndLastDates are overwritten without being cleared first. If
        ' a later block throws, the weeks before it already hold dates for iYear, while the
        ' remaining weeks keep whatever an earlier call stored.
        ThisYearWeekFirstAndLastDates.W1_Last_Date = dtNewDate1_End

        ' The search starts again from 1 January rather than from the end of week 1. As a result,
        ' the week 2 dates are not derived from the week 1 dates.
        Dim dtNewDate2 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek2 = GetWeekPart(dtNewDate2)

        ' This search only ends once a seven-day step from 1 January lands on a date that
        ' GetWeekPart reports as week 2.
        While GetWeekPart(dtNewDate2) <> 2
            ' With 1 January in week 1, the week 2 probes are 1 January and then 8 January. The
            ' second probe reports week 2 whenever week 2 covers 8 January, which holds for any
            ' seven-day week 2 that begins between 2 and 8 January.
            dtNewDate2 = dtNewDate2.AddDays(7)
        End While

        ' The week 2 search stops on a date already inside week 2, so this walk always takes at
        ' least one step back.
        While GetWeekPart(dtNewDate2) = 2
            ' Each backward walk takes from one to seven steps: one when the probe is already the
            ' first day of the week, seven when it is the last. Its condition calls GetWeekPart
            ' once more than the number of steps, so two to eight calls per week.
            dtNewDate2 = dtNewDate2.AddDays(-1)
        End While

        ' As in week 1, the start is the first date after the backward walk. If week 2 held 6 to
        ' 12 January and the search stopped on 8 January, the walk stops on 5 January and the
        ' start is 6 January.
        Dim dtNewDate_Start As DateTime = dtNewDate2.AddDays(1)
        ' The end is the start plus six days, so a start of 6 January gives a stored end of 12
        ' January.
        Dim dtNewDate2_End As DateTime = dtNewDate_Start.AddDays(6)

        ' The week 2 start is held in dtNewDate_Start, which lacks the 2 that the other blocks'
        ' names carry. An edit that searches for dtNewDate2 names finds the week 2 end but not
        ' this start.
        ThisYearWeekFirstAndLastDates.W2_First_Date = dtNewDate_Start
        ThisYearWeekFirstAndLastDates.W2_Last_Date = dtNewDate2_End

        ' Week 3 restarts from 1 January like the earlier weeks. With 1 January in week 1, its
        ' probes are 1, 8 and 15 January, so its search takes two steps.
        Dim dtNewDate3 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek3 = GetWeekPart(dtNewDate3)

        ' Week 3 uses the same search as the earlier weeks. For example, if 1 January is in week 1
        ' and 15 January is the first step in week 3, the forward search stops on 15 January.
        While GetWeekPart(dtNewDate3) <> 3
            dtNewDate3 = dtNewDate3.AddDays(7)
        End While

        ' Continuing that example, if week 3 held 13 to 19 January, the walk from 15 January stops
        ' on 12 January. The start is then 13 January and the stored end is 19 January.
        While GetWeekPart(dtNewDate3) = 3
            dtNewDate3 = dtNewDate3.AddDays(-1)
        End While

        Dim dtNewDate3_Start As DateTime = dtNewDate3.AddDays(1)
        Dim dtNewDate3_End As DateTime = dtNewDate3_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W3_First_Date = dtNewDate3_Start
        ' The stored end is worked out only from the start; GetWeekPart is never asked about the
        ' end date.
        ThisYearWeekFirstAndLastDates.W3_Last_Date = dtNewDate3_End

        Dim dtNewDate4 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek4 = GetWeekPart(dtNewDate4)

        ' With 1 January in week 1, the week 4 probes are 1, 8, 15 and 22 January, which is three
        ' steps.
        While GetWeekPart(dtNewDate4) <> 4
            dtNewDate4 = dtNewDate4.AddDays(7)
        End While

        While GetWeekPart(dtNewDate4) = 4
            ' If week 4 ran 16 to 22 January and the search stopped on 22 January, the probe is
            ' the last day of the week. This walk then takes the full seven steps, checking 22
            ' down to 16 January before stopping on 15 January, and the start comes out as 16
            ' January.
            dtNewDate4 = dtNewDate4.AddDays(-1)
        End While

        Dim dtNewDate4_Start As DateTime = dtNewDate4.AddDays(1)
        Dim dtNewDate4_End As DateTime = dtNewDate4_Start.AddDays(6)

        ' Each block must use one week number in both loop conditions and in both field names. A
        ' block whose loops tested 4 but which wrote W5 fields would store week 4's range as week
        ' 5, and the next block would overwrite it.
        ThisYearWeekFirstAndLastDates.W4_First_Date = dtNewDate4_Start
        ThisYearWeekFirstAndLastDates.W4_Last_Date = dtNewDate4_End

        Dim dtNewDate5 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek5 = GetWeekPart(dtNewDate5)

        ' Week 5's last probe, day 29 (1 + 7 × 4), is 29 January.
        While GetWeekPart(dtNewDate5) <> 5
            dtNewDate5 = dtNewDate5.AddDays(7)
        End While

        While GetWeekPart(dtNewDate5) = 5
            dtNewDate5 = dtNewDate5.AddDays(-1)
        End While

        Dim dtNewDate5_Start As DateTime = dtNewDate5.AddDays(1)
        ' AddDays carries the end across month boundaries, so a week 5 start of 29 January gives
        ' an end of 4 February.
        Dim dtNewDate5_End As DateTime = dtNewDate5_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W5_First_Date = dtNewDate5_Start
        ThisYearWeekFirstAndLastDates.W5_Last_Date = dtNewDate5_End

        Dim dtNewDate6 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek6 = GetWeekPart(dtNewDate6)

        ' Week 6's probe, day 36, is 5 February. Every probe date up to day 59 is the same in
        ' common and leap years, because 29 February is day 60 of a leap year.
        While GetWeekPart(dtNewDate6) <> 6
            dtNewDate6 = dtNewDate6.AddDays(7)
        End While

        While GetWeekPart(dtNewDate6) = 6
            dtNewDate6 = dtNewDate6.AddDays(-1)
        End While

        Dim dtNewDate6_Start As DateTime = dtNewDate6.AddDays(1)
        Dim dtNewDate6_End As DateTime = dtNewDate6_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W6_First_Date = dtNewDate6_Start
        ThisYearWeekFirstAndLastDates.W6_Last_Date = dtNewDate6_End

        Dim dtNewDate7 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek7 = GetWeekPart(dtNewDate7)

        ' Weeks 4 to 53 repeat the same steps with only the week number changed. A change to the
        ' search or to the end offset has to be made in every block for the weeks to stay
        ' consistent.
        While GetWeekPart(dtNewDate7) <> 7
            dtNewDate7 = dtNewDate7.AddDays(7)
        End While

        While GetWeekPart(dtNewDate7) = 7
            dtNewDate7 = dtNewDate7.AddDays(-1)
        End While

        Dim dtNewDate7_Start As DateTime = dtNewDate7.AddDays(1)
        Dim dtNewDate7_End As DateTime = dtNewDate7_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W7_First_Date = dtNewDate7_Start
        ThisYearWeekFirstAndLastDates.W7_Last_Date = dtNewDate7_End

        Dim dtNewDate8 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek8 = GetWeekPart(dtNewDate8)

        While GetWeekPart(dtNewDate8) <> 8
            ' Week 8's probe, day 50, is 19 February in every year.
            dtNewDate8 = dtNewDate8.AddDays(7)
        End While

        While GetWeekPart(dtNewDate8) = 8
            dtNewDate8 = dtNewDate8.AddDays(-1)
        End While

        Dim dtNewDate8_Start As DateTime = dtNewDate8.AddDays(1)
        Dim dtNewDate8_End As DateTime = dtNewDate8_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W8_First_Date = dtNewDate8_Start
        ThisYearWeekFirstAndLastDates.W8_Last_Date = dtNewDate8_End

        Dim dtNewDate9 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek9 = GetWeekPart(dtNewDate9)

        While GetWeekPart(dtNewDate9) <> 9
            ' Week 9's probe, day 57, is 26 February, so a week 9 range can take in 29 February in
            ' a leap year.
            dtNewDate9 = dtNewDate9.AddDays(7)
        End While

        While GetWeekPart(dtNewDate9) = 9
            dtNewDate9 = dtNewDate9.AddDays(-1)
        End While

        Dim dtNewDate9_Start As DateTime = dtNewDate9.AddDays(1)
        ' A week 9 start of 26 February ends on 4 March in a common year but on 3 March in a leap
        ' year, because AddDays counts 29 February as one of the six days.
        Dim dtNewDate9_End As DateTime = dtNewDate9_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W9_First_Date = dtNewDate9_Start
        ThisYearWeekFirstAndLastDates.W9_Last_Date = dtNewDate9_End

        Dim dtNewDate10 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek10 = GetWeekPart(dtNewDate10)

        While GetWeekPart(dtNewDate10) <> 10
            ' From March on, each probe falls one calendar day earlier in a leap year. Week 10's
            ' probe, day 64, is 5 March in a common year and 4 March in a leap year.
            dtNewDate10 = dtNewDate10.AddDays(7)
        End While

        While GetWeekPart(dtNewDate10) = 10
            ' If week 10 began exactly on its probe, 5 March in a common year, the walk makes one
            ' step to 4 March. The start then comes back as 5 March, with an end of 11 March.
            dtNewDate10 = dtNewDate10.AddDays(-1)
        End While

        Dim dtNewDate10_Start As DateTime = dtNewDate10.AddDays(1)
        Dim dtNewDate10_End As DateTime = dtNewDate10_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W10_First_Date = dtNewDate10_Start
        ThisYearWeekFirstAndLastDates.W10_Last_Date = dtNewDate10_End

        Dim dtNewDate11 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek11 = GetWeekPart(dtNewDate11)

        While GetWeekPart(dtNewDate11) <> 11
            dtNewDate11 = dtNewDate11.AddDays(7)
        End While

        While GetWeekPart(dtNewDate11) = 11
            dtNewDate11 = dtNewDate11.AddDays(-1)
        End While

        Dim dtNewDate11_Start As DateTime = dtNewDate11.AddDays(1)
        Dim dtNewDate11_End As DateTime = dtNewDate11_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W11_First_Date = dtNewDate11_Start
        ThisYearWeekFirstAndLastDates.W11_Last_Date = dtNewDate11_End

        Dim dtNewDate12 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek12 = GetWeekPart(dtNewDate12)

        While GetWeekPart(dtNewDate12) <> 12
            dtNewDate12 = dtNewDate12.AddDays(7)
        End While

        While GetWeekPart(dtNewDate12) = 12
            dtNewDate12 = dtNewDate12.AddDays(-1)
        End While

        Dim dtNewDate12_Start As DateTime = dtNewDate12.AddDays(1)
        Dim dtNewDate12_End As DateTime = dtNewDate12_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W12_First_Date = dtNewDate12_Start
        ThisYearWeekFirstAndLastDates.W12_Last_Date = dtNewDate12_End

        Dim dtNewDate13 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek13 = GetWeekPart(dtNewDate13)

        While GetWeekPart(dtNewDate13) <> 13
            ' These DateTime values carry no time zone (Kind Unspecified), and AddDays adds whole
            ' days of ticks. A daylight-saving change in spring or autumn therefore does not move
            ' any start or end off midnight.
            dtNewDate13 = dtNewDate13.AddDays(7)
        End While

        While GetWeekPart(dtNewDate13) = 13
            dtNewDate13 = dtNewDate13.AddDays(-1)
        End While

        Dim dtNewDate13_Start As DateTime = dtNewDate13.AddDays(1)
        Dim dtNewDate13_End As DateTime = dtNewDate13_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W13_First_Date = dtNewDate13_Start
        ThisYearWeekFirstAndLastDates.W13_Last_Date = dtNewDate13_End

        Dim dtNewDate14 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek14 = GetWeekPart(dtNewDate14)

        While GetWeekPart(dtNewDate14) <> 14
            ' Week 14's probe is day 92: 2 April in a common year and 1 April in a leap year.
            ' Ranges around this week can begin in March and end in April.
            dtNewDate14 = dtNewDate14.AddDays(7)
        End While

        While GetWeekPart(dtNewDate14) = 14
            dtNewDate14 = dtNewDate14.AddDays(-1)
        End While

        Dim dtNewDate14_Start As DateTime = dtNewDate14.AddDays(1)
        Dim dtNewDate14_End As DateTime = dtNewDate14_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W14_First_Date = dtNewDate14_Start
        ThisYearWeekFirstAndLastDates.W14_Last_Date = dtNewDate14_End

        Dim dtNewDate15 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek15 = GetWeekPart(dtNewDate15)

        While GetWeekPart(dtNewDate15) <> 15
            dtNewDate15 = dtNewDate15.AddDays(7)
        End While

        While GetWeekPart(dtNewDate15) = 15
            dtNewDate15 = dtNewDate15.AddDays(-1)
        End While

        Dim dtNewDate15_Start As DateTime = dtNewDate15.AddDays(1)
        Dim dtNewDate15_End As DateTime = dtNewDate15_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W15_First_Date = dtNewDate15_Start
        ThisYearWeekFirstAndLastDates.W15_Last_Date = dtNewDate15_End

        Dim dtNewDate16 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek16 = GetWeekPart(dtNewDate16)

        While GetWeekPart(dtNewDate16) <> 16
            dtNewDate16 = dtNewDate16.AddDays(7)
        End While

        While GetWeekPart(dtNewDate16) = 16
            dtNewDate16 = dtNewDate16.AddDays(-1)
        End While

        Dim dtNewDate16_Start As DateTime = dtNewDate16.AddDays(1)
        Dim dtNewDate16_End As DateTime = dtNewDate16_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W16_First_Date = dtNewDate16_Start
        ThisYearWeekFirstAndLastDates.W16_Last_Date = dtNewDate16_End

        Dim dtNewDate17 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek17 = GetWeekPart(dtNewDate17)

        While GetWeekPart(dtNewDate17) <> 17
            dtNewDate17 = dtNewDate17.AddDays(7)
        End While

        While GetWeekPart(dtNewDate17) = 17
            dtNewDate17 = dtNewDate17.AddDays(-1)
        End While

        Dim dtNewDate17_Start As DateTime = dtNewDate17.AddDays(1)
        Dim dtNewDate17_End As DateTime = dtNewDate17_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W17_First_Date = dtNewDate17_Start
        ThisYearWeekFirstAndLastDates.W17_Last_Date = dtNewDate17_End

        Dim dtNewDate18 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek18 = GetWeekPart(dtNewDate18)

        While GetWeekPart(dtNewDate18) <> 18
            ' When 1 January is in week 1, the 53 forward searches together make about 1 + 2 + … +
            ' 53 = 1431 condition calls. Each backward walk adds two to eight more, and each block
            ' makes one more call for its NoOfWeek variable, so one run calls GetWeekPart well
            ' over 1500 times.
            dtNewDate18 = dtNewDate18.AddDays(7)
        End While

        While GetWeekPart(dtNewDate18) = 18
            dtNewDate18 = dtNewDate18.AddDays(-1)
        End While

        Dim dtNewDate18_Start As DateTime = dtNewDate18.AddDays(1)
        Dim dtNewDate18_End As DateTime = dtNewDate18_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W18_First_Date = dtNewDate18_Start
        ThisYearWeekFirstAndLastDates.W18_Last_Date = dtNewDate18_End

        Dim dtNewDate19 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek19 = GetWeekPart(dtNewDate19)

        While GetWeekPart(dtNewDate19) <> 19
            dtNewDate19 = dtNewDate19.AddDays(7)
        End While

        While GetWeekPart(dtNewDate19) = 19
            dtNewDate19 = dtNewDate19.AddDays(-1)
        End While

        Dim dtNewDate19_Start As DateTime = dtNewDate19.AddDays(1)
        Dim dtNewDate19_End As DateTime = dtNewDate19_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W19_First_Date = dtNewDate19_Start
        ThisYearWeekFirstAndLastDates.W19_Last_Date = dtNewDate19_End

        Dim dtNewDate20 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek20 = GetWeekPart(dtNewDate20)

        While GetWeekPart(dtNewDate20) <> 20
            ' Week 20's probe, day 134, is 14 May in a common year.
            dtNewDate20 = dtNewDate20.AddDays(7)
        End While

        While GetWeekPart(dtNewDate20) = 20
            dtNewDate20 = dtNewDate20.AddDays(-1)
        End While

        Dim dtNewDate20_Start As DateTime = dtNewDate20.AddDays(1)
        Dim dtNewDate20_End As DateTime = dtNewDate20_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W20_First_Date = dtNewDate20_Start
        ThisYearWeekFirstAndLastDates.W20_Last_Date = dtNewDate20_End

        Dim dtNewDate21 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek21 = GetWeekPart(dtNewDate21)

        While GetWeekPart(dtNewDate21) <> 21
            dtNewDate21 = dtNewDate21.AddDays(7)
        End While

        While GetWeekPart(dtNewDate21) = 21
            dtNewDate21 = dtNewDate21.AddDays(-1)
        End While

        Dim dtNewDate21_Start As DateTime = dtNewDate21.AddDays(1)
        Dim dtNewDate21_End As DateTime = dtNewDate21_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W21_First_Date = dtNewDate21_Start
        ThisYearWeekFirstAndLastDates.W21_Last_Date = dtNewDate21_End

        Dim dtNewDate22 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek22 = GetWeekPart(dtNewDate22)

        While GetWeekPart(dtNewDate22) <> 22
            dtNewDate22 = dtNewDate22.AddDays(7)
        End While

        While GetWeekPart(dtNewDate22) = 22
            dtNewDate22 = dtNewDate22.AddDays(-1)
        End While

        Dim dtNewDate22_Start As DateTime = dtNewDate22.AddDays(1)
        Dim dtNewDate22_End As DateTime = dtNewDate22_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W22_First_Date = dtNewDate22_Start
        ThisYearWeekFirstAndLastDates.W22_Last_Date = dtNewDate22_End

        Dim dtNewDate23 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek23 = GetWeekPart(dtNewDate23)

        While GetWeekPart(dtNewDate23) <> 23
            ' By week 23 the forward search has made 22 steps of seven days, 154 days past 1
            ' January. The probe, day 155, is 4 June in a common year.
            dtNewDate23 = dtNewDate23.AddDays(7)
        End While

        While GetWeekPart(dtNewDate23) = 23
            dtNewDate23 = dtNewDate23.AddDays(-1)
        End While

        Dim dtNewDate23_Start As DateTime = dtNewDate23.AddDays(1)
        Dim dtNewDate23_End As DateTime = dtNewDate23_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W23_First_Date = dtNewDate23_Start
        ThisYearWeekFirstAndLastDates.W23_Last_Date = dtNewDate23_End

        Dim dtNewDate24 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek24 = GetWeekPart(dtNewDate24)

        While GetWeekPart(dtNewDate24) <> 24
            dtNewDate24 = dtNewDate24.AddDays(7)
        End While

        While GetWeekPart(dtNewDate24) = 24
            dtNewDate24 = dtNewDate24.AddDays(-1)
        End While

        Dim dtNewDate24_Start As DateTime = dtNewDate24.AddDays(1)
        Dim dtNewDate24_End As DateTime = dtNewDate24_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W24_First_Date = dtNewDate24_Start
        ThisYearWeekFirstAndLastDates.W24_Last_Date = dtNewDate24_End

        Dim dtNewDate25 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek25 = GetWeekPart(dtNewDate25)

        While GetWeekPart(dtNewDate25) <> 25
            ' Week 25's search retraces the 24 probes that the week 24 search already made, then
            ' takes one more step. This repeated work grows with the week number.
            dtNewDate25 = dtNewDate25.AddDays(7)
        End While

        While GetWeekPart(dtNewDate25) = 25
            dtNewDate25 = dtNewDate25.AddDays(-1)
        End While

        Dim dtNewDate25_Start As DateTime = dtNewDate25.AddDays(1)
        Dim dtNewDate25_End As DateTime = dtNewDate25_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W25_First_Date = dtNewDate25_Start
        ThisYearWeekFirstAndLastDates.W25_Last_Date = dtNewDate25_End

        Dim dtNewDate26 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek26 = GetWeekPart(dtNewDate26)

        ' Around mid-year the forward search takes about 26 steps of seven days before it reaches
        ' the target week.
        While GetWeekPart(dtNewDate26) <> 26
            dtNewDate26 = dtNewDate26.AddDays(7)
        End While

        While GetWeekPart(dtNewDate26) = 26
            dtNewDate26 = dtNewDate26.AddDays(-1)
        End While

        Dim dtNewDate26_Start As DateTime = dtNewDate26.AddDays(1)
        Dim dtNewDate26_End As DateTime = dtNewDate26_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W26_First_Date = dtNewDate26_Start
        ThisYearWeekFirstAndLastDates.W26_Last_Date = dtNewDate26_End

        Dim dtNewDate27 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek27 = GetWeekPart(dtNewDate27)

        While GetWeekPart(dtNewDate27) <> 27
            ' Week 27's probe, day 183, is 2 July in a common year and 1 July in a leap year. It
            ' is the first probe of the year to fall in July.
            dtNewDate27 = dtNewDate27.AddDays(7)
        End While

        While GetWeekPart(dtNewDate27) = 27
            dtNewDate27 = dtNewDate27.AddDays(-1)
        End While

        Dim dtNewDate27_Start As DateTime = dtNewDate27.AddDays(1)
        Dim dtNewDate27_End As DateTime = dtNewDate27_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W27_First_Date = dtNewDate27_Start
        ThisYearWeekFirstAndLastDates.W27_Last_Date = dtNewDate27_End

        Dim dtNewDate28 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek28 = GetWeekPart(dtNewDate28)

        While GetWeekPart(dtNewDate28) <> 28
            dtNewDate28 = dtNewDate28.AddDays(7)
        End While

        While GetWeekPart(dtNewDate28) = 28
            dtNewDate28 = dtNewDate28.AddDays(-1)
        End While

        Dim dtNewDate28_Start As DateTime = dtNewDate28.AddDays(1)
        Dim dtNewDate28_End As DateTime = dtNewDate28_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W28_First_Date = dtNewDate28_Start
        ThisYearWeekFirstAndLastDates.W28_Last_Date = dtNewDate28_End

        Dim dtNewDate29 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek29 = GetWeekPart(dtNewDate29)

        While GetWeekPart(dtNewDate29) <> 29
            dtNewDate29 = dtNewDate29.AddDays(7)
        End While

        While GetWeekPart(dtNewDate29) = 29
            dtNewDate29 = dtNewDate29.AddDays(-1)
        End While

        Dim dtNewDate29_Start As DateTime = dtNewDate29.AddDays(1)
        Dim dtNewDate29_End As DateTime = dtNewDate29_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W29_First_Date = dtNewDate29_Start
        ThisYearWeekFirstAndLastDates.W29_Last_Date = dtNewDate29_End

        Dim dtNewDate30 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek30 = GetWeekPart(dtNewDate30)

        While GetWeekPart(dtNewDate30) <> 30
            dtNewDate30 = dtNewDate30.AddDays(7)
        End While

        While GetWeekPart(dtNewDate30) = 30
            dtNewDate30 = dtNewDate30.AddDays(-1)
        End While

        Dim dtNewDate30_Start As DateTime = dtNewDate30.AddDays(1)
        Dim dtNewDate30_End As DateTime = dtNewDate30_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W30_First_Date = dtNewDate30_Start
        ThisYearWeekFirstAndLastDates.W30_Last_Date = dtNewDate30_End

        Dim dtNewDate31 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek31 = GetWeekPart(dtNewDate31)

        While GetWeekPart(dtNewDate31) <> 31
            ' Week 31's probe, day 211, is 30 July in a common year, so a range found from it can
            ' run into August.
            dtNewDate31 = dtNewDate31.AddDays(7)
        End While

        While GetWeekPart(dtNewDate31) = 31
            dtNewDate31 = dtNewDate31.AddDays(-1)
        End While

        Dim dtNewDate31_Start As DateTime = dtNewDate31.AddDays(1)
        Dim dtNewDate31_End As DateTime = dtNewDate31_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W31_First_Date = dtNewDate31_Start
        ThisYearWeekFirstAndLastDates.W31_Last_Date = dtNewDate31_End

        Dim dtNewDate32 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek32 = GetWeekPart(dtNewDate32)

        While GetWeekPart(dtNewDate32) <> 32
            dtNewDate32 = dtNewDate32.AddDays(7)
        End While

        While GetWeekPart(dtNewDate32) = 32
            dtNewDate32 = dtNewDate32.AddDays(-1)
        End While

        Dim dtNewDate32_Start As DateTime = dtNewDate32.AddDays(1)
        Dim dtNewDate32_End As DateTime = dtNewDate32_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W32_First_Date = dtNewDate32_Start
        ThisYearWeekFirstAndLastDates.W32_Last_Date = dtNewDate32_End

        Dim dtNewDate33 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek33 = GetWeekPart(dtNewDate33)

        While GetWeekPart(dtNewDate33) <> 33
            ' Week 33's probe, day 225, is 13 August in a common year.
            dtNewDate33 = dtNewDate33.AddDays(7)
        End While

        While GetWeekPart(dtNewDate33) = 33
            dtNewDate33 = dtNewDate33.AddDays(-1)
        End While

        Dim dtNewDate33_Start As DateTime = dtNewDate33.AddDays(1)
        Dim dtNewDate33_End As DateTime = dtNewDate33_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W33_First_Date = dtNewDate33_Start
        ThisYearWeekFirstAndLastDates.W33_Last_Date = dtNewDate33_End

        Dim dtNewDate34 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek34 = GetWeekPart(dtNewDate34)

        While GetWeekPart(dtNewDate34) <> 34
            dtNewDate34 = dtNewDate34.AddDays(7)
        End While

        While GetWeekPart(dtNewDate34) = 34
            dtNewDate34 = dtNewDate34.AddDays(-1)
        End While

        Dim dtNewDate34_Start As DateTime = dtNewDate34.AddDays(1)
        Dim dtNewDate34_End As DateTime = dtNewDate34_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W34_First_Date = dtNewDate34_Start
        ThisYearWeekFirstAndLastDates.W34_Last_Date = dtNewDate34_End

        Dim dtNewDate35 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek35 = GetWeekPart(dtNewDate35)

        While GetWeekPart(dtNewDate35) <> 35
            dtNewDate35 = dtNewDate35.AddDays(7)
        End While

        While GetWeekPart(dtNewDate35) = 35
            dtNewDate35 = dtNewDate35.AddDays(-1)
        End While

        Dim dtNewDate35_Start As DateTime = dtNewDate35.AddDays(1)
        ' If week 35 began on its probe day, 27 August in a common year (day 239), the stored end
        ' would be 2 September.
        Dim dtNewDate35_End As DateTime = dtNewDate35_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W35_First_Date = dtNewDate35_Start
        ThisYearWeekFirstAndLastDates.W35_Last_Date = dtNewDate35_End

        Dim dtNewDate36 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek36 = GetWeekPart(dtNewDate36)

        While GetWeekPart(dtNewDate36) <> 36
            dtNewDate36 = dtNewDate36.AddDays(7)
        End While

        While GetWeekPart(dtNewDate36) = 36
            dtNewDate36 = dtNewDate36.AddDays(-1)
        End While

        Dim dtNewDate36_Start As DateTime = dtNewDate36.AddDays(1)
        Dim dtNewDate36_End As DateTime = dtNewDate36_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W36_First_Date = dtNewDate36_Start
        ThisYearWeekFirstAndLastDates.W36_Last_Date = dtNewDate36_End

        Dim dtNewDate37 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek37 = GetWeekPart(dtNewDate37)

        While GetWeekPart(dtNewDate37) <> 37
            dtNewDate37 = dtNewDate37.AddDays(7)
        End While

        While GetWeekPart(dtNewDate37) = 37
            dtNewDate37 = dtNewDate37.AddDays(-1)
        End While

        Dim dtNewDate37_Start As DateTime = dtNewDate37.AddDays(1)
        Dim dtNewDate37_End As DateTime = dtNewDate37_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W37_First_Date = dtNewDate37_Start
        ThisYearWeekFirstAndLastDates.W37_Last_Date = dtNewDate37_End

        Dim dtNewDate38 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek38 = GetWeekPart(dtNewDate38)

        While GetWeekPart(dtNewDate38) <> 38
            dtNewDate38 = dtNewDate38.AddDays(7)
        End While

        While GetWeekPart(dtNewDate38) = 38
            dtNewDate38 = dtNewDate38.AddDays(-1)
        End While

        Dim dtNewDate38_Start As DateTime = dtNewDate38.AddDays(1)
        Dim dtNewDate38_End As DateTime = dtNewDate38_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W38_First_Date = dtNewDate38_Start
        ThisYearWeekFirstAndLastDates.W38_Last_Date = dtNewDate38_End

        Dim dtNewDate39 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek39 = GetWeekPart(dtNewDate39)

        While GetWeekPart(dtNewDate39) <> 39
            dtNewDate39 = dtNewDate39.AddDays(7)
        End While

        While GetWeekPart(dtNewDate39) = 39
            dtNewDate39 = dtNewDate39.AddDays(-1)
        End While

        Dim dtNewDate39_Start As DateTime = dtNewDate39.AddDays(1)
        Dim dtNewDate39_End As DateTime = dtNewDate39_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W39_First_Date = dtNewDate39_Start
        ThisYearWeekFirstAndLastDates.W39_Last_Date = dtNewDate39_End

        Dim dtNewDate40 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek40 = GetWeekPart(dtNewDate40)

        While GetWeekPart(dtNewDate40) <> 40
            ' Week 40's probe, day 274, is 1 October in a common year and 30 September in a leap
            ' year.
            dtNewDate40 = dtNewDate40.AddDays(7)
        End While

        While GetWeekPart(dtNewDate40) = 40
            dtNewDate40 = dtNewDate40.AddDays(-1)
        End While

        Dim dtNewDate40_Start As DateTime = dtNewDate40.AddDays(1)
        Dim dtNewDate40_End As DateTime = dtNewDate40_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W40_First_Date = dtNewDate40_Start
        ThisYearWeekFirstAndLastDates.W40_Last_Date = dtNewDate40_End

        Dim dtNewDate41 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek41 = GetWeekPart(dtNewDate41)

        While GetWeekPart(dtNewDate41) <> 41
            dtNewDate41 = dtNewDate41.AddDays(7)
        End While

        While GetWeekPart(dtNewDate41) = 41
            dtNewDate41 = dtNewDate41.AddDays(-1)
        End While

        Dim dtNewDate41_Start As DateTime = dtNewDate41.AddDays(1)
        Dim dtNewDate41_End As DateTime = dtNewDate41_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W41_First_Date = dtNewDate41_Start
        ThisYearWeekFirstAndLastDates.W41_Last_Date = dtNewDate41_End

        Dim dtNewDate42 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek42 = GetWeekPart(dtNewDate42)

        While GetWeekPart(dtNewDate42) <> 42
            dtNewDate42 = dtNewDate42.AddDays(7)
        End While

        While GetWeekPart(dtNewDate42) = 42
            dtNewDate42 = dtNewDate42.AddDays(-1)
        End While

        ' If week 42 ran 14 to 20 October and the search stopped on its probe, 15 October (day 288
        ' in a common year), the walk stops on 13 October. This line then gives 14 October, and
        ' the end is 20 October.
        Dim dtNewDate42_Start As DateTime = dtNewDate42.AddDays(1)
        Dim dtNewDate42_End As DateTime = dtNewDate42_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W42_First_Date = dtNewDate42_Start
        ThisYearWeekFirstAndLastDates.W42_Last_Date = dtNewDate42_End

        Dim dtNewDate43 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek43 = GetWeekPart(dtNewDate43)

        While GetWeekPart(dtNewDate43) <> 43
            dtNewDate43 = dtNewDate43.AddDays(7)
        End While

        While GetWeekPart(dtNewDate43) = 43
            dtNewDate43 = dtNewDate43.AddDays(-1)
        End While

        Dim dtNewDate43_Start As DateTime = dtNewDate43.AddDays(1)
        Dim dtNewDate43_End As DateTime = dtNewDate43_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W43_First_Date = dtNewDate43_Start
        ThisYearWeekFirstAndLastDates.W43_Last_Date = dtNewDate43_End

        Dim dtNewDate44 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek44 = GetWeekPart(dtNewDate44)

        While GetWeekPart(dtNewDate44) <> 44
            dtNewDate44 = dtNewDate44.AddDays(7)
        End While

        While GetWeekPart(dtNewDate44) = 44
            dtNewDate44 = dtNewDate44.AddDays(-1)
        End While

        Dim dtNewDate44_Start As DateTime = dtNewDate44.AddDays(1)
        Dim dtNewDate44_End As DateTime = dtNewDate44_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W44_First_Date = dtNewDate44_Start
        ThisYearWeekFirstAndLastDates.W44_Last_Date = dtNewDate44_End

        Dim dtNewDate45 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek45 = GetWeekPart(dtNewDate45)

        While GetWeekPart(dtNewDate45) <> 45
            ' Week 45's probe, day 309, is 5 November in a common year.
            dtNewDate45 = dtNewDate45.AddDays(7)
        End While

        While GetWeekPart(dtNewDate45) = 45
            dtNewDate45 = dtNewDate45.AddDays(-1)
        End While

        Dim dtNewDate45_Start As DateTime = dtNewDate45.AddDays(1)
        Dim dtNewDate45_End As DateTime = dtNewDate45_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W45_First_Date = dtNewDate45_Start
        ThisYearWeekFirstAndLastDates.W45_Last_Date = dtNewDate45_End

        Dim dtNewDate46 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek46 = GetWeekPart(dtNewDate46)

        While GetWeekPart(dtNewDate46) <> 46
            dtNewDate46 = dtNewDate46.AddDays(7)
        End While

        While GetWeekPart(dtNewDate46) = 46
            dtNewDate46 = dtNewDate46.AddDays(-1)
        End While

        Dim dtNewDate46_Start As DateTime = dtNewDate46.AddDays(1)
        Dim dtNewDate46_End As DateTime = dtNewDate46_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W46_First_Date = dtNewDate46_Start
        ThisYearWeekFirstAndLastDates.W46_Last_Date = dtNewDate46_End

        Dim dtNewDate47 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek47 = GetWeekPart(dtNewDate47)

        While GetWeekPart(dtNewDate47) <> 47
            dtNewDate47 = dtNewDate47.AddDays(7)
        End While

        While GetWeekPart(dtNewDate47) = 47
            dtNewDate47 = dtNewDate47.AddDays(-1)
        End While

        Dim dtNewDate47_Start As DateTime = dtNewDate47.AddDays(1)
        Dim dtNewDate47_End As DateTime = dtNewDate47_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W47_First_Date = dtNewDate47_Start
        ThisYearWeekFirstAndLastDates.W47_Last_Date = dtNewDate47_End

        Dim dtNewDate48 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek48 = GetWeekPart(dtNewDate48)

        While GetWeekPart(dtNewDate48) <> 48
            ' Week 48's probe, day 330, is 26 November in a common year and 25 November in a leap
            ' year. A range starting on that probe ends on 2 December or 1 December.
            dtNewDate48 = dtNewDate48.AddDays(7)
        End While

        While GetWeekPart(dtNewDate48) = 48
            dtNewDate48 = dtNewDate48.AddDays(-1)
        End While

        Dim dtNewDate48_Start As DateTime = dtNewDate48.AddDays(1)
        Dim dtNewDate48_End As DateTime = dtNewDate48_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W48_First_Date = dtNewDate48_Start
        ThisYearWeekFirstAndLastDates.W48_Last_Date = dtNewDate48_End

        Dim dtNewDate49 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek49 = GetWeekPart(dtNewDate49)

        While GetWeekPart(dtNewDate49) <> 49
            ' Week 49's probe, day 337, is 3 December in a common year.
            dtNewDate49 = dtNewDate49.AddDays(7)
        End While

        While GetWeekPart(dtNewDate49) = 49
            dtNewDate49 = dtNewDate49.AddDays(-1)
        End While

        Dim dtNewDate49_Start As DateTime = dtNewDate49.AddDays(1)
        Dim dtNewDate49_End As DateTime = dtNewDate49_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W49_First_Date = dtNewDate49_Start
        ThisYearWeekFirstAndLastDates.W49_Last_Date = dtNewDate49_End

        Dim dtNewDate50 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek50 = GetWeekPart(dtNewDate50)

        While GetWeekPart(dtNewDate50) <> 50
            dtNewDate50 = dtNewDate50.AddDays(7)
        End While

        While GetWeekPart(dtNewDate50) = 50
            dtNewDate50 = dtNewDate50.AddDays(-1)
        End While

        Dim dtNewDate50_Start As DateTime = dtNewDate50.AddDays(1)
        Dim dtNewDate50_End As DateTime = dtNewDate50_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W50_First_Date = dtNewDate50_Start
        ThisYearWeekFirstAndLastDates.W50_Last_Date = dtNewDate50_End

        Dim dtNewDate51 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek51 = GetWeekPart(dtNewDate51)

        While GetWeekPart(dtNewDate51) <> 51
            ' Week 51's probe, day 351, is 17 December in a common year. A range starting then
            ' ends on 23 December.
            dtNewDate51 = dtNewDate51.AddDays(7)
        End While

        While GetWeekPart(dtNewDate51) = 51
            dtNewDate51 = dtNewDate51.AddDays(-1)
        End While

        Dim dtNewDate51_Start As DateTime = dtNewDate51.AddDays(1)
        Dim dtNewDate51_End As DateTime = dtNewDate51_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W51_First_Date = dtNewDate51_Start
        ThisYearWeekFirstAndLastDates.W51_Last_Date = dtNewDate51_End

        ' This search alone begins on 4 January, so its probes fall on day-of-year 4 + 7k, three
        ' days after the other blocks' probes. For k = 51 that is 27 December in a common year and
        ' 26 December in a leap year.
        Dim dtNewDate52 As New DateTime(iYear, 1, 4)
        Dim NoOfWeek52 = GetWeekPart(dtNewDate52)

        ' Late weeks need the most forward steps, about 52 here. The stored dates can reach the
        ' last days of December or run into the next year.
        While GetWeekPart(dtNewDate52) <> 52
            ' The stride is still seven days, so a probe reaches week 52 under the same condition
            ' as the other weeks. GetWeekPart must give 52 for at least seven days in a row on or
            ' after 4 January.
            dtNewDate52 = dtNewDate52.AddDays(7)
        End While

        While GetWeekPart(dtNewDate52) = 52
            ' The walk does not depend on where the search began. From whichever probe stopped the
            ' search, it steps back to the day before the first week-52 day of that run. When week
            ' 52 is one unbroken run, starting on 4 January changes which probe is hit but not the
            ' start found.
            dtNewDate52 = dtNewDate52.AddDays(-1)
        End While

        Dim dtNewDate52_Start As DateTime = dtNewDate52.AddDays(1)
        ' When iYear is 9999 and the week 52 start falls after 25 December, the end would need a
        ' date in year 10000, and AddDays throws ArgumentOutOfRangeException.
        Dim dtNewDate52_End As DateTime = dtNewDate52_Start.AddDays(6)

        ThisYearWeekFirstAndLastDates.W52_First_Date = dtNewDate52_Start
        ThisYearWeekFirstAndLastDates.W52_Last_Date = dtNewDate52_End

        ' Week 53 is handled the same way as the other weeks, but iYear need not have a date
        ' GetWeekPart reports as week 53.
        Dim dtNewDate53 As New DateTime(iYear, 1, 1)
        Dim NoOfWeek53 = GetWeekPart(dtNewDate53)

        ' The forward search stops when some seven-day step from 1 January reports week 53, or
        ' once it steps past the end of iYear; the pair is then left empty.
        While GetWeekPart(dtNewDate53) <> 53 AndAlso dtNewDate53.Year = iYear
            ' In a common year the last probe inside iYear is day 365, 31 December (k = 52). The
            ' next step reaches 7 January of iYear + 1 and ends the loop through the year test. In
            ' a leap year the last in-year probe is 30 December, and the step lands on 6 January.
            ' When iYear is 9999, that step passes the last date DateTime can hold and throws,
            ' unless week 53 is found first.
            dtNewDate53 = dtNewDate53.AddDays(7)
        End While

        ' When week 53 is found, this walk finds the day just before it starts in the same way as
        ' the earlier weeks.
        While GetWeekPart(dtNewDate53) = 53
            ' When the search ended by leaving iYear and that January probe does not report 53,
            ' this walk makes no step. The date stays in iYear + 1, and the year check further
            ' down clears the pair.
            dtNewDate53 = dtNewDate53.AddDays(-1)
        End While

        ' The week 53 start follows the same rule as every other week: the day after the backward
        ' walk stops.
        Dim dtNewDate53_Start As DateTime = dtNewDate53.AddDays(1)
        ' The week 53 end can fall in iYear + 1, because it is always six days after the start.
        Dim dtNewDate53_End As DateTime = dtNewDate53_Start.AddDays(6)
        ' Assigning Nothing to a DateTime in Visual Basic sets its default value, midnight on 1
        ' January 0001, not a null. In a single-line If, both statements after Then run only when
        ' the condition holds, so the end is cleared together with the start. Example: in a common
        ' year with no week 53, the search stops on 7 January of iYear + 1, the walk makes no
        ' step, and the start becomes 8 January; its year exceeds iYear, so both values are reset.
        If dtNewDate53_Start.Year > iYear Then dtNewDate53_Start = Nothing : dtNewDate53_End = Nothing

        ' Both W53 fields are written on every call, either with a found week or with the default
        ' DateTime. A caller can detect the no-week-53 case by comparing W53_First_Date with
        ' Nothing (DateTime.MinValue).
        ThisYearWeekFirstAndLastDates.W53_First_Date = dtNewDate53_Start
        ThisYearWeekFirstAndLastDates.W53_Last_Date = dtNewDate53_End

    End Sub

End Class
