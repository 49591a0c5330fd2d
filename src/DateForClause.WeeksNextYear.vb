Imports System
Partial Public Class DateForClause : Inherits ZENVETRO.CALRATRO.MLClassInherit

    ''' <summary>
    ''' Fills the W1 to W53 first and last dates of NextYearWeekFirstAndLastDates for iYear, with
    ''' one block per week number. Every block starts again from 1 January of iYear, so each week is
    ''' found on its own, and a block's result does not depend on the blocks before it. The fields
    ''' are assigned one week at a time. If a block throws, the earlier weeks already hold dates for
    ''' iYear, while the later weeks keep whatever they held before.
    ''' </summary>
    Private Sub GetWeekFirstAndLastDatesNextYear(ByVal iYear As Integer)
        ' New DateTime(iYear, 1, 1) throws ArgumentOutOfRangeException when iYear is outside 1 to
        ' 9999. The value is midnight with an unspecified kind, and AddDays keeps that time, so
        ' every stored date is a midnight value.
        Dim dDate = New DateTime(iYear, 1, 1)
        ' GetWeekPart is first called on 1 January of iYear here, and the loop condition below
        ' calls it again on the same date before deciding whether any forward step is needed.
        Dim L_I_First_Week_Number = GetWeekPart(dDate)


        ' Steps forward a whole week at a time until GetWeekPart reports week 1. When 1 January is
        ' already in week 1, the loop body never runs. The loop has no other exit, so it relies on
        ' GetWeekPart returning 1 for some date reached by these seven-day steps.
        While GetWeekPart(dDate) <> 1
            ' Whole-week steps keep the weekday of 1 January. For example, if GetWeekPart gives 53
            ' for 1 January and 1 for 4 to 10 January, the loop moves from 1 January to 8 January
            ' and stops there. Any run of seven consecutive week-1 days lying on or after 1
            ' January contains one of the dates these steps reach, so the step cannot jump over
            ' such a run.
            dDate = dDate.AddDays(7)
        End While


        ' Steps back one day at a time while the date is still in week 1, which leaves dDate on
        ' the last day before week 1 begins. For week 1 this can cross into December of the year
        ' before iYear. For iYear = 1, stepping before 1 January of year 1 throws
        ' ArgumentOutOfRangeException.
        While GetWeekPart(dDate) = 1
            ' Continuing that example, the loop steps back from 8 January through 7, 6, 5 and 4
            ' January, all in week 1, then to 3 January, which is not, and stops there.
            ' W1_First_Date becomes 4 January and W1_Last_Date 10 January.
            dDate = dDate.AddDays(-1)
        End While
        ' One day after the day the backward search stopped on, which is the earliest date
        ' GetWeekPart places in the week. For example, if the forward search stops on 10 March and
        ' GetWeekPart gives the same week for 7 to 13 March, the backward search stops on 6 March
        ' and this date is 7 March.
        Dim W1_First_Date = (dDate.AddDays(1))

        ' Six days after the first date, the last day of the week. With a first date of 7 March
        ' this is 13 March.
        Dim W1_Last_Date = (W1_First_Date.AddDays(6))
        ' W1_Last_Date is not tested with GetWeekPart. Every stored pair spans seven calendar
        ' days, from the first date to six days later, however many days GetWeekPart gives the
        ' week.
        NextYearWeekFirstAndLastDates.W1_First_Date = W1_First_Date
        NextYearWeekFirstAndLastDates.W1_Last_Date = W1_Last_Date
        '-
        Dim NextYearWeekDate2 = New DateTime(iYear, 1, 1)
        ' With 1 January in week 1 and GetWeekPart moving to the next week every seven days, the
        ' loop below tests 1 January, makes one step to 8 January and stops. The week 1 result
        ' above is not used as a starting point for this search.
        Dim L_I_First_Week_Number_2 = GetWeekPart(NextYearWeekDate2)


        ' Same two-step search as week 1, now for week 2. It steps forward by whole weeks until
        ' GetWeekPart reports 2, then back by single days until it no longer does. When 1 January
        ' is in week 1, reaching week N takes N - 1 forward steps, plus the days walked back, so
        ' the later blocks make the most GetWeekPart calls.
        While GetWeekPart(NextYearWeekDate2) <> 2
            NextYearWeekDate2 = NextYearWeekDate2.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate2) = 2
            ' If GetWeekPart gives 2 for 6 to 12 January and the forward loop stopped on 8
            ' January, this steps to 7, 6 and then 5 January, where the week is no longer 2, so
            ' the loop ends on 5 January.
            NextYearWeekDate2 = NextYearWeekDate2.AddDays(-1)
        End While
        ' Adding one day reverses the single backward step that left week 2. In the example this
        ' gives 6 January, the earliest week-2 day of the run the forward loop landed in.
        Dim W2_First_Date = (NextYearWeekDate2.AddDays(1))

        ' In the example this is 12 January, which GetWeekPart also places in week 2, so the pair
        ' covers the whole run.
        Dim W2_Last_Date = (W2_First_Date.AddDays(6))
        NextYearWeekFirstAndLastDates.W2_First_Date = W2_First_Date
        NextYearWeekFirstAndLastDates.W2_Last_Date = W2_Last_Date
        '------------------WEEK -3
        Dim NextYearWeekDate4 = New DateTime(iYear, 1, 1)
        ' When 1 January is in week 1 and each week lasts seven days, the forward loop below
        ' reaches 15 January after two steps.
        Dim L_I_First_Week_Number_3 = GetWeekPart(NextYearWeekDate4)


        ' From here on every block repeats the week 1 pattern. Only the week number in the two
        ' loop conditions, the local names and the target fields change. The number in each local
        ' date name is one higher than the week it serves, so NextYearWeekDate4 belongs to week 3.
        ' When editing a block, take the week from the loop conditions and field names. A change
        ' to the search has to be made the same way in every block, or the weeks will no longer be
        ' derived alike.
        While GetWeekPart(NextYearWeekDate4) <> 3
            NextYearWeekDate4 = NextYearWeekDate4.AddDays(7)
        End While


        ' Single-day steps back from the date the forward search found. This stops on the day
        ' before the first date GetWeekPart places in week 3, the same as in the other blocks.
        While GetWeekPart(NextYearWeekDate4) = 3
            NextYearWeekDate4 = NextYearWeekDate4.AddDays(-1)
        End While
        ' One day forward from where the backward walk stopped. With week 3 running from 13 to 19
        ' January, the walk from 15 January stops on 12 January, and this gives 13 January.
        Dim W3_First_Date = (NextYearWeekDate4.AddDays(1))
        Dim W3_Last_Date = (W3_First_Date.AddDays(6))
        NextYearWeekFirstAndLastDates.W3_First_Date = W3_First_Date
        NextYearWeekFirstAndLastDates.W3_Last_Date = W3_Last_Date
        '--------------WEEK 4
        Dim NextYearWeekDate5 = New DateTime(iYear, 1, 1)
        ' Under the same assumption about 1 January and seven-day weeks, three forward steps reach
        ' 22 January.
        Dim L_I_First_Week_Number_4 = GetWeekPart(NextYearWeekDate5)


        While GetWeekPart(NextYearWeekDate5) <> 4
            NextYearWeekDate5 = NextYearWeekDate5.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate5) = 4
            ' At most seven backward steps are possible when GetWeekPart places seven consecutive
            ' days in week 4 and the forward loop landed on the last of them. The eighth date
            ' tested is the one outside the week.
            NextYearWeekDate5 = NextYearWeekDate5.AddDays(-1)
        End While
        Dim W4_First_Date = (NextYearWeekDate5.AddDays(1))
        Dim W4_Last_Date = (W4_First_Date.AddDays(6))
        NextYearWeekFirstAndLastDates.W4_First_Date = W4_First_Date
        NextYearWeekFirstAndLastDates.W4_Last_Date = W4_Last_Date
        '----------------WEEK 5
        Dim NextYearWeekDate6 = New DateTime(iYear, 1, 1)
        ' Four steps reach 29 January when 1 January is in week 1 and weeks are seven days long.
        Dim L_I_First_Week_Number_5 = GetWeekPart(NextYearWeekDate6)


        While GetWeekPart(NextYearWeekDate6) <> 5
            NextYearWeekDate6 = NextYearWeekDate6.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate6) = 5
            NextYearWeekDate6 = NextYearWeekDate6.AddDays(-1)
        End While
        Dim W5_First_Date = (NextYearWeekDate6.AddDays(1))
        Dim W5_Last_Date = (W5_First_Date.AddDays(6))
        NextYearWeekFirstAndLastDates.W5_First_Date = W5_First_Date
        NextYearWeekFirstAndLastDates.W5_Last_Date = W5_Last_Date
        '-------------------WEEK 6
        Dim NextYearWeekDate7 = New DateTime(iYear, 1, 1)
        ' Here the forward search leaves January: five steps reach 5 February under the same
        ' assumption.
        Dim L_I_First_Week_Number_6 = GetWeekPart(NextYearWeekDate7)


        While GetWeekPart(NextYearWeekDate7) <> 6
            NextYearWeekDate7 = NextYearWeekDate7.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate7) = 6
            ' Starting from a landing date of 5 February, the walk may cross into January. For
            ' example, if week 6 runs from 1 to 7 February, it stops on 31 January, and
            ' AddDays(-1) handles the change of month.
            NextYearWeekDate7 = NextYearWeekDate7.AddDays(-1)
        End While
        Dim W6_First_Date = (NextYearWeekDate7.AddDays(1))
        Dim W6_Last_Date = (W6_First_Date.AddDays(6))
        NextYearWeekFirstAndLastDates.W6_First_Date = W6_First_Date
        NextYearWeekFirstAndLastDates.W6_Last_Date = W6_Last_Date
        '-------------------WEEK 7
        Dim NextYearWeekDate8 = New DateTime(iYear, 1, 1)
        ' Six steps reach 12 February when 1 January is in week 1 and each week is seven days
        ' long.
        Dim L_I_First_Week_Number_7 = GetWeekPart(NextYearWeekDate8)


        While GetWeekPart(NextYearWeekDate8) <> 7
            NextYearWeekDate8 = NextYearWeekDate8.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate8) = 7
            NextYearWeekDate8 = NextYearWeekDate8.AddDays(-1)
        End While
        Dim W7_First_Date = (NextYearWeekDate8.AddDays(1))
        Dim W7_Last_Date = (W7_First_Date.AddDays(6))
        NextYearWeekFirstAndLastDates.W7_First_Date = W7_First_Date
        NextYearWeekFirstAndLastDates.W7_Last_Date = W7_Last_Date
        '-------------------WEEK 8
        Dim NextYearWeekDate9 = New DateTime(iYear, 1, 1)
        ' Seven steps reach 19 February under the same assumption.
        Dim L_I_First_Week_Number_8 = GetWeekPart(NextYearWeekDate9)


        While GetWeekPart(NextYearWeekDate9) <> 8
            NextYearWeekDate9 = NextYearWeekDate9.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate9) = 8
            NextYearWeekDate9 = NextYearWeekDate9.AddDays(-1)
        End While
        ' If GetWeekPart gives 8 for 16 to 22 February, the walk from 19 February stops on 15
        ' February, and this gives 16 February.
        Dim W8_First_Date = (NextYearWeekDate9.AddDays(1))
        Dim W8_Last_Date = (W8_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W8_First_Date = W8_First_Date
        NextYearWeekFirstAndLastDates.W8_Last_Date = W8_Last_Date
        '-------------------WEEK 9
        Dim NextYearWeekDate10 = New DateTime(iYear, 1, 1)
        ' Eight steps reach 26 February. This date is the same in leap and common years, since it
        ' comes before 29 February.
        Dim L_I_First_Week_Number_9 = GetWeekPart(NextYearWeekDate10)


        While GetWeekPart(NextYearWeekDate10) <> 9
            NextYearWeekDate10 = NextYearWeekDate10.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate10) = 9
            NextYearWeekDate10 = NextYearWeekDate10.AddDays(-1)
        End While
        ' AddDays counts 29 February, so six days after 26 February is 3 March in a leap year and
        ' 4 March in a common year.
        Dim W9_First_Date = (NextYearWeekDate10.AddDays(1))
        Dim W9_Last_Date = (W9_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W9_First_Date = W9_First_Date
        NextYearWeekFirstAndLastDates.W9_Last_Date = W9_Last_Date
        '-------------------WEEK 10

        Dim NextYearWeekDate11 = New DateTime(iYear, 1, 1)
        ' Nine steps add 63 days to 1 January. That is 5 March in a common year but 4 March in a
        ' leap year, because 29 February lies between. The backward walk still finds the same
        ' first date when both landing dates sit in the same week-10 run.
        Dim L_I_First_Week_Number_10 = GetWeekPart(NextYearWeekDate11)


        While GetWeekPart(NextYearWeekDate11) <> 10
            NextYearWeekDate11 = NextYearWeekDate11.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate11) = 10
            NextYearWeekDate11 = NextYearWeekDate11.AddDays(-1)
        End While
        ' In a common year, if GetWeekPart gives 10 for 3 to 9 March, the walk from 5 March stops
        ' on 2 March, and this gives 3 March. The last date below is then 9 March.
        Dim W10_First_Date = (NextYearWeekDate11.AddDays(1))
        Dim W10_Last_Date = (W10_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W10_First_Date = W10_First_Date
        NextYearWeekFirstAndLastDates.W10_Last_Date = W10_Last_Date
        '-------------------WEEK 11

        Dim NextYearWeekDate12 = New DateTime(iYear, 1, 1)
        ' Under the same assumption about 1 January, the forward loop for week 11 tests eleven
        ' dates before the backward walk starts. These run from 1 January to 12 March, or to 11
        ' March in a leap year.
        Dim L_I_First_Week_Number_11 = GetWeekPart(NextYearWeekDate12)


        While GetWeekPart(NextYearWeekDate12) <> 11
            NextYearWeekDate12 = NextYearWeekDate12.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate12) = 11
            NextYearWeekDate12 = NextYearWeekDate12.AddDays(-1)
        End While
        Dim W11_First_Date = (NextYearWeekDate12.AddDays(1))
        Dim W11_Last_Date = (W11_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W11_First_Date = W11_First_Date
        NextYearWeekFirstAndLastDates.W11_Last_Date = W11_Last_Date
        '-------------------WEEK 12

        Dim NextYearWeekDate13 = New DateTime(iYear, 1, 1)
        ' Eleven steps, 77 days, reach 19 March, or 18 March in a leap year.
        Dim L_I_First_Week_Number_12 = GetWeekPart(NextYearWeekDate13)


        While GetWeekPart(NextYearWeekDate13) <> 12
            NextYearWeekDate13 = NextYearWeekDate13.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate13) = 12
            NextYearWeekDate13 = NextYearWeekDate13.AddDays(-1)
        End While
        Dim W12_First_Date = (NextYearWeekDate13.AddDays(1))
        Dim W12_Last_Date = (W12_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W12_First_Date = W12_First_Date
        NextYearWeekFirstAndLastDates.W12_Last_Date = W12_Last_Date
        '-------------------WEEK 13

        Dim NextYearWeekDate14 = New DateTime(iYear, 1, 1)
        ' Twelve steps, 84 days, reach 26 March in a common year or 25 March in a leap year when 1
        ' January is in week 1.
        Dim L_I_First_Week_Number_13 = GetWeekPart(NextYearWeekDate14)


        While GetWeekPart(NextYearWeekDate14) <> 13
            NextYearWeekDate14 = NextYearWeekDate14.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate14) = 13
            NextYearWeekDate14 = NextYearWeekDate14.AddDays(-1)
        End While
        Dim W13_First_Date = (NextYearWeekDate14.AddDays(1))
        Dim W13_Last_Date = (W13_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W13_First_Date = W13_First_Date
        NextYearWeekFirstAndLastDates.W13_Last_Date = W13_Last_Date
        '-------------------WEEK 14

        Dim NextYearWeekDate15 = New DateTime(iYear, 1, 1)
        ' Thirteen steps, 91 days, carry the search into April under the same assumption: 2 April
        ' in a common year, 1 April in a leap year.
        Dim L_I_First_Week_Number_14 = GetWeekPart(NextYearWeekDate15)


        While GetWeekPart(NextYearWeekDate15) <> 14
            NextYearWeekDate15 = NextYearWeekDate15.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate15) = 14
            NextYearWeekDate15 = NextYearWeekDate15.AddDays(-1)
        End While
        Dim W14_First_Date = (NextYearWeekDate15.AddDays(1))
        Dim W14_Last_Date = (W14_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W14_First_Date = W14_First_Date
        NextYearWeekFirstAndLastDates.W14_Last_Date = W14_Last_Date
        '-------------------WEEK 15

        Dim NextYearWeekDate16 = New DateTime(iYear, 1, 1)
        ' Fourteen steps reach 9 April, or 8 April in a leap year.
        Dim L_I_First_Week_Number_15 = GetWeekPart(NextYearWeekDate16)


        While GetWeekPart(NextYearWeekDate16) <> 15
            NextYearWeekDate16 = NextYearWeekDate16.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate16) = 15
            NextYearWeekDate16 = NextYearWeekDate16.AddDays(-1)
        End While
        Dim W15_First_Date = (NextYearWeekDate16.AddDays(1))
        Dim W15_Last_Date = (W15_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W15_First_Date = W15_First_Date
        NextYearWeekFirstAndLastDates.W15_Last_Date = W15_Last_Date
        '-------------------WEEK 16

        Dim NextYearWeekDate17 = New DateTime(iYear, 1, 1)
        ' Fifteen steps reach 16 April, or 15 April in a leap year.
        Dim L_I_First_Week_Number_16 = GetWeekPart(NextYearWeekDate17)


        While GetWeekPart(NextYearWeekDate17) <> 16
            NextYearWeekDate17 = NextYearWeekDate17.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate17) = 16
            NextYearWeekDate17 = NextYearWeekDate17.AddDays(-1)
        End While
        Dim W16_First_Date = (NextYearWeekDate17.AddDays(1))
        Dim W16_Last_Date = (W16_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W16_First_Date = W16_First_Date
        NextYearWeekFirstAndLastDates.W16_Last_Date = W16_Last_Date
        '-------------------WEEK 17

        Dim NextYearWeekDate18 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_17 = GetWeekPart(NextYearWeekDate18)


        While GetWeekPart(NextYearWeekDate18) <> 17
            NextYearWeekDate18 = NextYearWeekDate18.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate18) = 17
            NextYearWeekDate18 = NextYearWeekDate18.AddDays(-1)
        End While
        Dim W17_First_Date = (NextYearWeekDate18.AddDays(1))
        Dim W17_Last_Date = (W17_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W17_First_Date = W17_First_Date
        NextYearWeekFirstAndLastDates.W17_Last_Date = W17_Last_Date
        '-------------------WEEK 18

        Dim NextYearWeekDate19 = New DateTime(iYear, 1, 1)
        ' Seventeen steps reach 30 April, or 29 April in a leap year. A week-18 run could then
        ' extend into May, and W18_Last_Date follows it there through AddDays.
        Dim L_I_First_Week_Number_18 = GetWeekPart(NextYearWeekDate19)


        While GetWeekPart(NextYearWeekDate19) <> 18
            NextYearWeekDate19 = NextYearWeekDate19.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate19) = 18
            NextYearWeekDate19 = NextYearWeekDate19.AddDays(-1)
        End While
        Dim W18_First_Date = (NextYearWeekDate19.AddDays(1))
        Dim W18_Last_Date = (W18_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W18_First_Date = W18_First_Date
        NextYearWeekFirstAndLastDates.W18_Last_Date = W18_Last_Date
        '-------------------WEEK 19
        Dim NextYearWeekDate20 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_19 = GetWeekPart(NextYearWeekDate20)


        While GetWeekPart(NextYearWeekDate20) <> 19
            NextYearWeekDate20 = NextYearWeekDate20.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate20) = 19
            NextYearWeekDate20 = NextYearWeekDate20.AddDays(-1)
        End While
        Dim W19_First_Date = (NextYearWeekDate20.AddDays(1))
        Dim W19_Last_Date = (W19_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W19_First_Date = W19_First_Date
        NextYearWeekFirstAndLastDates.W19_Last_Date = W19_Last_Date
        '-------------------WEEK 20

        Dim NextYearWeekDate21 = New DateTime(iYear, 1, 1)
        ' Nineteen steps reach 14 May, or 13 May in a leap year. To get there, the forward loop
        ' makes twenty GetWeekPart calls under that assumption.
        Dim L_I_First_Week_Number_20 = GetWeekPart(NextYearWeekDate21)


        While GetWeekPart(NextYearWeekDate21) <> 20
            NextYearWeekDate21 = NextYearWeekDate21.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate21) = 20
            NextYearWeekDate21 = NextYearWeekDate21.AddDays(-1)
        End While
        Dim W20_First_Date = (NextYearWeekDate21.AddDays(1))
        Dim W20_Last_Date = (W20_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W20_First_Date = W20_First_Date
        NextYearWeekFirstAndLastDates.W20_Last_Date = W20_Last_Date
        '-------------------WEEK 21

        Dim NextYearWeekDate22 = New DateTime(iYear, 1, 1)
        ' Twenty steps reach 21 May, or 20 May in a leap year.
        Dim L_I_First_Week_Number_21 = GetWeekPart(NextYearWeekDate22)


        While GetWeekPart(NextYearWeekDate22) <> 21
            NextYearWeekDate22 = NextYearWeekDate22.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate22) = 21
            NextYearWeekDate22 = NextYearWeekDate22.AddDays(-1)
        End While
        Dim W21_First_Date = (NextYearWeekDate22.AddDays(1))
        Dim W21_Last_Date = (W21_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W21_First_Date = W21_First_Date
        NextYearWeekFirstAndLastDates.W21_Last_Date = W21_Last_Date
        '-------------------WEEK 22

        Dim NextYearWeekDate23 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_22 = GetWeekPart(NextYearWeekDate23)


        While GetWeekPart(NextYearWeekDate23) <> 22
            NextYearWeekDate23 = NextYearWeekDate23.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate23) = 22
            NextYearWeekDate23 = NextYearWeekDate23.AddDays(-1)
        End While
        Dim W22_First_Date = (NextYearWeekDate23.AddDays(1))
        Dim W22_Last_Date = (W22_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W22_First_Date = W22_First_Date
        NextYearWeekFirstAndLastDates.W22_Last_Date = W22_Last_Date
        '-------------------WEEK 23

        Dim NextYearWeekDate24 = New DateTime(iYear, 1, 1)
        ' Twenty-two steps reach 4 June, or 3 June in a leap year.
        Dim L_I_First_Week_Number_23 = GetWeekPart(NextYearWeekDate24)


        While GetWeekPart(NextYearWeekDate24) <> 23
            NextYearWeekDate24 = NextYearWeekDate24.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate24) = 23
            NextYearWeekDate24 = NextYearWeekDate24.AddDays(-1)
        End While
        Dim W23_First_Date = (NextYearWeekDate24.AddDays(1))
        Dim W23_Last_Date = (W23_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W23_First_Date = W23_First_Date
        NextYearWeekFirstAndLastDates.W23_Last_Date = W23_Last_Date
        '-------------------WEEK 24

        Dim NextYearWeekDate25 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_24 = GetWeekPart(NextYearWeekDate25)


        While GetWeekPart(NextYearWeekDate25) <> 24
            NextYearWeekDate25 = NextYearWeekDate25.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate25) = 24
            NextYearWeekDate25 = NextYearWeekDate25.AddDays(-1)
        End While
        Dim W24_First_Date = (NextYearWeekDate25.AddDays(1))
        Dim W24_Last_Date = (W24_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W24_First_Date = W24_First_Date
        NextYearWeekFirstAndLastDates.W24_Last_Date = W24_Last_Date
        '-------------------WEEK 25

        Dim NextYearWeekDate26 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_25 = GetWeekPart(NextYearWeekDate26)


        While GetWeekPart(NextYearWeekDate26) <> 25
            NextYearWeekDate26 = NextYearWeekDate26.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate26) = 25
            NextYearWeekDate26 = NextYearWeekDate26.AddDays(-1)
        End While
        Dim W25_First_Date = (NextYearWeekDate26.AddDays(1))
        Dim W25_Last_Date = (W25_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W25_First_Date = W25_First_Date
        NextYearWeekFirstAndLastDates.W25_Last_Date = W25_Last_Date
        '-------------------WEEK 26

        Dim NextYearWeekDate27 = New DateTime(iYear, 1, 1)
        ' Twenty-five steps reach 25 June, or 24 June in a leap year, when 1 January is in week 1
        ' and weeks are seven days long.
        Dim L_I_First_Week_Number_26 = GetWeekPart(NextYearWeekDate27)


        While GetWeekPart(NextYearWeekDate27) <> 26
            NextYearWeekDate27 = NextYearWeekDate27.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate27) = 26
            NextYearWeekDate27 = NextYearWeekDate27.AddDays(-1)
        End While
        Dim W26_First_Date = (NextYearWeekDate27.AddDays(1))
        Dim W26_Last_Date = (W26_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W26_First_Date = W26_First_Date
        NextYearWeekFirstAndLastDates.W26_Last_Date = W26_Last_Date
        '-------------------WEEK 27

        Dim NextYearWeekDate28 = New DateTime(iYear, 1, 1)
        ' Twenty-six steps, 182 days, reach 2 July in a common year and 1 July in a leap year
        ' under that assumption. From here on the forward search covers more than half the year.
        Dim L_I_First_Week_Number_27 = GetWeekPart(NextYearWeekDate28)


        While GetWeekPart(NextYearWeekDate28) <> 27
            NextYearWeekDate28 = NextYearWeekDate28.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate28) = 27
            NextYearWeekDate28 = NextYearWeekDate28.AddDays(-1)
        End While
        Dim W27_First_Date = (NextYearWeekDate28.AddDays(1))
        Dim W27_Last_Date = (W27_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W27_First_Date = W27_First_Date
        NextYearWeekFirstAndLastDates.W27_Last_Date = W27_Last_Date
        '-------------------WEEK 28

        Dim NextYearWeekDate29 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_28 = GetWeekPart(NextYearWeekDate29)


        While GetWeekPart(NextYearWeekDate29) <> 28
            NextYearWeekDate29 = NextYearWeekDate29.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate29) = 28
            NextYearWeekDate29 = NextYearWeekDate29.AddDays(-1)
        End While
        Dim W28_First_Date = (NextYearWeekDate29.AddDays(1))
        Dim W28_Last_Date = (W28_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W28_First_Date = W28_First_Date
        NextYearWeekFirstAndLastDates.W28_Last_Date = W28_Last_Date
        '-------------------WEEK 29

        Dim NextYearWeekDate30 = New DateTime(iYear, 1, 1)
        ' Twenty-eight steps reach 16 July, or 15 July in a leap year.
        Dim L_I_First_Week_Number_29 = GetWeekPart(NextYearWeekDate30)


        While GetWeekPart(NextYearWeekDate30) <> 29
            NextYearWeekDate30 = NextYearWeekDate30.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate30) = 29
            NextYearWeekDate30 = NextYearWeekDate30.AddDays(-1)
        End While
        Dim W29_First_Date = (NextYearWeekDate30.AddDays(1))
        Dim W29_Last_Date = (W29_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W29_First_Date = W29_First_Date
        NextYearWeekFirstAndLastDates.W29_Last_Date = W29_Last_Date
        '-------------------WEEK 30

        Dim NextYearWeekDate31 = New DateTime(iYear, 1, 1)
        ' Twenty-nine steps reach 23 July, or 22 July in a leap year, under the same assumption.
        Dim L_I_First_Week_Number_30 = GetWeekPart(NextYearWeekDate31)


        While GetWeekPart(NextYearWeekDate31) <> 30
            NextYearWeekDate31 = NextYearWeekDate31.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate31) = 30
            NextYearWeekDate31 = NextYearWeekDate31.AddDays(-1)
        End While
        Dim W30_First_Date = (NextYearWeekDate31.AddDays(1))
        Dim W30_Last_Date = (W30_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W30_First_Date = W30_First_Date
        NextYearWeekFirstAndLastDates.W30_Last_Date = W30_Last_Date
        '-------------------WEEK 31

        Dim NextYearWeekDate32 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_31 = GetWeekPart(NextYearWeekDate32)


        While GetWeekPart(NextYearWeekDate32) <> 31
            NextYearWeekDate32 = NextYearWeekDate32.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate32) = 31
            NextYearWeekDate32 = NextYearWeekDate32.AddDays(-1)
        End While
        Dim W31_First_Date = (NextYearWeekDate32.AddDays(1))
        Dim W31_Last_Date = (W31_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W31_First_Date = W31_First_Date
        NextYearWeekFirstAndLastDates.W31_Last_Date = W31_Last_Date
        '-------------------WEEK 32

        Dim NextYearWeekDate33 = New DateTime(iYear, 1, 1)
        ' Thirty-one steps reach 6 August, or 5 August in a leap year.
        Dim L_I_First_Week_Number_32 = GetWeekPart(NextYearWeekDate33)


        While GetWeekPart(NextYearWeekDate33) <> 32
            NextYearWeekDate33 = NextYearWeekDate33.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate33) = 32
            NextYearWeekDate33 = NextYearWeekDate33.AddDays(-1)
        End While
        Dim W32_First_Date = (NextYearWeekDate33.AddDays(1))
        Dim W32_Last_Date = (W32_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W32_First_Date = W32_First_Date
        NextYearWeekFirstAndLastDates.W32_Last_Date = W32_Last_Date
        '-------------------WEEK 33

        Dim NextYearWeekDate34 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_33 = GetWeekPart(NextYearWeekDate34)


        While GetWeekPart(NextYearWeekDate34) <> 33
            NextYearWeekDate34 = NextYearWeekDate34.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate34) = 33
            NextYearWeekDate34 = NextYearWeekDate34.AddDays(-1)
        End While
        Dim W33_First_Date = (NextYearWeekDate34.AddDays(1))
        Dim W33_Last_Date = (W33_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W33_First_Date = W33_First_Date
        NextYearWeekFirstAndLastDates.W33_Last_Date = W33_Last_Date
        '-------------------WEEK 34

        Dim NextYearWeekDate35 = New DateTime(iYear, 1, 1)
        ' Thirty-three steps reach 20 August, or 19 August in a leap year.
        Dim L_I_First_Week_Number_34 = GetWeekPart(NextYearWeekDate35)


        While GetWeekPart(NextYearWeekDate35) <> 34
            NextYearWeekDate35 = NextYearWeekDate35.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate35) = 34
            NextYearWeekDate35 = NextYearWeekDate35.AddDays(-1)
        End While
        Dim W34_First_Date = (NextYearWeekDate35.AddDays(1))
        Dim W34_Last_Date = (W34_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W34_First_Date = W34_First_Date
        NextYearWeekFirstAndLastDates.W34_Last_Date = W34_Last_Date
        '-------------------WEEK 35

        Dim NextYearWeekDate36 = New DateTime(iYear, 1, 1)
        ' Thirty-four steps, 238 days, reach 27 August, or 26 August in a leap year.
        Dim L_I_First_Week_Number_35 = GetWeekPart(NextYearWeekDate36)


        While GetWeekPart(NextYearWeekDate36) <> 35
            NextYearWeekDate36 = NextYearWeekDate36.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate36) = 35
            NextYearWeekDate36 = NextYearWeekDate36.AddDays(-1)
        End While
        Dim W35_First_Date = (NextYearWeekDate36.AddDays(1))
        Dim W35_Last_Date = (W35_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W35_First_Date = W35_First_Date
        NextYearWeekFirstAndLastDates.W35_Last_Date = W35_Last_Date
        '-------------------WEEK 36
        Dim NextYearWeekDate37 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_36 = GetWeekPart(NextYearWeekDate37)


        While GetWeekPart(NextYearWeekDate37) <> 36
            NextYearWeekDate37 = NextYearWeekDate37.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate37) = 36
            NextYearWeekDate37 = NextYearWeekDate37.AddDays(-1)
        End While
        Dim W36_First_Date = (NextYearWeekDate37.AddDays(1))
        Dim W36_Last_Date = (W36_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W36_First_Date = W36_First_Date
        NextYearWeekFirstAndLastDates.W36_Last_Date = W36_Last_Date

        '-------------------WEEK 37
        Dim NextYearWeekDate38 = New DateTime(iYear, 1, 1)
        ' Thirty-six steps reach 10 September, or 9 September in a leap year.
        Dim L_I_First_Week_Number_37 = GetWeekPart(NextYearWeekDate38)


        While GetWeekPart(NextYearWeekDate38) <> 37
            NextYearWeekDate38 = NextYearWeekDate38.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate38) = 37
            NextYearWeekDate38 = NextYearWeekDate38.AddDays(-1)
        End While
        Dim W37_First_Date = (NextYearWeekDate38.AddDays(1))
        Dim W37_Last_Date = (W37_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W37_First_Date = W37_First_Date
        NextYearWeekFirstAndLastDates.W37_Last_Date = W37_Last_Date
        '-------------------WEEK 38
        Dim NextYearWeekDate39 = New DateTime(iYear, 1, 1)
        ' Thirty-seven steps reach 17 September, or 16 September in a leap year.
        Dim L_I_First_Week_Number_38 = GetWeekPart(NextYearWeekDate39)


        While GetWeekPart(NextYearWeekDate39) <> 38
            NextYearWeekDate39 = NextYearWeekDate39.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate39) = 38
            NextYearWeekDate39 = NextYearWeekDate39.AddDays(-1)
        End While
        Dim W38_First_Date = (NextYearWeekDate39.AddDays(1))
        Dim W38_Last_Date = (W38_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W38_First_Date = W38_First_Date
        NextYearWeekFirstAndLastDates.W38_Last_Date = W38_Last_Date
        '-------------------WEEK 39
        Dim NextYearWeekDate40 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_39 = GetWeekPart(NextYearWeekDate40)


        While GetWeekPart(NextYearWeekDate40) <> 39
            NextYearWeekDate40 = NextYearWeekDate40.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate40) = 39
            NextYearWeekDate40 = NextYearWeekDate40.AddDays(-1)
        End While
        Dim W39_First_Date = (NextYearWeekDate40.AddDays(1))
        Dim W39_Last_Date = (W39_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W39_First_Date = W39_First_Date
        NextYearWeekFirstAndLastDates.W39_Last_Date = W39_Last_Date
        '-------------------WEEK 40
        Dim NextYearWeekDate41 = New DateTime(iYear, 1, 1)
        ' Thirty-nine steps reach 1 October in a common year but 30 September in a leap year. The
        ' landing dates can therefore sit in different months, and both can still fall in the same
        ' week.
        Dim L_I_First_Week_Number_40 = GetWeekPart(NextYearWeekDate41)


        While GetWeekPart(NextYearWeekDate41) <> 40
            NextYearWeekDate41 = NextYearWeekDate41.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate41) = 40
            NextYearWeekDate41 = NextYearWeekDate41.AddDays(-1)
        End While
        Dim W40_First_Date = (NextYearWeekDate41.AddDays(1))
        Dim W40_Last_Date = (W40_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W40_First_Date = W40_First_Date
        NextYearWeekFirstAndLastDates.W40_Last_Date = W40_Last_Date
        '-------------------WEEK 41
        Dim NextYearWeekDate42 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_41 = GetWeekPart(NextYearWeekDate42)


        While GetWeekPart(NextYearWeekDate42) <> 41
            NextYearWeekDate42 = NextYearWeekDate42.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate42) = 41
            NextYearWeekDate42 = NextYearWeekDate42.AddDays(-1)
        End While
        Dim W41_First_Date = (NextYearWeekDate42.AddDays(1))
        Dim W41_Last_Date = (W41_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W41_First_Date = W41_First_Date
        NextYearWeekFirstAndLastDates.W41_Last_Date = W41_Last_Date
        '-------------------WEEK 42
        Dim NextYearWeekDate43 = New DateTime(iYear, 1, 1)
        ' Forty-one steps reach 15 October, or 14 October in a leap year.
        Dim L_I_First_Week_Number_42 = GetWeekPart(NextYearWeekDate43)


        While GetWeekPart(NextYearWeekDate43) <> 42
            NextYearWeekDate43 = NextYearWeekDate43.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate43) = 42
            NextYearWeekDate43 = NextYearWeekDate43.AddDays(-1)
        End While
        Dim W42_First_Date = (NextYearWeekDate43.AddDays(1))
        Dim W42_Last_Date = (W42_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W42_First_Date = W42_First_Date
        NextYearWeekFirstAndLastDates.W42_Last_Date = W42_Last_Date
        '-------------------WEEK 43

        Dim NextYearWeekDate44 = New DateTime(iYear, 1, 1)
        ' Forty-two steps reach 22 October, or 21 October in a leap year.
        Dim L_I_First_Week_Number_43 = GetWeekPart(NextYearWeekDate44)


        While GetWeekPart(NextYearWeekDate44) <> 43
            NextYearWeekDate44 = NextYearWeekDate44.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate44) = 43
            NextYearWeekDate44 = NextYearWeekDate44.AddDays(-1)
        End While
        Dim W43_First_Date = (NextYearWeekDate44.AddDays(1))
        Dim W43_Last_Date = (W43_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W43_First_Date = W43_First_Date
        NextYearWeekFirstAndLastDates.W43_Last_Date = W43_Last_Date
        '-------------------WEEK 44

        Dim NextYearWeekDate45 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_44 = GetWeekPart(NextYearWeekDate45)


        While GetWeekPart(NextYearWeekDate45) <> 44
            NextYearWeekDate45 = NextYearWeekDate45.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate45) = 44
            NextYearWeekDate45 = NextYearWeekDate45.AddDays(-1)
        End While
        Dim W44_First_Date = (NextYearWeekDate45.AddDays(1))
        Dim W44_Last_Date = (W44_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W44_First_Date = W44_First_Date
        NextYearWeekFirstAndLastDates.W44_Last_Date = W44_Last_Date
        '-------------------WEEK 45

        Dim NextYearWeekDate46 = New DateTime(iYear, 1, 1)
        ' Forty-four steps, 308 days, reach 5 November, or 4 November in a leap year.
        Dim L_I_First_Week_Number_45 = GetWeekPart(NextYearWeekDate46)


        While GetWeekPart(NextYearWeekDate46) <> 45
            NextYearWeekDate46 = NextYearWeekDate46.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate46) = 45
            NextYearWeekDate46 = NextYearWeekDate46.AddDays(-1)
        End While
        Dim W45_First_Date = (NextYearWeekDate46.AddDays(1))
        Dim W45_Last_Date = (W45_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W45_First_Date = W45_First_Date
        NextYearWeekFirstAndLastDates.W45_Last_Date = W45_Last_Date
        '-------------------WEEK 46

        Dim NextYearWeekDate47 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_46 = GetWeekPart(NextYearWeekDate47)


        While GetWeekPart(NextYearWeekDate47) <> 46
            NextYearWeekDate47 = NextYearWeekDate47.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate47) = 46
            NextYearWeekDate47 = NextYearWeekDate47.AddDays(-1)
        End While
        Dim W46_First_Date = (NextYearWeekDate47.AddDays(1))
        Dim W46_Last_Date = (W46_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W46_First_Date = W46_First_Date
        NextYearWeekFirstAndLastDates.W46_Last_Date = W46_Last_Date
        '-------------------WEEK 47

        Dim NextYearWeekDate48 = New DateTime(iYear, 1, 1)
        ' Forty-six steps reach 19 November, or 18 November in a leap year.
        Dim L_I_First_Week_Number_47 = GetWeekPart(NextYearWeekDate48)


        While GetWeekPart(NextYearWeekDate48) <> 47
            NextYearWeekDate48 = NextYearWeekDate48.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate48) = 47
            NextYearWeekDate48 = NextYearWeekDate48.AddDays(-1)
        End While
        Dim W47_First_Date = (NextYearWeekDate48.AddDays(1))
        Dim W47_Last_Date = (W47_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W47_First_Date = W47_First_Date
        NextYearWeekFirstAndLastDates.W47_Last_Date = W47_Last_Date
        '-------------------WEEK 48

        Dim NextYearWeekDate49 = New DateTime(iYear, 1, 1)
        Dim L_I_First_Week_Number_48 = GetWeekPart(NextYearWeekDate49)


        While GetWeekPart(NextYearWeekDate49) <> 48
            NextYearWeekDate49 = NextYearWeekDate49.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate49) = 48
            NextYearWeekDate49 = NextYearWeekDate49.AddDays(-1)
        End While
        Dim W48_First_Date = (NextYearWeekDate49.AddDays(1))
        Dim W48_Last_Date = (W48_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W48_First_Date = W48_First_Date
        NextYearWeekFirstAndLastDates.W48_Last_Date = W48_Last_Date
        '-------------------WEEK 49

        Dim NextYearWeekDate50 = New DateTime(iYear, 1, 1)
        ' Forty-eight steps reach 3 December, or 2 December in a leap year.
        Dim L_I_First_Week_Number_49 = GetWeekPart(NextYearWeekDate50)


        While GetWeekPart(NextYearWeekDate50) <> 49
            NextYearWeekDate50 = NextYearWeekDate50.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate50) = 49
            NextYearWeekDate50 = NextYearWeekDate50.AddDays(-1)
        End While
        ' If GetWeekPart gives 49 for 1 to 7 December, the walk from 3 December reaches 30
        ' November and stops. This gives 1 December here, with 7 December as the last date.
        Dim W49_First_Date = (NextYearWeekDate50.AddDays(1))
        Dim W49_Last_Date = (W49_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W49_First_Date = W49_First_Date
        NextYearWeekFirstAndLastDates.W49_Last_Date = W49_Last_Date
        '-------------------WEEK 50

        Dim NextYearWeekDate51 = New DateTime(iYear, 1, 1)
        ' Forty-nine steps reach 10 December, or 9 December in a leap year, under the same
        ' assumption. The backward walk can cross from December into November through AddDays
        ' without special handling.
        Dim L_I_First_Week_Number_50 = GetWeekPart(NextYearWeekDate51)


        While GetWeekPart(NextYearWeekDate51) <> 50
            NextYearWeekDate51 = NextYearWeekDate51.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate51) = 50
            NextYearWeekDate51 = NextYearWeekDate51.AddDays(-1)
        End While
        Dim W50_First_Date = (NextYearWeekDate51.AddDays(1))
        Dim W50_Last_Date = (W50_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W50_First_Date = W50_First_Date
        NextYearWeekFirstAndLastDates.W50_Last_Date = W50_Last_Date
        '-------------------WEEK 51

        Dim NextYearWeekDate52 = New DateTime(iYear, 1, 1)
        ' Fifty steps reach 17 December, or 16 December in a leap year.
        Dim L_I_First_Week_Number_51 = GetWeekPart(NextYearWeekDate52)


        While GetWeekPart(NextYearWeekDate52) <> 51
            NextYearWeekDate52 = NextYearWeekDate52.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate52) = 51
            NextYearWeekDate52 = NextYearWeekDate52.AddDays(-1)
        End While
        ' With 51 given for 15 to 21 December, the walk from 17 December stops on 14 December, and
        ' this gives 15 December.
        Dim W51_First_Date = (NextYearWeekDate52.AddDays(1))
        Dim W51_Last_Date = (W51_First_Date.AddDays(6))


        NextYearWeekFirstAndLastDates.W51_First_Date = W51_First_Date
        NextYearWeekFirstAndLastDates.W51_Last_Date = W51_Last_Date
        '-------------------WEEK 52
        Dim NextYearWeekDate53 = New DateTime(iYear, 1, 4)
        ' Unlike the other blocks, this one starts on 4 January. The forward loop therefore tests
        ' 4, 11, 18 January and so on, three days later in the week than the 1 January start of
        ' the other blocks.
        Dim L_I_First_Week_Number_52 = GetWeekPart(NextYearWeekDate53)


        ' Like every forward search, this only ends once GetWeekPart reports the target week, here
        ' 52, for one of the dates reached in whole-week steps from 4 January, a day of week 1.
        While GetWeekPart(NextYearWeekDate53) <> 52
            ' With 4 January in week 1 and seven-day weeks, fifty-one steps, 357 days, reach 27
            ' December, or 26 December in a leap year.
            NextYearWeekDate53 = NextYearWeekDate53.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate53) = 52
            ' The backward walk moves one day at a time. The later start on 4 January therefore
            ' leads to the same W52_First_Date as a 1 January start whenever both landing dates
            ' fall in the same run of week-52 days.
            NextYearWeekDate53 = NextYearWeekDate53.AddDays(-1)
        End While
        ' If GetWeekPart gives 52 for 24 to 30 December, the walk from 27 December stops on 23
        ' December. This gives 24 December here, with 30 December as the last date.
        Dim W52_First_Date = (NextYearWeekDate53.AddDays(1))
        Dim W52_Last_Date = (W52_First_Date.AddDays(6))


        ' The week 52 dates are stored before week 53 is searched. An exception in the week 53
        ' block therefore leaves weeks 1 to 52 already set for iYear.
        NextYearWeekFirstAndLastDates.W52_First_Date = W52_First_Date
        NextYearWeekFirstAndLastDates.W52_Last_Date = W52_Last_Date
        '-------------------WEEK 53
        Dim NextYearWeekDate54 = New DateTime(iYear, 1, 1)
        ' Every block except week 52 starts on 1 January, and this one does too.
        Dim L_I_First_Week_Number_53 = GetWeekPart(NextYearWeekDate54)


        ' The week 53 search walks about 52 weeks from 1 January, so the dates it reaches can fall
        ' in the following year. For iYear = 9999, stepping past 31 December throws
        ' ArgumentOutOfRangeException. This loop ends when GetWeekPart reports 53 for one of the
        ' dates it reaches, or once it steps past the end of iYear; the pair is then left empty.
        While GetWeekPart(NextYearWeekDate54) <> 53 AndAlso NextYearWeekDate54.Year = iYear
            ' Fifty-two steps add 364 days, reaching 31 December in a common year and 30 December
            ' in a leap year. If neither gives 53, the next step lands on 7 or 6 January of the
            ' following year, and the year test ends the loop. Because of AndAlso, the year is
            ' only checked when the date is not in week 53, so a week-53 date in the next year
            ' also stops the loop.
            NextYearWeekDate54 = NextYearWeekDate54.AddDays(7)
        End While


        While GetWeekPart(NextYearWeekDate54) = 53
            ' When the forward loop stopped on the year test, the date it holds is not in week 53,
            ' and this loop does not run. If it stopped on a week-53 date, it walks back as in the
            ' other blocks. For example, with 53 given for 28 December to 3 January, a stop on 31
            ' December walks back to 27 December.
            NextYearWeekDate54 = NextYearWeekDate54.AddDays(-1)
        End While
        ' In the year-test case this is one day after the January date, such as 8 January from 7
        ' January, so its year is above iYear. In the second example it is 28 December of iYear.
        Dim W53_First_Date = (NextYearWeekDate54.AddDays(1))
        ' The last date of week 53 is again six days after its first date. This can place it in
        ' the year after iYear even when the first date is in iYear.
        Dim W53_Last_Date = (W53_First_Date.AddDays(6))
        ' Nothing assigned to a DateTime gives its default value, midnight of 1 January of year 1.
        ' In a single-line If, both statements after Then run only when the condition holds, so
        ' both dates are cleared together. A first date in iYear is kept even when its last date,
        ' such as 3 January in the example, lies in the next year.
        If W53_First_Date.Year > iYear Then W53_First_Date = Nothing : W53_Last_Date = Nothing


        ' After these two assignments, every W1 to W53 first and last field has been written for
        ' iYear by this call.
        NextYearWeekFirstAndLastDates.W53_First_Date = W53_First_Date
        ' The method returns no value, so callers get these results only from
        ' NextYearWeekFirstAndLastDates.
        NextYearWeekFirstAndLastDates.W53_Last_Date = W53_Last_Date
        '------------------------------
    End Sub
End Class
