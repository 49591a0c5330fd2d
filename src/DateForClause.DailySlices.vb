Partial Public Class DateForClause
    Inherits MLClassInherit

    ''' <summary>
    ''' Builds the bounds object for the calendar day of Value. Every block set tiles the whole day:
    ''' 24 one-hour, 8 three-hour, 6 four-hour, 4 six-hour, 3 eight-hour and 2 twelve-hour blocks,
    ''' plus 96 fifteen-minute and 48 thirty-minute slots. Value is a Date structure and cannot be
    ''' Nothing. Even DateTime.MaxValue works, because its date part plus 23:59:59 is still a valid
    ''' Date, so no Add call here can overflow.
    ''' </summary>
    Private Function ThisDayFirstAndLastDatesObjectReturnForDate(Value As Date) As DateForClauseDaily
        ' A fresh object is built on every call, so callers can change the result without
        ' affecting later calls.
        Dim s As New DateForClauseDaily
        ' Each property set inside this block goes to s, which is returned unchanged at the end.
        ' Every bound is computed directly from Value.Date rather than from a neighbouring bound,
        ' so editing the offsets on one line moves only that one field. Only the date part of
        ' Value is read, so 00:00:00 and 23:30:00 on the same day produce identical objects.
        With s
            ' Value.Date drops the time of day and keeps the Kind of Value, so every bound below
            ' carries the same Kind as the input. Date arithmetic adds plain ticks and applies no
            ' time zone rules. On a daylight saving change day the blocks still run 00:00:00 to
            ' 23:59:59 by the clock, even though the real elapsed time differs.
            .Daily_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' Every last date is a whole second with zero milliseconds. A timestamp such as
            ' 23:59:59.500 is later than Daily_Last_Date, so a filter using First <= t <= Last
            ' will leave it out. Only values stored at whole-second precision fall cleanly into
            ' exactly one block.
            .Daily_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            ' D1_n covers hour n - 1 of the day. For example, D1_10 runs from 09:00:00 to
            ' 09:59:59. The index is one-based while the hour passed to AddHours is zero-based;
            ' code that picks a block from an hour number has to add one.
            .D1_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' Each last date is one second before the next block's first date, 00:59:59 against
            ' 01:00:00. The blocks therefore neither overlap nor leave a gap at whole-second
            ' resolution. Any new block has to keep that one-second step.
            .D1_1_Last_Date = Value.Date.AddHours(0).AddMinutes(59).AddSeconds(59)

            ' D1_2 opens at 01:00:00. Like every block that starts before 02:00:00, it lies inside
            ' D3_1, D4_1, D6_1, D8_1 and D12_1, because each coarser set also opens its first
            ' block at midnight.
            .D1_2_First_Date = Value.Date.AddHours(1).AddMinutes(0).AddSeconds(0)
            ' At 01:59:59 this block ends on the same instant as H15_8 and H30_4, so the second
            ' hour equals H15_5 through H15_8, or H30_3 plus H30_4.
            .D1_2_Last_Date = Value.Date.AddHours(1).AddMinutes(59).AddSeconds(59)

            ' The zero AddMinutes and AddSeconds calls leave the value unchanged, so
            ' D1_3_First_Date is simply Value.Date.AddHours(2), which is 02:00:00.
            .D1_3_First_Date = Value.Date.AddHours(2).AddMinutes(0).AddSeconds(0)
            ' 02:59:59 is also D3_1_Last_Date, so D1_1, D1_2 and D1_3 together fill D3_1 with no
            ' second left over.
            .D1_3_Last_Date = Value.Date.AddHours(2).AddMinutes(59).AddSeconds(59)

            ' D1_4, 03:00:00 to 03:59:59, is the first hour of D3_2 but the last hour of D4_1.
            ' Code that rolls hourly totals up into both sets must place this hour differently in
            ' each.
            .D1_4_First_Date = Value.Date.AddHours(3).AddMinutes(0).AddSeconds(0)
            ' 03:59:59 matches D4_1_Last_Date and H15_16_Last_Date, so D1_1 through D1_4 sum to
            ' D4_1 and to H15_1 through H15_16.
            .D1_4_Last_Date = Value.Date.AddHours(3).AddMinutes(59).AddSeconds(59)

            ' D1_5 begins at 04:00:00, the same instant as D4_2_First_Date, while it sits in the
            ' middle of D3_2, which runs from 03:00:00 to 05:59:59.
            .D1_5_First_Date = Value.Date.AddHours(4).AddMinutes(0).AddSeconds(0)
            .D1_5_Last_Date = Value.Date.AddHours(4).AddMinutes(59).AddSeconds(59)

            ' D1_6 is the last hour of both D3_2 and D6_1; its last date, 05:59:59, is shared with
            ' D3_2_Last_Date, D6_1_Last_Date and H30_12_Last_Date.
            .D1_6_First_Date = Value.Date.AddHours(5).AddMinutes(0).AddSeconds(0)
            .D1_6_Last_Date = Value.Date.AddHours(5).AddMinutes(59).AddSeconds(59)

            ' D1_7 at 06:00:00 opens D3_3 and D6_2 on the same instant, but it falls inside D4_2
            ' and D8_1, which started earlier.
            .D1_7_First_Date = Value.Date.AddHours(6).AddMinutes(0).AddSeconds(0)
            .D1_7_Last_Date = Value.Date.AddHours(6).AddMinutes(59).AddSeconds(59)

            ' D1_8, 07:00:00 to 07:59:59, closes D4_2 and D8_1. Eight hourly blocks, D1_1 through
            ' D1_8, make up D8_1.
            .D1_8_First_Date = Value.Date.AddHours(7).AddMinutes(0).AddSeconds(0)
            .D1_8_Last_Date = Value.Date.AddHours(7).AddMinutes(59).AddSeconds(59)

            ' D1_9 starts at 08:00:00 together with D4_3 and D8_2, yet it is the last hour of
            ' D3_3, which began at 06:00:00.
            .D1_9_First_Date = Value.Date.AddHours(8).AddMinutes(0).AddSeconds(0)
            .D1_9_Last_Date = Value.Date.AddHours(8).AddMinutes(59).AddSeconds(59)

            .D1_10_First_Date = Value.Date.AddHours(9).AddMinutes(0).AddSeconds(0)
            .D1_10_Last_Date = Value.Date.AddHours(9).AddMinutes(59).AddSeconds(59)

            ' D1_11 covers 10:00:00 to 10:59:59. Its quarter-hour slots are H15_41 through H15_44,
            ' since 4 × 10 + 1 = 41, and its half-hour slots are H30_21 and H30_22.
            .D1_11_First_Date = Value.Date.AddHours(10).AddMinutes(0).AddSeconds(0)
            .D1_11_Last_Date = Value.Date.AddHours(10).AddMinutes(59).AddSeconds(59)

            ' D1_12 is the final hour before noon. Its last date, 11:59:59, also closes D6_2, so
            ' the twelve hourly blocks D1_1 through D1_12 add up to the morning half.
            .D1_12_First_Date = Value.Date.AddHours(11).AddMinutes(0).AddSeconds(0)
            .D1_12_Last_Date = Value.Date.AddHours(11).AddMinutes(59).AddSeconds(59)

            ' D1_13 starts at 12:00:00, the first second of D12_2, D6_3, D4_4 and D3_5. It lies in
            ' the middle of D8_2, the only multi-hour block in this object whose range crosses
            ' noon.
            .D1_13_First_Date = Value.Date.AddHours(12).AddMinutes(0).AddSeconds(0)
            .D1_13_Last_Date = Value.Date.AddHours(12).AddMinutes(59).AddSeconds(59)

            ' D1_14 runs from 13:00:00 to 13:59:59 and shares no boundary with any three-, four-,
            ' six-, eight- or twelve-hour block; it sits inside each of them.
            .D1_14_First_Date = Value.Date.AddHours(13).AddMinutes(0).AddSeconds(0)
            .D1_14_Last_Date = Value.Date.AddHours(13).AddMinutes(59).AddSeconds(59)

            ' D1_15 begins at 14:00:00 and ends at 14:59:59, the same instant as D3_5_Last_Date,
            ' so D1_13 through D1_15 sum to D3_5.
            .D1_15_First_Date = Value.Date.AddHours(14).AddMinutes(0).AddSeconds(0)
            .D1_15_Last_Date = Value.Date.AddHours(14).AddMinutes(59).AddSeconds(59)

            ' D1_16, 15:00:00 to 15:59:59, is the last hour of D4_4 and of D8_2 and the first hour
            ' of D3_6.
            .D1_16_First_Date = Value.Date.AddHours(15).AddMinutes(0).AddSeconds(0)
            .D1_16_Last_Date = Value.Date.AddHours(15).AddMinutes(59).AddSeconds(59)

            ' D1_17 starts at 16:00:00, the same instant as D4_5_First_Date and D8_3_First_Date,
            ' and it is the second hour of D3_6.
            .D1_17_First_Date = Value.Date.AddHours(16).AddMinutes(0).AddSeconds(0)
            .D1_17_Last_Date = Value.Date.AddHours(16).AddMinutes(59).AddSeconds(59)

            ' D1_18 is the last hour of D3_6 and D6_3; 17:59:59 is shared by D1_18_Last_Date,
            ' D3_6_Last_Date and D6_3_Last_Date.
            .D1_18_First_Date = Value.Date.AddHours(17).AddMinutes(0).AddSeconds(0)
            .D1_18_Last_Date = Value.Date.AddHours(17).AddMinutes(59).AddSeconds(59)

            ' D1_19 starts at 18:00:00, which opens both D3_7 and D6_4.
            .D1_19_First_Date = Value.Date.AddHours(18).AddMinutes(0).AddSeconds(0)
            .D1_19_Last_Date = Value.Date.AddHours(18).AddMinutes(59).AddSeconds(59)

            ' D1_20 covers 19:00:00 to 19:59:59 and closes D4_5, so the four hours D1_17 through
            ' D1_20 equal D4_5.
            .D1_20_First_Date = Value.Date.AddHours(19).AddMinutes(0).AddSeconds(0)
            .D1_20_Last_Date = Value.Date.AddHours(19).AddMinutes(59).AddSeconds(59)

            ' D1_21 starts at 20:00:00 with D4_6 and ends at 20:59:59 with D3_7.
            .D1_21_First_Date = Value.Date.AddHours(20).AddMinutes(0).AddSeconds(0)
            .D1_21_Last_Date = Value.Date.AddHours(20).AddMinutes(59).AddSeconds(59)

            ' D1_22 opens at 21:00:00 together with D3_8, the last three-hour block.
            .D1_22_First_Date = Value.Date.AddHours(21).AddMinutes(0).AddSeconds(0)
            .D1_22_Last_Date = Value.Date.AddHours(21).AddMinutes(59).AddSeconds(59)

            ' D1_23 runs from 22:00:00 to 22:59:59 and holds H15_89 through H15_92, and H30_45
            ' plus H30_46.
            .D1_23_First_Date = Value.Date.AddHours(22).AddMinutes(0).AddSeconds(0)
            .D1_23_Last_Date = Value.Date.AddHours(22).AddMinutes(59).AddSeconds(59)

            ' The last hourly block ends at the same instant as Daily_Last_Date, so the 24 hourly
            ' blocks together match the daily range exactly.
            .D1_24_First_Date = Value.Date.AddHours(23).AddMinutes(0).AddSeconds(0)
            ' The largest offset used anywhere is 23 hours, 59 minutes and 59 seconds, one second
            ' short of a full day, so no bound in this object reaches the next calendar date.
            .D1_24_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            '####################################################################################################

            .D3_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' D3_n starts at hour 3 * (n - 1) and ends at 59:59 past hour 3 * (n - 1) + 2. For
            ' example, D3_4 runs from 09:00:00 to 11:59:59, the same span as D1_10 through D1_12.
            ' Every three-hour boundary falls on an hourly boundary, so a three-hour total equals
            ' the sum of its three hourly blocks.
            .D3_1_Last_Date = Value.Date.AddHours(2).AddMinutes(59).AddSeconds(59)

            ' D3_2 begins at 03:00:00, one second after D3_1 closes. D4_1 ends inside it at
            ' 03:59:59, so this three-hour block straddles D4_1 and D4_2.
            .D3_2_First_Date = Value.Date.AddHours(3).AddMinutes(0).AddSeconds(0)
            ' 05:59:59 is also D6_1_Last_Date, so D3_1 plus D3_2 equal D6_1.
            .D3_2_Last_Date = Value.Date.AddHours(5).AddMinutes(59).AddSeconds(59)

            ' D3_3, 06:00:00 to 08:59:59, holds D1_7 through D1_9 and the twelve quarter-hour
            ' slots H15_25 through H15_36.
            .D3_3_First_Date = Value.Date.AddHours(6).AddMinutes(0).AddSeconds(0)
            .D3_3_Last_Date = Value.Date.AddHours(8).AddMinutes(59).AddSeconds(59)

            .D3_4_First_Date = Value.Date.AddHours(9).AddMinutes(0).AddSeconds(0)
            .D3_4_Last_Date = Value.Date.AddHours(11).AddMinutes(59).AddSeconds(59)

            ' D3_5 starts at 12:00:00, the same instant as D12_2_First_Date, so the afternoon half
            ' begins on a three-hour boundary.
            .D3_5_First_Date = Value.Date.AddHours(12).AddMinutes(0).AddSeconds(0)
            .D3_5_Last_Date = Value.Date.AddHours(14).AddMinutes(59).AddSeconds(59)

            ' D3_6 runs from 15:00:00 to 17:59:59 and, like D3_2, straddles a four-hour boundary:
            ' D4_4 ends inside it at 15:59:59.
            .D3_6_First_Date = Value.Date.AddHours(15).AddMinutes(0).AddSeconds(0)
            .D3_6_Last_Date = Value.Date.AddHours(17).AddMinutes(59).AddSeconds(59)

            ' D3_7, 18:00:00 to 20:59:59, holds the six half-hour slots H30_37 through H30_42.
            .D3_7_First_Date = Value.Date.AddHours(18).AddMinutes(0).AddSeconds(0)
            .D3_7_Last_Date = Value.Date.AddHours(20).AddMinutes(59).AddSeconds(59)

            ' A timestamp at hour h falls in D3_(h \ 3 + 1) with integer division. For example,
            ' 22:10 gives 22 \ 3 + 1 = 8, which is this last block.
            .D3_8_First_Date = Value.Date.AddHours(21).AddMinutes(0).AddSeconds(0)
            ' D3_8 ends on Daily_Last_Date. Together the eight three-hour blocks cover the whole
            ' day.
            .D3_8_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            '####################################################################################################

            .D4_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' D4_n starts at hour 4 * (n - 1). For example, D4_3 runs from 08:00:00 to 11:59:59,
            ' which is D1_9 through D1_12. D4_3 shares its end with D3_4 and D12_1, but its start
            ' differs from D3_4, so four-hour and three-hour blocks do not nest into each other.
            .D4_1_Last_Date = Value.Date.AddHours(3).AddMinutes(59).AddSeconds(59)

            ' D4_2 covers 04:00:00 to 07:59:59. A timestamp at hour h falls in D4_(h \ 4 + 1); for
            ' 07:30 that is 7 \ 4 + 1 = 2.
            .D4_2_First_Date = Value.Date.AddHours(4).AddMinutes(0).AddSeconds(0)
            ' 07:59:59 matches D8_1_Last_Date, so D4_1 plus D4_2 equal D8_1. The six-hour boundary
            ' at 06:00:00 falls inside this block.
            .D4_2_Last_Date = Value.Date.AddHours(7).AddMinutes(59).AddSeconds(59)

            .D4_3_First_Date = Value.Date.AddHours(8).AddMinutes(0).AddSeconds(0)
            .D4_3_Last_Date = Value.Date.AddHours(11).AddMinutes(59).AddSeconds(59)

            ' D4_4 starts at noon like D12_2 and ends at 15:59:59, the same instant as
            ' D8_2_Last_Date.
            .D4_4_First_Date = Value.Date.AddHours(12).AddMinutes(0).AddSeconds(0)
            .D4_4_Last_Date = Value.Date.AddHours(15).AddMinutes(59).AddSeconds(59)

            ' D4_5 runs from 16:00:00 to 19:59:59; it begins on D8_3_First_Date and crosses the
            ' 18:00:00 start of D6_4.
            .D4_5_First_Date = Value.Date.AddHours(16).AddMinutes(0).AddSeconds(0)
            .D4_5_Last_Date = Value.Date.AddHours(19).AddMinutes(59).AddSeconds(59)

            ' D4_6 starts at 20:00:00 and spans 16 quarter-hour slots, H15_81 through H15_96.
            .D4_6_First_Date = Value.Date.AddHours(20).AddMinutes(0).AddSeconds(0)
            ' D4_6 ends on Daily_Last_Date.
            .D4_6_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            '####################################################################################################

            .D6_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' D6_n starts at hour 6 * (n - 1). For example, D6_2 runs from 06:00:00 to 11:59:59,
            ' which is D3_3 plus D3_4, or D1_7 through D1_12. Six-hour blocks nest exactly into
            ' pairs of three-hour blocks and into halves of twelve-hour blocks.
            .D6_1_Last_Date = Value.Date.AddHours(5).AddMinutes(59).AddSeconds(59)

            .D6_2_First_Date = Value.Date.AddHours(6).AddMinutes(0).AddSeconds(0)
            .D6_2_Last_Date = Value.Date.AddHours(11).AddMinutes(59).AddSeconds(59)

            ' D6_3, 12:00:00 to 17:59:59, is the first half of D12_2 and holds 24 quarter-hour
            ' slots, H15_49 through H15_72.
            .D6_3_First_Date = Value.Date.AddHours(12).AddMinutes(0).AddSeconds(0)
            .D6_3_Last_Date = Value.Date.AddHours(17).AddMinutes(59).AddSeconds(59)

            ' A timestamp at hour h falls in D6_(h \ 6 + 1); for 20:15 that is 20 \ 6 + 1 = 4,
            ' this final block.
            .D6_4_First_Date = Value.Date.AddHours(18).AddMinutes(0).AddSeconds(0)
            ' D6_4 ends on Daily_Last_Date.
            .D6_4_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            '####################################################################################################

            .D8_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' D8_n starts at hour 8 * (n - 1). For example, D8_2 runs from 08:00:00 to 15:59:59,
            ' which is D1_9 through D1_16, and also D4_3 plus D4_4. Eight-hour blocks do not line
            ' up with the three-, six- or twelve-hour boundaries.
            .D8_1_Last_Date = Value.Date.AddHours(7).AddMinutes(59).AddSeconds(59)

            .D8_2_First_Date = Value.Date.AddHours(8).AddMinutes(0).AddSeconds(0)
            .D8_2_Last_Date = Value.Date.AddHours(15).AddMinutes(59).AddSeconds(59)

            ' D8_3 covers 16:00:00 to the end of the day, which is D4_5 plus D4_6. A timestamp at
            ' hour h falls in D8_(h \ 8 + 1); for 16:00 that is 16 \ 8 + 1 = 3.
            .D8_3_First_Date = Value.Date.AddHours(16).AddMinutes(0).AddSeconds(0)
            ' D8_3 ends on Daily_Last_Date.
            .D8_3_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            '####################################################################################################

            .D12_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' D12_1 is the morning half, 00:00:00 to 11:59:59, and D12_2 is the afternoon half.
            ' Each equals two six-hour, three four-hour or four three-hour blocks.
            .D12_1_Last_Date = Value.Date.AddHours(11).AddMinutes(59).AddSeconds(59)

            ' D12_2 starts one second after D12_1 closes at 11:59:59. Hour h falls in D12_(h \ 12
            ' + 1), so 12 \ 12 + 1 = 2 places noon here.
            .D12_2_First_Date = Value.Date.AddHours(12).AddMinutes(0).AddSeconds(0)
            ' D12_2 ends on Daily_Last_Date.
            .D12_2_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            '####################################################################################################

            .H15_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' H15_n starts 15 * (n - 1) minutes after midnight. For example, H15_38 starts at 37 *
            ' 15 = 555 minutes, which is 09:15:00, and ends at 09:29:59. Hour h holds H15_(4h + 1)
            ' through H15_(4h + 4); hour 9 holds H15_37 through H15_40. The minute values passed
            ' to AddMinutes stay below 60, and the hour carries the rest.
            .H15_1_Last_Date = Value.Date.AddHours(0).AddMinutes(14).AddSeconds(59)

            ' First dates in this set use minute 0, 15, 30 or 45, and each last date adds 14
            ' minutes and 59 seconds to its first date, so a slot spans 899 seconds from first to
            ' last date.
            .H15_2_First_Date = Value.Date.AddHours(0).AddMinutes(15).AddSeconds(0)
            ' The slot boundaries follow the same one-second rule as the hourly blocks. H15_1 ends
            ' at 00:14:59 and H15_2 starts at 00:15:00.
            .H15_2_Last_Date = Value.Date.AddHours(0).AddMinutes(29).AddSeconds(59)

            ' Each odd-numbered quarter-hour slot H15_(2k - 1) starts where H30_k starts; H15_3
            ' starts at 00:30:00 together with H30_2.
            .H15_3_First_Date = Value.Date.AddHours(0).AddMinutes(30).AddSeconds(0)
            .H15_3_Last_Date = Value.Date.AddHours(0).AddMinutes(44).AddSeconds(59)

            .H15_4_First_Date = Value.Date.AddHours(0).AddMinutes(45).AddSeconds(0)
            ' Every fourth slot ends at 59:59 past its hour. That is the same instant as the
            ' matching D1 block's last date, so four quarter-hour slots add up to one hourly
            ' block.
            .H15_4_Last_Date = Value.Date.AddHours(0).AddMinutes(59).AddSeconds(59)

            ' H15_5 opens the second hour at 01:00:00, matching D1_2_First_Date; 4 × 1 + 1 = 5.
            .H15_5_First_Date = Value.Date.AddHours(1).AddMinutes(0).AddSeconds(0)
            .H15_5_Last_Date = Value.Date.AddHours(1).AddMinutes(14).AddSeconds(59)

            .H15_6_First_Date = Value.Date.AddHours(1).AddMinutes(15).AddSeconds(0)
            .H15_6_Last_Date = Value.Date.AddHours(1).AddMinutes(29).AddSeconds(59)

            .H15_7_First_Date = Value.Date.AddHours(1).AddMinutes(30).AddSeconds(0)
            .H15_7_Last_Date = Value.Date.AddHours(1).AddMinutes(44).AddSeconds(59)

            .H15_8_First_Date = Value.Date.AddHours(1).AddMinutes(45).AddSeconds(0)
            .H15_8_Last_Date = Value.Date.AddHours(1).AddMinutes(59).AddSeconds(59)

            ' H15_9 starts at 02:00:00 and ends at 02:14:59; its start follows from (9 - 1) × 15 =
            ' 120 minutes.
            .H15_9_First_Date = Value.Date.AddHours(2).AddMinutes(0).AddSeconds(0)
            .H15_9_Last_Date = Value.Date.AddHours(2).AddMinutes(14).AddSeconds(59)

            .H15_10_First_Date = Value.Date.AddHours(2).AddMinutes(15).AddSeconds(0)
            .H15_10_Last_Date = Value.Date.AddHours(2).AddMinutes(29).AddSeconds(59)

            .H15_11_First_Date = Value.Date.AddHours(2).AddMinutes(30).AddSeconds(0)
            .H15_11_Last_Date = Value.Date.AddHours(2).AddMinutes(44).AddSeconds(59)

            .H15_12_First_Date = Value.Date.AddHours(2).AddMinutes(45).AddSeconds(0)
            .H15_12_Last_Date = Value.Date.AddHours(2).AddMinutes(59).AddSeconds(59)

            .H15_13_First_Date = Value.Date.AddHours(3).AddMinutes(0).AddSeconds(0)
            .H15_13_Last_Date = Value.Date.AddHours(3).AddMinutes(14).AddSeconds(59)

            .H15_14_First_Date = Value.Date.AddHours(3).AddMinutes(15).AddSeconds(0)
            .H15_14_Last_Date = Value.Date.AddHours(3).AddMinutes(29).AddSeconds(59)

            ' A timestamp hh:mm maps to H15_(hh × 4 + mm \ 15 + 1). For 03:40 that is 12 + 2 + 1 =
            ' 15, this slot from 03:30:00 to 03:44:59.
            .H15_15_First_Date = Value.Date.AddHours(3).AddMinutes(30).AddSeconds(0)
            .H15_15_Last_Date = Value.Date.AddHours(3).AddMinutes(44).AddSeconds(59)

            .H15_16_First_Date = Value.Date.AddHours(3).AddMinutes(45).AddSeconds(0)
            .H15_16_Last_Date = Value.Date.AddHours(3).AddMinutes(59).AddSeconds(59)

            ' H15_17 begins at 04:00:00 together with D1_5 and D4_2.
            .H15_17_First_Date = Value.Date.AddHours(4).AddMinutes(0).AddSeconds(0)
            .H15_17_Last_Date = Value.Date.AddHours(4).AddMinutes(14).AddSeconds(59)

            .H15_18_First_Date = Value.Date.AddHours(4).AddMinutes(15).AddSeconds(0)
            .H15_18_Last_Date = Value.Date.AddHours(4).AddMinutes(29).AddSeconds(59)

            .H15_19_First_Date = Value.Date.AddHours(4).AddMinutes(30).AddSeconds(0)
            .H15_19_Last_Date = Value.Date.AddHours(4).AddMinutes(44).AddSeconds(59)

            .H15_20_First_Date = Value.Date.AddHours(4).AddMinutes(45).AddSeconds(0)
            .H15_20_Last_Date = Value.Date.AddHours(4).AddMinutes(59).AddSeconds(59)

            ' H15_21 starts at 05:00:00; 20 slots of 15 minutes have passed since midnight, which
            ' is 300 minutes.
            .H15_21_First_Date = Value.Date.AddHours(5).AddMinutes(0).AddSeconds(0)
            .H15_21_Last_Date = Value.Date.AddHours(5).AddMinutes(14).AddSeconds(59)

            .H15_22_First_Date = Value.Date.AddHours(5).AddMinutes(15).AddSeconds(0)
            .H15_22_Last_Date = Value.Date.AddHours(5).AddMinutes(29).AddSeconds(59)

            .H15_23_First_Date = Value.Date.AddHours(5).AddMinutes(30).AddSeconds(0)
            .H15_23_Last_Date = Value.Date.AddHours(5).AddMinutes(44).AddSeconds(59)

            .H15_24_First_Date = Value.Date.AddHours(5).AddMinutes(45).AddSeconds(0)
            .H15_24_Last_Date = Value.Date.AddHours(5).AddMinutes(59).AddSeconds(59)

            ' H15_25 starts at 06:00:00, the first quarter-hour of D3_3 and D6_2.
            .H15_25_First_Date = Value.Date.AddHours(6).AddMinutes(0).AddSeconds(0)
            .H15_25_Last_Date = Value.Date.AddHours(6).AddMinutes(14).AddSeconds(59)

            .H15_26_First_Date = Value.Date.AddHours(6).AddMinutes(15).AddSeconds(0)
            .H15_26_Last_Date = Value.Date.AddHours(6).AddMinutes(29).AddSeconds(59)

            .H15_27_First_Date = Value.Date.AddHours(6).AddMinutes(30).AddSeconds(0)
            .H15_27_Last_Date = Value.Date.AddHours(6).AddMinutes(44).AddSeconds(59)

            .H15_28_First_Date = Value.Date.AddHours(6).AddMinutes(45).AddSeconds(0)
            .H15_28_Last_Date = Value.Date.AddHours(6).AddMinutes(59).AddSeconds(59)

            ' H15_29, 07:00:00 to 07:14:59, lies in D1_8 and is the first slot of the last hour of
            ' D8_1.
            .H15_29_First_Date = Value.Date.AddHours(7).AddMinutes(0).AddSeconds(0)
            .H15_29_Last_Date = Value.Date.AddHours(7).AddMinutes(14).AddSeconds(59)

            .H15_30_First_Date = Value.Date.AddHours(7).AddMinutes(15).AddSeconds(0)
            .H15_30_Last_Date = Value.Date.AddHours(7).AddMinutes(29).AddSeconds(59)

            .H15_31_First_Date = Value.Date.AddHours(7).AddMinutes(30).AddSeconds(0)
            .H15_31_Last_Date = Value.Date.AddHours(7).AddMinutes(44).AddSeconds(59)

            .H15_32_First_Date = Value.Date.AddHours(7).AddMinutes(45).AddSeconds(0)
            .H15_32_Last_Date = Value.Date.AddHours(7).AddMinutes(59).AddSeconds(59)

            ' H15_33 starts at 08:00:00; 32 slots times 15 minutes is 480 minutes, exactly eight
            ' hours.
            .H15_33_First_Date = Value.Date.AddHours(8).AddMinutes(0).AddSeconds(0)
            .H15_33_Last_Date = Value.Date.AddHours(8).AddMinutes(14).AddSeconds(59)

            .H15_34_First_Date = Value.Date.AddHours(8).AddMinutes(15).AddSeconds(0)
            .H15_34_Last_Date = Value.Date.AddHours(8).AddMinutes(29).AddSeconds(59)

            .H15_35_First_Date = Value.Date.AddHours(8).AddMinutes(30).AddSeconds(0)
            .H15_35_Last_Date = Value.Date.AddHours(8).AddMinutes(44).AddSeconds(59)

            .H15_36_First_Date = Value.Date.AddHours(8).AddMinutes(45).AddSeconds(0)
            .H15_36_Last_Date = Value.Date.AddHours(8).AddMinutes(59).AddSeconds(59)

            .H15_37_First_Date = Value.Date.AddHours(9).AddMinutes(0).AddSeconds(0)
            .H15_37_Last_Date = Value.Date.AddHours(9).AddMinutes(14).AddSeconds(59)

            .H15_38_First_Date = Value.Date.AddHours(9).AddMinutes(15).AddSeconds(0)
            .H15_38_Last_Date = Value.Date.AddHours(9).AddMinutes(29).AddSeconds(59)

            .H15_39_First_Date = Value.Date.AddHours(9).AddMinutes(30).AddSeconds(0)
            .H15_39_Last_Date = Value.Date.AddHours(9).AddMinutes(44).AddSeconds(59)

            .H15_40_First_Date = Value.Date.AddHours(9).AddMinutes(45).AddSeconds(0)
            .H15_40_Last_Date = Value.Date.AddHours(9).AddMinutes(59).AddSeconds(59)

            ' H15_41 begins D1_11 at 10:00:00; the slots before it, H15_1 through H15_40, cover
            ' the first ten hours.
            .H15_41_First_Date = Value.Date.AddHours(10).AddMinutes(0).AddSeconds(0)
            .H15_41_Last_Date = Value.Date.AddHours(10).AddMinutes(14).AddSeconds(59)

            .H15_42_First_Date = Value.Date.AddHours(10).AddMinutes(15).AddSeconds(0)
            .H15_42_Last_Date = Value.Date.AddHours(10).AddMinutes(29).AddSeconds(59)

            .H15_43_First_Date = Value.Date.AddHours(10).AddMinutes(30).AddSeconds(0)
            .H15_43_Last_Date = Value.Date.AddHours(10).AddMinutes(44).AddSeconds(59)

            .H15_44_First_Date = Value.Date.AddHours(10).AddMinutes(45).AddSeconds(0)
            .H15_44_Last_Date = Value.Date.AddHours(10).AddMinutes(59).AddSeconds(59)

            ' H15_45 starts at 11:00:00, opening the last hour before noon.
            .H15_45_First_Date = Value.Date.AddHours(11).AddMinutes(0).AddSeconds(0)
            .H15_45_Last_Date = Value.Date.AddHours(11).AddMinutes(14).AddSeconds(59)

            .H15_46_First_Date = Value.Date.AddHours(11).AddMinutes(15).AddSeconds(0)
            .H15_46_Last_Date = Value.Date.AddHours(11).AddMinutes(29).AddSeconds(59)

            .H15_47_First_Date = Value.Date.AddHours(11).AddMinutes(30).AddSeconds(0)
            .H15_47_Last_Date = Value.Date.AddHours(11).AddMinutes(44).AddSeconds(59)

            .H15_48_First_Date = Value.Date.AddHours(11).AddMinutes(45).AddSeconds(0)
            ' H15_48 ends at 11:59:59, the last second of D12_1, so H15_1 through H15_48 are
            ' exactly the morning half.
            .H15_48_Last_Date = Value.Date.AddHours(11).AddMinutes(59).AddSeconds(59)

            ' H15_49 starts at 12:00:00; 48 slots of 15 minutes equal 720 minutes, twelve hours.
            .H15_49_First_Date = Value.Date.AddHours(12).AddMinutes(0).AddSeconds(0)
            .H15_49_Last_Date = Value.Date.AddHours(12).AddMinutes(14).AddSeconds(59)

            .H15_50_First_Date = Value.Date.AddHours(12).AddMinutes(15).AddSeconds(0)
            .H15_50_Last_Date = Value.Date.AddHours(12).AddMinutes(29).AddSeconds(59)

            .H15_51_First_Date = Value.Date.AddHours(12).AddMinutes(30).AddSeconds(0)
            .H15_51_Last_Date = Value.Date.AddHours(12).AddMinutes(44).AddSeconds(59)

            .H15_52_First_Date = Value.Date.AddHours(12).AddMinutes(45).AddSeconds(0)
            .H15_52_Last_Date = Value.Date.AddHours(12).AddMinutes(59).AddSeconds(59)

            .H15_53_First_Date = Value.Date.AddHours(13).AddMinutes(0).AddSeconds(0)
            .H15_53_Last_Date = Value.Date.AddHours(13).AddMinutes(14).AddSeconds(59)

            .H15_54_First_Date = Value.Date.AddHours(13).AddMinutes(15).AddSeconds(0)
            .H15_54_Last_Date = Value.Date.AddHours(13).AddMinutes(29).AddSeconds(59)

            .H15_55_First_Date = Value.Date.AddHours(13).AddMinutes(30).AddSeconds(0)
            .H15_55_Last_Date = Value.Date.AddHours(13).AddMinutes(44).AddSeconds(59)

            .H15_56_First_Date = Value.Date.AddHours(13).AddMinutes(45).AddSeconds(0)
            .H15_56_Last_Date = Value.Date.AddHours(13).AddMinutes(59).AddSeconds(59)

            ' H15_57 starts at 14:00:00, the first slot of D1_15 and of the third hour of D3_5.
            .H15_57_First_Date = Value.Date.AddHours(14).AddMinutes(0).AddSeconds(0)
            .H15_57_Last_Date = Value.Date.AddHours(14).AddMinutes(14).AddSeconds(59)

            .H15_58_First_Date = Value.Date.AddHours(14).AddMinutes(15).AddSeconds(0)
            .H15_58_Last_Date = Value.Date.AddHours(14).AddMinutes(29).AddSeconds(59)

            .H15_59_First_Date = Value.Date.AddHours(14).AddMinutes(30).AddSeconds(0)
            .H15_59_Last_Date = Value.Date.AddHours(14).AddMinutes(44).AddSeconds(59)

            .H15_60_First_Date = Value.Date.AddHours(14).AddMinutes(45).AddSeconds(0)
            .H15_60_Last_Date = Value.Date.AddHours(14).AddMinutes(59).AddSeconds(59)

            ' H15_61 begins at 15:00:00 and is the first slot of D3_6.
            .H15_61_First_Date = Value.Date.AddHours(15).AddMinutes(0).AddSeconds(0)
            .H15_61_Last_Date = Value.Date.AddHours(15).AddMinutes(14).AddSeconds(59)

            .H15_62_First_Date = Value.Date.AddHours(15).AddMinutes(15).AddSeconds(0)
            .H15_62_Last_Date = Value.Date.AddHours(15).AddMinutes(29).AddSeconds(59)

            .H15_63_First_Date = Value.Date.AddHours(15).AddMinutes(30).AddSeconds(0)
            .H15_63_Last_Date = Value.Date.AddHours(15).AddMinutes(44).AddSeconds(59)

            .H15_64_First_Date = Value.Date.AddHours(15).AddMinutes(45).AddSeconds(0)
            .H15_64_Last_Date = Value.Date.AddHours(15).AddMinutes(59).AddSeconds(59)

            ' H15_65 starts at 16:00:00, the same instant as D8_3_First_Date; 64 × 15 = 960
            ' minutes.
            .H15_65_First_Date = Value.Date.AddHours(16).AddMinutes(0).AddSeconds(0)
            .H15_65_Last_Date = Value.Date.AddHours(16).AddMinutes(14).AddSeconds(59)

            .H15_66_First_Date = Value.Date.AddHours(16).AddMinutes(15).AddSeconds(0)
            .H15_66_Last_Date = Value.Date.AddHours(16).AddMinutes(29).AddSeconds(59)

            .H15_67_First_Date = Value.Date.AddHours(16).AddMinutes(30).AddSeconds(0)
            .H15_67_Last_Date = Value.Date.AddHours(16).AddMinutes(44).AddSeconds(59)

            .H15_68_First_Date = Value.Date.AddHours(16).AddMinutes(45).AddSeconds(0)
            .H15_68_Last_Date = Value.Date.AddHours(16).AddMinutes(59).AddSeconds(59)

            ' H15_69 opens D1_18 at 17:00:00.
            .H15_69_First_Date = Value.Date.AddHours(17).AddMinutes(0).AddSeconds(0)
            .H15_69_Last_Date = Value.Date.AddHours(17).AddMinutes(14).AddSeconds(59)

            .H15_70_First_Date = Value.Date.AddHours(17).AddMinutes(15).AddSeconds(0)
            .H15_70_Last_Date = Value.Date.AddHours(17).AddMinutes(29).AddSeconds(59)

            .H15_71_First_Date = Value.Date.AddHours(17).AddMinutes(30).AddSeconds(0)
            .H15_71_Last_Date = Value.Date.AddHours(17).AddMinutes(44).AddSeconds(59)

            .H15_72_First_Date = Value.Date.AddHours(17).AddMinutes(45).AddSeconds(0)
            .H15_72_Last_Date = Value.Date.AddHours(17).AddMinutes(59).AddSeconds(59)

            ' H15_73 starts at 18:00:00 together with D6_4 and D3_7.
            .H15_73_First_Date = Value.Date.AddHours(18).AddMinutes(0).AddSeconds(0)
            .H15_73_Last_Date = Value.Date.AddHours(18).AddMinutes(14).AddSeconds(59)

            .H15_74_First_Date = Value.Date.AddHours(18).AddMinutes(15).AddSeconds(0)
            .H15_74_Last_Date = Value.Date.AddHours(18).AddMinutes(29).AddSeconds(59)

            .H15_75_First_Date = Value.Date.AddHours(18).AddMinutes(30).AddSeconds(0)
            .H15_75_Last_Date = Value.Date.AddHours(18).AddMinutes(44).AddSeconds(59)

            .H15_76_First_Date = Value.Date.AddHours(18).AddMinutes(45).AddSeconds(0)
            .H15_76_Last_Date = Value.Date.AddHours(18).AddMinutes(59).AddSeconds(59)

            ' H15_77, 19:00:00 to 19:14:59, falls in D4_5, D3_7 and D6_4.
            .H15_77_First_Date = Value.Date.AddHours(19).AddMinutes(0).AddSeconds(0)
            .H15_77_Last_Date = Value.Date.AddHours(19).AddMinutes(14).AddSeconds(59)

            .H15_78_First_Date = Value.Date.AddHours(19).AddMinutes(15).AddSeconds(0)
            .H15_78_Last_Date = Value.Date.AddHours(19).AddMinutes(29).AddSeconds(59)

            .H15_79_First_Date = Value.Date.AddHours(19).AddMinutes(30).AddSeconds(0)
            .H15_79_Last_Date = Value.Date.AddHours(19).AddMinutes(44).AddSeconds(59)

            .H15_80_First_Date = Value.Date.AddHours(19).AddMinutes(45).AddSeconds(0)
            .H15_80_Last_Date = Value.Date.AddHours(19).AddMinutes(59).AddSeconds(59)

            ' H15_81 starts at 20:00:00 with D4_6; 80 × 15 = 1200 minutes.
            .H15_81_First_Date = Value.Date.AddHours(20).AddMinutes(0).AddSeconds(0)
            .H15_81_Last_Date = Value.Date.AddHours(20).AddMinutes(14).AddSeconds(59)

            .H15_82_First_Date = Value.Date.AddHours(20).AddMinutes(15).AddSeconds(0)
            .H15_82_Last_Date = Value.Date.AddHours(20).AddMinutes(29).AddSeconds(59)

            .H15_83_First_Date = Value.Date.AddHours(20).AddMinutes(30).AddSeconds(0)
            .H15_83_Last_Date = Value.Date.AddHours(20).AddMinutes(44).AddSeconds(59)

            .H15_84_First_Date = Value.Date.AddHours(20).AddMinutes(45).AddSeconds(0)
            .H15_84_Last_Date = Value.Date.AddHours(20).AddMinutes(59).AddSeconds(59)

            ' H15_85 starts at 21:00:00 with D3_8.
            .H15_85_First_Date = Value.Date.AddHours(21).AddMinutes(0).AddSeconds(0)
            .H15_85_Last_Date = Value.Date.AddHours(21).AddMinutes(14).AddSeconds(59)

            .H15_86_First_Date = Value.Date.AddHours(21).AddMinutes(15).AddSeconds(0)
            .H15_86_Last_Date = Value.Date.AddHours(21).AddMinutes(29).AddSeconds(59)

            .H15_87_First_Date = Value.Date.AddHours(21).AddMinutes(30).AddSeconds(0)
            .H15_87_Last_Date = Value.Date.AddHours(21).AddMinutes(44).AddSeconds(59)

            .H15_88_First_Date = Value.Date.AddHours(21).AddMinutes(45).AddSeconds(0)
            .H15_88_Last_Date = Value.Date.AddHours(21).AddMinutes(59).AddSeconds(59)

            ' H15_89 begins at 22:00:00; for 22:05 the mapping gives 22 × 4 + 0 + 1 = 89.
            .H15_89_First_Date = Value.Date.AddHours(22).AddMinutes(0).AddSeconds(0)
            .H15_89_Last_Date = Value.Date.AddHours(22).AddMinutes(14).AddSeconds(59)

            .H15_90_First_Date = Value.Date.AddHours(22).AddMinutes(15).AddSeconds(0)
            .H15_90_Last_Date = Value.Date.AddHours(22).AddMinutes(29).AddSeconds(59)

            .H15_91_First_Date = Value.Date.AddHours(22).AddMinutes(30).AddSeconds(0)
            .H15_91_Last_Date = Value.Date.AddHours(22).AddMinutes(44).AddSeconds(59)

            .H15_92_First_Date = Value.Date.AddHours(22).AddMinutes(45).AddSeconds(0)
            .H15_92_Last_Date = Value.Date.AddHours(22).AddMinutes(59).AddSeconds(59)

            ' H15_93 opens the final hour at 23:00:00, matching D1_24_First_Date.
            .H15_93_First_Date = Value.Date.AddHours(23).AddMinutes(0).AddSeconds(0)
            .H15_93_Last_Date = Value.Date.AddHours(23).AddMinutes(14).AddSeconds(59)

            .H15_94_First_Date = Value.Date.AddHours(23).AddMinutes(15).AddSeconds(0)
            .H15_94_Last_Date = Value.Date.AddHours(23).AddMinutes(29).AddSeconds(59)

            ' H15_95, 23:30:00 to 23:44:59, is the first half of H30_48.
            .H15_95_First_Date = Value.Date.AddHours(23).AddMinutes(30).AddSeconds(0)
            .H15_95_Last_Date = Value.Date.AddHours(23).AddMinutes(44).AddSeconds(59)

            .H15_96_First_Date = Value.Date.AddHours(23).AddMinutes(45).AddSeconds(0)
            ' H15_96 ends on Daily_Last_Date. Together the 96 quarter-hour slots cover the whole
            ' day.
            .H15_96_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

            '####################################################################################################

            .H30_1_First_Date = Value.Date.AddHours(0).AddMinutes(0).AddSeconds(0)
            ' H30_n starts 30 * (n - 1) minutes after midnight. For example, H30_20 starts at 19 *
            ' 30 = 570 minutes, which is 09:30:00, and ends at 09:59:59. Hour h holds H30_(2h + 1)
            ' and H30_(2h + 2). Each half-hour slot equals two quarter-hour slots; H30_20 covers
            ' H15_39 and H15_40.
            .H30_1_Last_Date = Value.Date.AddHours(0).AddMinutes(29).AddSeconds(59)

            .H30_2_First_Date = Value.Date.AddHours(0).AddMinutes(30).AddSeconds(0)
            ' Even-numbered half-hour slots end on the same instant as an hourly block, D1_1 here,
            ' so two slots make one hour.
            .H30_2_Last_Date = Value.Date.AddHours(0).AddMinutes(59).AddSeconds(59)

            ' H30_3 starts at 01:00:00. Each half-hour slot spans 1,799 seconds from its first
            ' date to its last date, that is 29 minutes and 59 seconds.
            .H30_3_First_Date = Value.Date.AddHours(1).AddMinutes(0).AddSeconds(0)
            .H30_3_Last_Date = Value.Date.AddHours(1).AddMinutes(29).AddSeconds(59)

            .H30_4_First_Date = Value.Date.AddHours(1).AddMinutes(30).AddSeconds(0)
            .H30_4_Last_Date = Value.Date.AddHours(1).AddMinutes(59).AddSeconds(59)

            ' H30_5 begins at 02:00:00 with D1_3 and covers H15_9 and H15_10.
            .H30_5_First_Date = Value.Date.AddHours(2).AddMinutes(0).AddSeconds(0)
            .H30_5_Last_Date = Value.Date.AddHours(2).AddMinutes(29).AddSeconds(59)

            .H30_6_First_Date = Value.Date.AddHours(2).AddMinutes(30).AddSeconds(0)
            .H30_6_Last_Date = Value.Date.AddHours(2).AddMinutes(59).AddSeconds(59)

            .H30_7_First_Date = Value.Date.AddHours(3).AddMinutes(0).AddSeconds(0)
            .H30_7_Last_Date = Value.Date.AddHours(3).AddMinutes(29).AddSeconds(59)

            .H30_8_First_Date = Value.Date.AddHours(3).AddMinutes(30).AddSeconds(0)
            .H30_8_Last_Date = Value.Date.AddHours(3).AddMinutes(59).AddSeconds(59)

            ' H30_9 starts at 04:00:00, the same instant as D4_2_First_Date.
            .H30_9_First_Date = Value.Date.AddHours(4).AddMinutes(0).AddSeconds(0)
            .H30_9_Last_Date = Value.Date.AddHours(4).AddMinutes(29).AddSeconds(59)

            .H30_10_First_Date = Value.Date.AddHours(4).AddMinutes(30).AddSeconds(0)
            .H30_10_Last_Date = Value.Date.AddHours(4).AddMinutes(59).AddSeconds(59)

            .H30_11_First_Date = Value.Date.AddHours(5).AddMinutes(0).AddSeconds(0)
            .H30_11_Last_Date = Value.Date.AddHours(5).AddMinutes(29).AddSeconds(59)

            .H30_12_First_Date = Value.Date.AddHours(5).AddMinutes(30).AddSeconds(0)
            .H30_12_Last_Date = Value.Date.AddHours(5).AddMinutes(59).AddSeconds(59)

            ' H30_13 starts at 06:00:00 with D3_3 and D6_2; 2 × 6 + 1 = 13.
            .H30_13_First_Date = Value.Date.AddHours(6).AddMinutes(0).AddSeconds(0)
            .H30_13_Last_Date = Value.Date.AddHours(6).AddMinutes(29).AddSeconds(59)

            .H30_14_First_Date = Value.Date.AddHours(6).AddMinutes(30).AddSeconds(0)
            .H30_14_Last_Date = Value.Date.AddHours(6).AddMinutes(59).AddSeconds(59)

            .H30_15_First_Date = Value.Date.AddHours(7).AddMinutes(0).AddSeconds(0)
            .H30_15_Last_Date = Value.Date.AddHours(7).AddMinutes(29).AddSeconds(59)

            .H30_16_First_Date = Value.Date.AddHours(7).AddMinutes(30).AddSeconds(0)
            .H30_16_Last_Date = Value.Date.AddHours(7).AddMinutes(59).AddSeconds(59)

            ' H30_17 begins at 08:00:00, the start of D4_3 and D8_2.
            .H30_17_First_Date = Value.Date.AddHours(8).AddMinutes(0).AddSeconds(0)
            .H30_17_Last_Date = Value.Date.AddHours(8).AddMinutes(29).AddSeconds(59)

            .H30_18_First_Date = Value.Date.AddHours(8).AddMinutes(30).AddSeconds(0)
            .H30_18_Last_Date = Value.Date.AddHours(8).AddMinutes(59).AddSeconds(59)

            .H30_19_First_Date = Value.Date.AddHours(9).AddMinutes(0).AddSeconds(0)
            .H30_19_Last_Date = Value.Date.AddHours(9).AddMinutes(29).AddSeconds(59)

            .H30_20_First_Date = Value.Date.AddHours(9).AddMinutes(30).AddSeconds(0)
            .H30_20_Last_Date = Value.Date.AddHours(9).AddMinutes(59).AddSeconds(59)

            ' H30_21 starts at 10:00:00 and covers H15_41 and H15_42.
            .H30_21_First_Date = Value.Date.AddHours(10).AddMinutes(0).AddSeconds(0)
            .H30_21_Last_Date = Value.Date.AddHours(10).AddMinutes(29).AddSeconds(59)

            .H30_22_First_Date = Value.Date.AddHours(10).AddMinutes(30).AddSeconds(0)
            .H30_22_Last_Date = Value.Date.AddHours(10).AddMinutes(59).AddSeconds(59)

            .H30_23_First_Date = Value.Date.AddHours(11).AddMinutes(0).AddSeconds(0)
            .H30_23_Last_Date = Value.Date.AddHours(11).AddMinutes(29).AddSeconds(59)

            .H30_24_First_Date = Value.Date.AddHours(11).AddMinutes(30).AddSeconds(0)
            .H30_24_Last_Date = Value.Date.AddHours(11).AddMinutes(59).AddSeconds(59)

            ' H30_25 starts at noon; the 24 half-hour slots before it fill the morning half,
            ' D12_1.
            .H30_25_First_Date = Value.Date.AddHours(12).AddMinutes(0).AddSeconds(0)
            .H30_25_Last_Date = Value.Date.AddHours(12).AddMinutes(29).AddSeconds(59)

            .H30_26_First_Date = Value.Date.AddHours(12).AddMinutes(30).AddSeconds(0)
            .H30_26_Last_Date = Value.Date.AddHours(12).AddMinutes(59).AddSeconds(59)

            .H30_27_First_Date = Value.Date.AddHours(13).AddMinutes(0).AddSeconds(0)
            .H30_27_Last_Date = Value.Date.AddHours(13).AddMinutes(29).AddSeconds(59)

            .H30_28_First_Date = Value.Date.AddHours(13).AddMinutes(30).AddSeconds(0)
            .H30_28_Last_Date = Value.Date.AddHours(13).AddMinutes(59).AddSeconds(59)

            ' H30_29 starts at 14:00:00, together with D1_15.
            .H30_29_First_Date = Value.Date.AddHours(14).AddMinutes(0).AddSeconds(0)
            .H30_29_Last_Date = Value.Date.AddHours(14).AddMinutes(29).AddSeconds(59)

            ' A timestamp hh:mm maps to H30_(hh × 2 + mm \ 30 + 1). For 14:45 that is 28 + 1 + 1 =
            ' 30, this slot from 14:30:00 to 14:59:59.
            .H30_30_First_Date = Value.Date.AddHours(14).AddMinutes(30).AddSeconds(0)
            .H30_30_Last_Date = Value.Date.AddHours(14).AddMinutes(59).AddSeconds(59)

            .H30_31_First_Date = Value.Date.AddHours(15).AddMinutes(0).AddSeconds(0)
            .H30_31_Last_Date = Value.Date.AddHours(15).AddMinutes(29).AddSeconds(59)

            .H30_32_First_Date = Value.Date.AddHours(15).AddMinutes(30).AddSeconds(0)
            .H30_32_Last_Date = Value.Date.AddHours(15).AddMinutes(59).AddSeconds(59)

            ' H30_33 begins at 16:00:00 with D8_3 and D4_5.
            .H30_33_First_Date = Value.Date.AddHours(16).AddMinutes(0).AddSeconds(0)
            .H30_33_Last_Date = Value.Date.AddHours(16).AddMinutes(29).AddSeconds(59)

            .H30_34_First_Date = Value.Date.AddHours(16).AddMinutes(30).AddSeconds(0)
            .H30_34_Last_Date = Value.Date.AddHours(16).AddMinutes(59).AddSeconds(59)

            .H30_35_First_Date = Value.Date.AddHours(17).AddMinutes(0).AddSeconds(0)
            .H30_35_Last_Date = Value.Date.AddHours(17).AddMinutes(29).AddSeconds(59)

            .H30_36_First_Date = Value.Date.AddHours(17).AddMinutes(30).AddSeconds(0)
            .H30_36_Last_Date = Value.Date.AddHours(17).AddMinutes(59).AddSeconds(59)

            ' H30_37 starts at 18:00:00, the first half-hour of D6_4.
            .H30_37_First_Date = Value.Date.AddHours(18).AddMinutes(0).AddSeconds(0)
            .H30_37_Last_Date = Value.Date.AddHours(18).AddMinutes(29).AddSeconds(59)

            .H30_38_First_Date = Value.Date.AddHours(18).AddMinutes(30).AddSeconds(0)
            .H30_38_Last_Date = Value.Date.AddHours(18).AddMinutes(59).AddSeconds(59)

            .H30_39_First_Date = Value.Date.AddHours(19).AddMinutes(0).AddSeconds(0)
            .H30_39_Last_Date = Value.Date.AddHours(19).AddMinutes(29).AddSeconds(59)

            .H30_40_First_Date = Value.Date.AddHours(19).AddMinutes(30).AddSeconds(0)
            .H30_40_Last_Date = Value.Date.AddHours(19).AddMinutes(59).AddSeconds(59)

            ' H30_41 starts at 20:00:00 with D4_6 and covers H15_81 and H15_82.
            .H30_41_First_Date = Value.Date.AddHours(20).AddMinutes(0).AddSeconds(0)
            .H30_41_Last_Date = Value.Date.AddHours(20).AddMinutes(29).AddSeconds(59)

            .H30_42_First_Date = Value.Date.AddHours(20).AddMinutes(30).AddSeconds(0)
            .H30_42_Last_Date = Value.Date.AddHours(20).AddMinutes(59).AddSeconds(59)

            .H30_43_First_Date = Value.Date.AddHours(21).AddMinutes(0).AddSeconds(0)
            .H30_43_Last_Date = Value.Date.AddHours(21).AddMinutes(29).AddSeconds(59)

            .H30_44_First_Date = Value.Date.AddHours(21).AddMinutes(30).AddSeconds(0)
            .H30_44_Last_Date = Value.Date.AddHours(21).AddMinutes(59).AddSeconds(59)

            ' H30_45 opens at 22:00:00; 44 × 30 = 1320 minutes after midnight.
            .H30_45_First_Date = Value.Date.AddHours(22).AddMinutes(0).AddSeconds(0)
            .H30_45_Last_Date = Value.Date.AddHours(22).AddMinutes(29).AddSeconds(59)

            .H30_46_First_Date = Value.Date.AddHours(22).AddMinutes(30).AddSeconds(0)
            .H30_46_Last_Date = Value.Date.AddHours(22).AddMinutes(59).AddSeconds(59)

            ' H30_47 runs from 23:00:00 to 23:29:59 and covers H15_93 and H15_94.
            .H30_47_First_Date = Value.Date.AddHours(23).AddMinutes(0).AddSeconds(0)
            .H30_47_Last_Date = Value.Date.AddHours(23).AddMinutes(29).AddSeconds(59)

            ' H30_48 starts at 23:30:00 and covers H15_95 and H15_96.
            .H30_48_First_Date = Value.Date.AddHours(23).AddMinutes(30).AddSeconds(0)
            ' H30_48 ends on Daily_Last_Date, closing the half-hour set for the day.
            .H30_48_Last_Date = Value.Date.AddHours(23).AddMinutes(59).AddSeconds(59)

        End With

        ' All first and last dates have been set from the same Value.Date. Every bound in the
        ' object therefore falls on the same calendar day and carries the same Kind.
        Return s

    End Function

End Class
