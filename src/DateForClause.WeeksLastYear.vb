Partial Public Class DateForClause
    Inherits MLClassInherit

    ''' <summary>
    ''' Fills W1 to W53 of LastYearWeekFirstAndLastDates with a start and end date for each week
    ''' number that GetWeekPart reports, searching from 1 January of iYear. Each of the 53 blocks
    ''' restarts from 1 January and writes only its own pair, so the blocks do not depend on one
    ''' another. Every call replaces all 53 pairs.
    ''' </summary>
    Private Sub GetWeekFirstAndLastDatesLastYear(iYear As Integer)


        ' iYear must lie between 1 and 9999, or the DateTime constructor throws
        ' ArgumentOutOfRangeException. With iYear = 1, the backward walk for week 1 can also
        ' throw, because no day exists before 1 January of year 1.
        Dim dtNewYear = New DateTime(iYear, 1, 1)
        Dim iWeekNumberInDate As Integer = GetWeekPart(dtNewYear)

        ' Steps a week at a time from 1 January, which is itself checked first, until a date
        ' reports the wanted week. The 7-day step relies on each week number covering a run of
        ' consecutive days, so one step cannot jump over a whole 7-day week. The landing day can
        ' be anywhere inside the week. The search has no bound other than this match: if no date
        ' reports the week, it keeps stepping until AddDays passes DateTime.MaxValue and throws.
        While GetWeekPart(dtNewYear) <> 1
            ' For iYear = 2024, 1 January is a Monday and reports week 1, so this loop takes no
            ' step. For iYear = 2025, 1 January is a Wednesday in the week from Monday 30 December
            ' 2024, which holds five days of 2025. It therefore also reports week 1 and no step is
            ' taken, but the backward walk below starts two days after that week's Monday.
            dtNewYear = dtNewYear.AddDays(7)
        End While

        ' The forward step may land mid-week, so this walks back one day at a time until it leaves
        ' the week. On exit, dtNewYear is the last day before the week, at most 7 steps back when
        ' the week spans 7 days. If 1 January already reports week 1, this walk crosses into
        ' December of the previous year. The start then stays 1 January only if 31 December before
        ' it reports some other week.
        While GetWeekPart(dtNewYear) = 1
            ' For iYear = 2024 the walk takes a single step, to Sunday 31 December 2023. That
            ' day's week lies wholly in 2023, so it does not report 1, and the pair becomes 1
            ' January to 7 January 2024.
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        ' Undoes the one step that left the week, giving the earliest date that reports this week
        ' number.
        Dim dtStartDate = dtNewYear.AddDays(1)
        ' The end is the start plus six days. For example, a start of Monday 6 January gives an
        ' end of Sunday 12 January, the last day of the week.
        Dim dtEndDate = dtStartDate.AddDays(+6)

        ' LastYearWeekFirstAndLastDates must already hold an object when this method runs, because
        ' this first write goes through it; if it is Nothing, a NullReferenceException is thrown
        ' before any pair is set. If any later block throws, the pairs written before it stay
        ' changed.
        LastYearWeekFirstAndLastDates.W1_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W1_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        ' dtNewYear, dtStartDate and dtEndDate are shared by all 53 blocks, and each block
        ' overwrites all three before reading them. So only the two property writes carry a
        ' block's result out of it.
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' Same search as week 1, restarting at 1 January rather than continuing from week 1's
        ' result, so changing one block does not shift the dates of another.
        While GetWeekPart(dtNewYear) <> 2
            ' For iYear = 2025 one step moves from Wednesday 1 January, which reports 1, to
            ' Wednesday 8 January, which reports 2, so the search stops in the middle of week 2.
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 2
            ' Continuing 2025: 8, 7 and 6 January report 2 and 5 January reports 1, so the walk
            ' takes three steps and leaves dtNewYear on Sunday 5 January.
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        ' For iYear = 2024 the same block lands exactly on Monday 8 January after one forward
        ' step, walks back once to Sunday 7 January, and yields 8 January to 14 January.
        dtStartDate = dtNewYear.AddDays(1)
        ' The end is set to midnight at the start of the week's last day. A comparison such as
        ' value <= W2_Last_Date, applied to values that carry a time of day, therefore leaves out
        ' everything after midnight on that day.
        dtEndDate = dtStartDate.AddDays(+6)

        ' Each block writes the pair whose field name carries its own week number, so when a block
        ' is edited or copied, the number in both loop conditions and the W number in both writes
        ' must stay the same.
        LastYearWeekFirstAndLastDates.W2_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W2_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' When 1 January reports week 1, each 7-day step raises the reported number by exactly
        ' one, so reaching week n takes n - 1 forward steps. Week 3 needs two steps, which for
        ' iYear = 2024 land on Monday 15 January.
        While GetWeekPart(dtNewYear) <> 3
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 3
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W3_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W3_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 4
            ' When 1 January reports a number other than 1, as it does under the first-four-days
            ' rule when its week holds fewer than four days of iYear, the first step only reaches
            ' week 1. Every search in this method then needs one step more, so for week 4 that is
            ' four steps instead of three.
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 4
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W4_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W4_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' Because each block restarts from 1 January, block n checks about n dates going forward,
        ' plus up to eight going back. One call therefore makes well over a thousand GetWeekPart
        ' calls in all.
        While GetWeekPart(dtNewYear) <> 5
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 5
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W5_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W5_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 6
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 6
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W6_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W6_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2025, six steps land on Wednesday 12 February, and the walk back stops on
        ' Sunday 9 February, giving Monday 10 February to Sunday 16 February.
        While GetWeekPart(dtNewYear) <> 7
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 7
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W7_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W7_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 8
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 8
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W8_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W8_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' AddDays handles month lengths and leap days, so no block depends on the calendar month.
        ' For iYear = 2024, week 9 runs from Monday 26 February to Sunday 3 March and includes 29
        ' February without any special case.
        While GetWeekPart(dtNewYear) <> 9
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 9
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W9_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W9_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2024, nine steps land on Monday 4 March, which reports 10. The walk back
        ' takes one step to Sunday 3 March, so the pair is 4 March to 10 March.
        While GetWeekPart(dtNewYear) <> 10
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 10
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W10_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W10_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 11
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 11
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W11_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W11_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 12
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 12
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W12_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W12_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2024 this gives Monday 25 March to Sunday 31 March, after twelve forward
        ' steps and one backward step.
        While GetWeekPart(dtNewYear) <> 13
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 13
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W13_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W13_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 14
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 14
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W14_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W14_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 15
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 15
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W15_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W15_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 16
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 16
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W16_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W16_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 17
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 17
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W17_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W17_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 18
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 18
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W18_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W18_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 19
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 19
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W19_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W19_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2025, nineteen steps land on Wednesday 14 May, and three backward steps stop
        ' on Sunday 11 May, giving 12 May to 18 May.
        While GetWeekPart(dtNewYear) <> 20
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 20
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W20_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W20_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 21
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 21
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W21_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W21_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 22
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 22
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W22_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W22_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 23
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 23
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W23_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W23_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 24
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 24
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W24_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W24_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 25
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 25
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W25_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W25_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2024, twenty-five steps land on Monday 24 June, giving the pair 24 June to
        ' 30 June.
        While GetWeekPart(dtNewYear) <> 26
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 26
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W26_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W26_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 27
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 27
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W27_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W27_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 28
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 28
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W28_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W28_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 29
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 29
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W29_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W29_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 30
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 30
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W30_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W30_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 31
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 31
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W31_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W31_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 32
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 32
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W32_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W32_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 33
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 33
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W33_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W33_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 34
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 34
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W34_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W34_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 35
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 35
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W35_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W35_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 36
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 36
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W36_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W36_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 37
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 37
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W37_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W37_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 38
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 38
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W38_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W38_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2024 this block yields Monday 23 September to Sunday 29 September, found
        ' after thirty-eight forward steps from 1 January.
        While GetWeekPart(dtNewYear) <> 39
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 39
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W39_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W39_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 40
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 40
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W40_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W40_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 41
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 41
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W41_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W41_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 42
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 42
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W42_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W42_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 43
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 43
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W43_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W43_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2025, forty-three steps land on Wednesday 29 October, and the walk back
        ' stops on Sunday 26 October. The pair, 27 October to 2 November, crosses a month boundary
        ' without any special handling.
        While GetWeekPart(dtNewYear) <> 44
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 44
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W44_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W44_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 45
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 45
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W45_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W45_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 46
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 46
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W46_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W46_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 47
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 47
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W47_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W47_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2024, week 48 is Monday 25 November to Sunday 1 December, so its end date
        ' already lies in the following month.
        While GetWeekPart(dtNewYear) <> 48
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 48
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W48_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W48_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 49
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 49
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W49_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W49_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 50
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 50
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W50_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W50_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' For iYear = 2024, fifty steps from 1 January land on Monday 16 December, giving 16
        ' December to 22 December.
        While GetWeekPart(dtNewYear) <> 51
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 51
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W51_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W51_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 4)
        ' Unlike the other blocks, this search starts from 4 January, which the first-four-days
        ' rule always places in week 1. A 1 January that reports 52, the number of a week mostly
        ' in the previous year, can therefore not stop the search at once.
        ' GetWeekFirstAndLastDates uses the same starting day for its single-week search.
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        While GetWeekPart(dtNewYear) <> 52
            ' For iYear = 2024, 4 January is a Thursday, and fifty-one steps keep that weekday and
            ' land on Thursday 26 December, which reports 52.
            dtNewYear = dtNewYear.AddDays(7)
        End While

        While GetWeekPart(dtNewYear) = 52
            dtNewYear = dtNewYear.AddDays(-1)
        End While

        ' Continuing 2024: the walk back passes 26, 25, 24 and 23 December and stops on Sunday 22
        ' December, which reports 51. The pair is therefore Monday 23 December to Sunday 29
        ' December.
        dtStartDate = dtNewYear.AddDays(1)
        dtEndDate = dtStartDate.AddDays(+6)

        LastYearWeekFirstAndLastDates.W52_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W52_Last_Date = dtEndDate

        '------------

        dtNewYear = New DateTime(iYear, 1, 1)
        ' This search starts at 1 January, as weeks 1 to 51 do. If 1 January itself reports 53,
        ' the loop below ends before any step, and the pair then describes the week that holds 1
        ' January, which begins in December of the previous year.
        iWeekNumberInDate = GetWeekPart(dtNewYear)

        ' Week 53 does not occur in every year. This loop stops once it steps past the end of
        ' iYear, and the pair is then left empty.
        While GetWeekPart(dtNewYear) <> 53 AndAlso dtNewYear.Year = iYear
            ' Each step keeps the weekday of 1 January. The first date the Year test rejects is
            ' that weekday in the first days of January of iYear + 1, and the check after the loop
            ' reads that date's week.
            dtNewYear = dtNewYear.AddDays(7)
        End While

        ' The loop can end either on a match or on leaving iYear, so the week is tested again
        ' here. A match takes the usual backward walk, and a date that left the year falls to the
        ' Else branch.
        If GetWeekPart(dtNewYear) = 53 Then
            ' For iYear = 2020, 1 January is a Wednesday in week 1, and fifty-two steps land on
            ' Wednesday 30 December 2020, which reports 53. The walk passes 29 and 28 December and
            ' stops on Sunday 27 December, so the pair becomes 28 December 2020 to 3 January 2021,
            ' ending in the next year.
            While GetWeekPart(dtNewYear) = 53
                dtNewYear = dtNewYear.AddDays(-1)
            End While

            dtStartDate = dtNewYear.AddDays(1)
            dtEndDate = dtStartDate.AddDays(+6)
        Else
            ' Assigning Nothing to a Date gives its default, midnight on 1 January of year 1, the
            ' same as Date.MinValue. A caller can compare against that value to tell that no week
            ' 53 was found for iYear.
            dtStartDate = Nothing
            dtEndDate = Nothing
        End If

        ' When iYear has no week 53, these two dates hold the empty Date value.
        LastYearWeekFirstAndLastDates.W53_First_Date = dtStartDate
        LastYearWeekFirstAndLastDates.W53_Last_Date = dtEndDate

    End Sub

End Class
