' Computes month and quarter boundaries, either from ActiveDate or from the system clock, and
' builds DataTables of dates between two bounds filtered by weekday, month or a digit-sum value.
' The instance methods read shared state: the boundary functions use ActiveDate, and the table
' generators use StartDateAndTime and EndDateAndTime, so those must be set before calling. Each
' generator walks one day at a time from start to end inclusive, and a row's ID is that day's
' position in the walk. Shared helpers build a two-row named date-range table and compute week
' numbers.
Imports System.Globalization

Public Class MLDateTimeAndClass
    Inherits MLClassInherit
    Private _ActiveDate As Date
    Public Property ActiveDate As Date
        Get
            Return _ActiveDate
        End Get
        Set(value As Date)
            _ActiveDate = value
            ' Every assignment also runs DateCalculate, even when the value is unchanged.
            DateCalculate()
        End Set
    End Property
    ''' <summary>
    ''' Inclusive lower bound for the day-by-day generators; its time of day is carried onto every
    ''' generated date.
    ''' </summary>
    Public Property StartDateAndTime As Date
    Public Property EndDateAndTime As Date
    Public Function FirstDayOfQuarter() As Date
        ' Maps months 1-12 to quarters 1-4; for August, (8-1)\3+1 = 3, and 3*3-2 = 7 gives July 1.
        Dim iQuarter As Integer = ((Month(ActiveDate) - 1) \ 3) + 1 ' Figure out which quarter we're in
        Return DateSerial(Year(ActiveDate), 3 * iQuarter - 2, 1)
    End Function
    Public Function LastDayOfQuarter() As Date
        Dim iQuarter As Integer = ((Month(ActiveDate) - 1) \ 3) + 1 ' Figure out which quarter we're in
        ' Day 0 in DateSerial yields the last day of the previous month, so quarter 3 gives month
        ' 10, day 0, which is September 30; quarter 4 gives month 13, day 0, which rolls to
        ' December 31.
        Return DateSerial(Year(ActiveDate), 3 * iQuarter + 1, 0)
    End Function
    ''' <summary>
    ''' Uses the system clock rather than ActiveDate, and the result is at midnight.
    ''' </summary>
    Public Function CurrentQuarterStart() As DateTime
        Dim iQuarter As Integer = ((Month(Now) - 1) \ 3) + 1
        Return DateSerial(Year(Now), 3 * iQuarter - 2, 1)
    End Function
    Public Function CurrentQuarterEnd() As DateTime
        Dim iQuarter As Integer = ((Month(Now) - 1) \ 3) + 1 ' Figure out which quarter we're in
        Return DateSerial(Year(Now), 3 * iQuarter + 1, 0)
    End Function
    Public Function ThisQuarterStart() As Date
        ' Subtracts the month's offset within its quarter: August gives 8 - (7 Mod 3) = 7, so July
        ' 1.
        Return New Date(Today.Year, Today.Month - (Today.Month - 1) Mod 3, 1)
    End Function
    Public Function ThisQuarterEnd() As Date
        ' July 1 plus three months is October 1, and minus one day is September 30.
        Return ThisQuarterStart().AddMonths(3).AddDays(-1)
    End Function
    Public Function LastQuarterEnd() As Date
        Return ThisQuarterStart().AddDays(-1)
    End Function
    Public Function GetFirstDayOfMonth() As Date
        Dim firstDayOfMonth As Date
        firstDayOfMonth = ActiveDate
        ' Moves back to day 1 but keeps ActiveDate's time of day.
        firstDayOfMonth = firstDayOfMonth.AddDays(-(firstDayOfMonth.Day - 1))
        Return firstDayOfMonth
    End Function

    Public Function GetLastDayOfMonth() As Date
        Dim lastDayOfMonth As Date
        lastDayOfMonth = New Date(ActiveDate.Year, ActiveDate.Month, 1)
        lastDayOfMonth = lastDayOfMonth.AddMonths(1)
        ' Starts from the first of the next month (day 1) and subtracts one day, so February 2024
        ' gives March 1 minus one day, which is February 29, at midnight.
        lastDayOfMonth = lastDayOfMonth.AddDays(-lastDayOfMonth.Day)
        Return lastDayOfMonth
    End Function
    Public Function GetLastQuarterStart() As Date
        ' Goes back three months, then forces day 01 through an invariant-culture format and parse
        ' round trip, so August 15 becomes May 15 and then May 1, at midnight.
        Return Date.Parse(DateAdd(DateInterval.Quarter, -1, ActiveDate).ToString("MM/01/yyyy", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
    End Function
    Public Function GetLastQuarterEnd() As Date
        Dim ldt As Date = GetLastQuarterStart()
        ' The day count is chosen from the two-digit month two months after the start; February's
        ' leap status comes only from the listed years.
        Dim mo As String = ldt.AddMonths(2).ToString("MM")
        Dim mowd As Integer = 0 'The day of the last day of the selected month
        Dim ye As String = ldt.AddMonths(2).Year
        Select Case mo
            Case "01", "03", "05", "07", "08", "10", "12" : mowd = 31
            Case "02"
                Select Case ye
                    Case "2000", "2004", "2008", "2012", "2016", "2020", "2024", "2028", "2032", "2036", "2040", "2044", "2048", "2052", "2056", "2060", "2064", "2068", "2072", "2076", "2080", "2084", "2088", "2092", "2096", "3000"
                        'Leap year
                        mowd = 29
                    Case Else 'No leap year
                        mowd = 28
                End Select
            Case Else
                mowd = 30
        End Select
        Dim dt As DateTime = DateAdd(DateInterval.Month, 2, ldt)
        ' Holds the month as a number without a leading zero, so May 1 gives "7/31/yyyy", which is
        ' parsed invariantly as July 31.
        mo = dt.Month
        ye = dt.Year
        Return Date.Parse(String.Format("{0}/{1}/{2}", mo, mowd, ye), CultureInfo.InvariantCulture)
    End Function

    Private Sub DateCalculate()
    End Sub

    ''' <summary>
    ''' Builds a lookup of named date ranges: ID, a label in Date, and BeginDate and EndDate bounds.
    ''' </summary>
    Public Shared Function GetDateDTForClause() As DataTable
        Try
            Dim dt As New DataTable("GetDateDTForClause")
            Dim dc1 As DataColumn = New DataColumn("ID", GetType(Long))
            Dim dc2 As DataColumn = New DataColumn("Date", GetType(String))
            Dim dc3 As DataColumn = New DataColumn("BeginDate", GetType(Date))
            Dim dc4 As DataColumn = New DataColumn("EndDate", GetType(Date))

            dc1.AutoIncrement = True
            dc1.AutoIncrementSeed = 1
            dc1.AutoIncrementStep = 1
            dt.Columns.Add(dc1)
            dt.Columns.Add(dc2)
            dt.Columns.Add(dc3)
            dt.Columns.Add(dc4)
            ' The "All" and "Today" rows take their bounds from MLv values.
            AddRowInDateDTForClause(dt, "All", MLv.Date200011, MLv.Date20991231)
            AddRowInDateDTForClause(dt, "Today", MLv.TodayDate0, MLv.TodayDate59)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function AddRowInDateDTForClause(dt As DataTable, sDate As String, BeginDate As DateTime, EndDate As DateTime)
        Try
            Dim dr As DataRow = dt.NewRow
            ' Sets the ID explicitly as the current row count plus one, which matches the
            ' auto-increment sequence as long as rows are only added through this method.
            dr("ID") = dt.Rows.Count + 1
            dr("Date") = sDate
            dr("BeginDate") = BeginDate
            dr("EndDate") = EndDate
            dt.Rows.Add(dr)
            dr = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' If EndDateAndTime is before StartDateAndTime, the table stays empty.
    ''' </summary>
    Public Function GetDateDTBetweenStartEnd() As DataTable
        Dim dt As New DataTable("GetDateDTBetweensStartEnd")
        Dim dc1 As DataColumn = New DataColumn("ID", GetType(Long))
        Dim dc2 As DataColumn = New DataColumn("Date_FS", GetType(DateTime))
        dt.Columns.Add(dc1)
        dt.Columns.Add(dc2)
        Dim i As Integer = 0
        Dim curDay As DateTime = StartDateAndTime
        ' The comparison includes time, so a start of Jan 1 10:00 and an end of Jan 3 09:00 yield
        ' only Jan 1 and Jan 2.
        While curDay <= EndDateAndTime
            Dim dr As DataRow = dt.NewRow
            i += 1
            dr("ID") = i
            dr("Date_FS") = curDay
            dt.Rows.Add(dr)
            curDay = curDay.AddDays(1)
        End While
        Return dt
    End Function
    ''' <summary>
    ''' IDs count every day walked, not the rows kept: starting on a Monday and asking for Wednesday
    ''' gives a first row with ID 3. With no arguments, UBound is -1, so no rows are added.
    ''' </summary>
    Public Function GetDateDTBetweenStartEndDayOfWeek(ParamArray WeekDayNam() As DayOfWeek) As DataTable
        Dim dt As New DataTable("GetDateDTBetweensStartEnd")
        Dim dc1 As DataColumn = New DataColumn("ID", GetType(Long))
        Dim dc2 As DataColumn = New DataColumn("Date_FS", GetType(DateTime))
        dt.Columns.Add(dc1)
        dt.Columns.Add(dc2)
        Dim i As Integer = 0
        Dim curDay As DateTime = StartDateAndTime
        While curDay <= EndDateAndTime
            Dim dr As DataRow = dt.NewRow
            i += 1

            For j As Integer = 0 To UBound(WeekDayNam)
                If curDay.DayOfWeek = WeekDayNam(j) Then
                    dr("ID") = i
                    dr("Date_FS") = curDay
                    dt.Rows.Add(dr)
                End If
            Next
            curDay = curDay.AddDays(1)
        End While
        Return dt
    End Function
    ''' <summary>
    ''' The parameter named Month hides the Month function inside this method, so Month(j) indexes
    ''' the array.
    ''' </summary>
    Public Function GetDateDTForMonthBetweenStartEnd(ParamArray Month() As Integer) As DataTable
        Dim dt As New DataTable("GetDateDTForMonth")
        Dim dc1 As DataColumn = New DataColumn("ID", GetType(Long))
        Dim dc2 As DataColumn = New DataColumn("Date_FS", GetType(DateTime))
        dt.Columns.Add(dc1)
        dt.Columns.Add(dc2)
        Dim i As Integer = 0
        Dim curDay As DateTime = StartDateAndTime
        While curDay <= EndDateAndTime
            Dim dr As DataRow = dt.NewRow
            i += 1

            For j As Integer = 0 To UBound(Month)
                If curDay.Month = Month(j) Then
                    dr("ID") = i
                    dr("Date_FS") = curDay
                    dt.Rows.Add(dr)
                End If
            Next
            curDay = curDay.AddDays(1)
        End While
        Return dt
    End Function

    Public Function GetDateDTForNumerology(ParamArray Numerology() As Short) As DataTable
        Dim dt As New DataTable("GetDateDTForNumerology")
        Dim dc1 As DataColumn = New DataColumn("ID", GetType(Long))
        Dim dc2 As DataColumn = New DataColumn("Date_FS", GetType(DateTime))
        Dim dc3 As DataColumn = New DataColumn("Numerology", GetType(Long))
        dt.Columns.Add(dc1)
        dt.Columns.Add(dc2)
        dt.Columns.Add(dc3)
        Dim i As Integer = 0
        Dim curDay As DateTime = StartDateAndTime
        While curDay <= EndDateAndTime
            Dim dr As DataRow = dt.NewRow
            i += 1
            Dim yy, mm, dd As Integer
            yy = curDay.Year
            mm = curDay.Month
            dd = curDay.Day
            ' Adds year, month and day as numbers, so 2024-03-15 gives 2042; that sum goes to
            ' NumberOperations.SumOfNumberStr, and the result is both matched against the
            ' requested values and stored in the row.
            Dim SUM As Long = yy + mm + dd
            Dim SS As Long
            SS = NumberOperations.SumOfNumberStr(SUM, True)
            For j As Integer = 0 To UBound(Numerology)
                If SS = Numerology(j) Then
                    dr("ID") = i
                    dr("Date_FS") = curDay
                    dr("Numerology") = SS
                    dt.Rows.Add(dr)
                End If
            Next
            curDay = curDay.AddDays(1)
        End While
        Return dt
    End Function
    Public Function GetDateDTForMonth(Month As Integer) As DataTable
        Dim dt As New DataTable("GetDateDTForMonth")
        Dim dc1 As DataColumn = New DataColumn("ID", GetType(Long))
        Dim dc2 As DataColumn = New DataColumn("Date_FS", GetType(DateTime))
        dt.Columns.Add(dc1)
        dt.Columns.Add(dc2)
        Dim i As Integer = 0
        Dim curDay As DateTime = StartDateAndTime
        While curDay <= EndDateAndTime
            Dim dr As DataRow = dt.NewRow
            i += 1
            ' Rows keep the day-position ID, so the IDs for a month after the first in the range
            ' start above 1.
            If curDay.Month = Month Then
                dr("ID") = i
                dr("Date_FS") = curDay
                dt.Rows.Add(dr)
            End If
            curDay = curDay.AddDays(1)
        End While
        Return dt
    End Function

    Public Function GetMonthList() As Generic.Dictionary(Of String, String)
        Dim dic As New Generic.Dictionary(Of String, String)
        For i = 1 To 12
            ' Keys are zero-padded "01" to "12" from the "{0:0#}" format; the values are the
            ' current culture's month names, for example "March" under en-US.
            dic.Add(String.Format("{0:0#}", i), CultureInfo.CurrentCulture.DateTimeFormat.GetMonthName(i))
        Next
        Return dic

    End Function

    ' فائنکشن برای گرفتن هفت تای هفته مربوط به یک روز ورودی
    Public Shared Function WeekNumberOfMonth(Dt As Date) As Integer
        ' Counts seven-day blocks from the 1st regardless of weekday: days 1-7 give 1, day 15
        ' gives 3, and days 29-31 give 5.
        Dim weekNo As Integer = Math.Floor((Dt.Day - 1) / 7) + 1
        Return weekNo
    End Function

    ' يک تابع با تاريخ روز ، شماره هفته مربوطه در سال را باز می گرداند
    Public Shared Function WeekNumber(Dt As DateTime) As Integer
        Dim di As DateTimeFormatInfo = DateTimeFormatInfo.CurrentInfo
        Dim cal As Calendar = di.Calendar
        ' The result depends on the current culture's calendar, week rule and first day of week,
        ' so the same date can give different numbers under different cultures.
        WeekNumber = cal.GetWeekOfYear(Dt, di.CalendarWeekRule, di.FirstDayOfWeek)
    End Function

End Class
