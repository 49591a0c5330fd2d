' Derives calendar ranges from a single anchor date so callers can read ready-made first and last
' dates instead of computing them. Assigning Date_NW is the entry point: the setter records the
' date's parts, refills the month tables for the previous, current and next year, and calls the
' financial-year, financial-quarter, week and day helpers with the year or date around it. The
' result objects are created with the instance and filled in place, so each new Date_NW overwrites
' their contents. GetMonthFirstAndLastDatesLong reads the stored year, so Date_NW must be set
' before it is called; it writes its answer to Date_One, Date_Two and Date_Clause.
Partial Public Class DateForClause
    Inherits MLClassInherit
    Public IsDisposed As Boolean = False

    ''' <summary>
    ''' Year, month, day, week number and days in month are written by the Date_NW setter in this
    ''' file and stay 0 until it runs; they are plain auto-properties, so writing one directly
    ''' recomputes nothing else.
    ''' </summary>
    Public Property Date_NW_Year As Integer
    Public Property Date_NW_Month As Integer
    Public Property Date_NW_Day As Integer
    Public Property Date_NW_Week As Integer
    Public Property Date_NW_DaysInMonth As Integer
    ''' <summary>
    ''' Text describing the range last produced by GetMonthFirstAndLastDatesLong.
    ''' </summary>
    Public Property Date_Clause As String
    ''' <summary>
    ''' Backing field for Date_NW; it holds DateTime.MinValue until the setter first runs.
    ''' </summary>
    Private newDate_NW As DateTime
    ''' <summary>
    ''' Setting this property recomputes every derived value from the new date, and reading it just
    ''' returns the stored date; assigning the same date again repeats all the work.
    ''' </summary>
    Public Property Date_NW As DateTime
        Get
            Return newDate_NW
        End Get
        Set(value As DateTime)
            ' The stored date and its parts are assigned before any helper runs, so if a later
            ' call throws, these new values remain while the result objects may still hold values
            ' from the previous date.
            newDate_NW = value

            ' Date_NW_Year and Date_NW_Month must be assigned here, before DaysInMonth below and
            ' before the helper calls that take the year as an argument.
            Date_NW_Year = value.Year
            Date_NW_Month = value.Month
            Date_NW_Day = value.Day
            ' DatePart with default arguments starts weeks on Sunday and counts the week
            ' containing 1 January as week 1, so the value runs from 1 to 53, or 54 in a leap year
            ' starting on a Saturday: there 1 January alone is week 1, the next day (Sunday)
            ' begins week 2, and 31 December, also a Sunday, begins week 54.
            Date_NW_Week = DatePart(DateInterval.WeekOfYear, value)
            ' Ranges from 28 to 31; a February date in a leap year gives 29.
            Date_NW_DaysInMonth = DateTime.DaysInMonth(Date_NW_Year, Date_NW_Month)

            ' Because the previous and next year are passed, an anchor in year 1 or 9999 makes New
            ' DateTime receive year 0 or 10000 and throw ArgumentOutOfRangeException, so those
            ' years cannot be set.
            GetMonthFirstAndLastDatesLastYear(Date_NW_Year - 1)
            GetMonthFirstAndLastDatesThisYear(Date_NW_Year)
            GetMonthFirstAndLastDatesNextYear(Date_NW_Year + 1)

            GetFinancialYearFirstAndLastDatesLastYear(Date_NW_Year - 1)
            GetFinancialYearFirstAndLastDatesThisYear(Date_NW_Year)
            GetFinancialYearFirstAndLastDatesNextYear(Date_NW_Year + 1)

            ' Unlike the year-based calls around them, these financial and quarter calls receive
            ' the whole date, so its month and day are available to them.
            GetFinancialYearFirstAndLastDatesCurrentLast2Last(value)
            GetFinancialYearFirstAndLastDatesCurrentLast(value)
            GetFinancialYearFirstAndLastDatesCurrentThis(value)
            GetFinancialYearFirstAndLastDatesCurrentNext(value)
            GetFinancialYearFirstAndLastDatesCurrentNext2Next(value)

            GetFinancialQuarterFirstAndLastDatesCurrentLastYear(value)
            GetFinancialQuarterFirstAndLastDatesCurrentThisYear(value)
            GetFinancialQuarterFirstAndLastDatesCurrentNextYear(value)

            GetWeekFirstAndLastDatesLastYear(Date_NW_Year - 1)
            GetWeekFirstAndLastDatesThisYear(Date_NW_Year)
            GetWeekFirstAndLastDatesNextYear(Date_NW_Year + 1)

            ' DateAdd rolls across month and year ends, so the first of March in a leap year
            ' yields 29 February for the previous-day call and 31 December yields 1 January of the
            ' next year for the following-day call.
            GetDailyFirstAndLastDatesCurrentLastLast(DateAdd(DateInterval.Day, -1, value))
            GetDailyFirstAndLastDatesCurrentLastThis(value)
            GetDailyFirstAndLastDatesCurrentLastNext(DateAdd(DateInterval.Day, 1, value))
        End Set
    End Property

    ''' <summary>
    ''' Output pair of GetMonthFirstAndLastDatesLong, replaced on every call; Date_Two is midnight
    ''' at the start of the month's last day, so any later time that day compares greater than it.
    ''' </summary>
    Public Property Date_One As DateTime
    Public Property Date_Two As DateTime

    ''' <summary>
    ''' Created with the instance, so reading these before Date_NW is set returns objects that are
    ''' not Nothing but not yet filled; the helpers assign into these same objects rather than
    ''' replacing them, so a reference a caller keeps sees each new date's values.
    ''' </summary>
    Public Property ThisYearMonthFirstAndLastDates As New DateForClauseMonthFirstAndLastDates
    Public Property LastYearMonthFirstAndLastDates As New DateForClauseMonthFirstAndLastDates
    Public Property NextYearMonthFirstAndLastDates As New DateForClauseMonthFirstAndLastDates

    ''' <summary>
    ''' Fills LastYearMonthFirstAndLastDates with the first and last date of all twelve months of
    ''' iYear; the setter passes the year before the anchor. Each last date comes from
    ''' DateTime.DaysInMonth, so February ends on the 29th when iYear is a leap year, for example a
    ''' year divisible by 4 but not by 100, and on the 28th otherwise.
    ''' </summary>
    Private Sub GetMonthFirstAndLastDatesLastYear(iYear As Integer)
        Dim dateFirst_January = New DateTime(iYear, 1, 1)
        Dim dateLast_January = New DateTime(iYear, 1, DateTime.DaysInMonth(iYear, 1))
        LastYearMonthFirstAndLastDates.January_First_Date = dateFirst_January
        LastYearMonthFirstAndLastDates.January_Last_Date = dateLast_January

        Dim dateFirst_February = New DateTime(iYear, 2, 1)
        Dim dateLast_February = New DateTime(iYear, 2, DateTime.DaysInMonth(iYear, 2))
        LastYearMonthFirstAndLastDates.February_First_Date = dateFirst_February
        LastYearMonthFirstAndLastDates.February_Last_Date = dateLast_February

        Dim dateFirst_March = New DateTime(iYear, 3, 1)
        Dim dateLast_March = New DateTime(iYear, 3, DateTime.DaysInMonth(iYear, 3))
        LastYearMonthFirstAndLastDates.March_First_Date = dateFirst_March
        LastYearMonthFirstAndLastDates.March_Last_Date = dateLast_March

        Dim dateFirst_April = New DateTime(iYear, 4, 1)
        Dim dateLast_April = New DateTime(iYear, 4, DateTime.DaysInMonth(iYear, 4))
        LastYearMonthFirstAndLastDates.April_First_Date = dateFirst_April
        LastYearMonthFirstAndLastDates.April_Last_Date = dateLast_April

        Dim dateFirst_May = New DateTime(iYear, 5, 1)
        Dim dateLast_May = New DateTime(iYear, 5, DateTime.DaysInMonth(iYear, 5))
        LastYearMonthFirstAndLastDates.May_First_Date = dateFirst_May
        LastYearMonthFirstAndLastDates.May_Last_Date = dateLast_May

        Dim dateFirst_June = New DateTime(iYear, 6, 1)
        Dim dateLast_June = New DateTime(iYear, 6, DateTime.DaysInMonth(iYear, 6))
        LastYearMonthFirstAndLastDates.June_First_Date = dateFirst_June
        LastYearMonthFirstAndLastDates.June_Last_Date = dateLast_June

        Dim dateFirst_July = New DateTime(iYear, 7, 1)
        Dim dateLast_July = New DateTime(iYear, 7, DateTime.DaysInMonth(iYear, 7))
        LastYearMonthFirstAndLastDates.July_First_Date = dateFirst_July
        LastYearMonthFirstAndLastDates.July_Last_Date = dateLast_July

        Dim dateFirst_August = New DateTime(iYear, 8, 1)
        Dim dateLast_August = New DateTime(iYear, 8, DateTime.DaysInMonth(iYear, 8))
        LastYearMonthFirstAndLastDates.August_First_Date = dateFirst_August
        LastYearMonthFirstAndLastDates.August_Last_Date = dateLast_August

        Dim dateFirst_September = New DateTime(iYear, 9, 1)
        Dim dateLast_September = New DateTime(iYear, 9, DateTime.DaysInMonth(iYear, 9))
        LastYearMonthFirstAndLastDates.September_First_Date = dateFirst_September
        LastYearMonthFirstAndLastDates.September_Last_Date = dateLast_September

        Dim dateFirst_October = New DateTime(iYear, 10, 1)
        Dim dateLast_October = New DateTime(iYear, 10, DateTime.DaysInMonth(iYear, 10))
        LastYearMonthFirstAndLastDates.October_First_Date = dateFirst_October
        LastYearMonthFirstAndLastDates.October_Last_Date = dateLast_October

        Dim dateFirst_November = New DateTime(iYear, 11, 1)
        Dim dateLast_November = New DateTime(iYear, 11, DateTime.DaysInMonth(iYear, 11))
        LastYearMonthFirstAndLastDates.November_First_Date = dateFirst_November
        LastYearMonthFirstAndLastDates.November_Last_Date = dateLast_November

        Dim dateFirst_December = New DateTime(iYear, 12, 1)
        Dim dateLast_December = New DateTime(iYear, 12, DateTime.DaysInMonth(iYear, 12))
        LastYearMonthFirstAndLastDates.December_First_Date = dateFirst_December
        LastYearMonthFirstAndLastDates.December_Last_Date = dateLast_December
    End Sub

    ''' <summary>
    ''' Same twelve-month fill as the previous-year version, but into ThisYearMonthFirstAndLastDates
    ''' for the anchor year itself; the three versions differ in their target object and nothing
    ''' else.
    ''' </summary>
    Private Sub GetMonthFirstAndLastDatesThisYear(iYear As Integer)
        Dim dateFirst_January = New DateTime(iYear, 1, 1)
        Dim dateLast_January = New DateTime(iYear, 1, DateTime.DaysInMonth(iYear, 1))
        ThisYearMonthFirstAndLastDates.January_First_Date = dateFirst_January
        ThisYearMonthFirstAndLastDates.January_Last_Date = dateLast_January

        Dim dateFirst_February = New DateTime(iYear, 2, 1)
        Dim dateLast_February = New DateTime(iYear, 2, DateTime.DaysInMonth(iYear, 2))
        ThisYearMonthFirstAndLastDates.February_First_Date = dateFirst_February
        ThisYearMonthFirstAndLastDates.February_Last_Date = dateLast_February

        Dim dateFirst_March = New DateTime(iYear, 3, 1)
        Dim dateLast_March = New DateTime(iYear, 3, DateTime.DaysInMonth(iYear, 3))
        ThisYearMonthFirstAndLastDates.March_First_Date = dateFirst_March
        ThisYearMonthFirstAndLastDates.March_Last_Date = dateLast_March

        Dim dateFirst_April = New DateTime(iYear, 4, 1)
        Dim dateLast_April = New DateTime(iYear, 4, DateTime.DaysInMonth(iYear, 4))
        ThisYearMonthFirstAndLastDates.April_First_Date = dateFirst_April
        ThisYearMonthFirstAndLastDates.April_Last_Date = dateLast_April

        Dim dateFirst_May = New DateTime(iYear, 5, 1)
        Dim dateLast_May = New DateTime(iYear, 5, DateTime.DaysInMonth(iYear, 5))
        ThisYearMonthFirstAndLastDates.May_First_Date = dateFirst_May
        ThisYearMonthFirstAndLastDates.May_Last_Date = dateLast_May

        Dim dateFirst_June = New DateTime(iYear, 6, 1)
        Dim dateLast_June = New DateTime(iYear, 6, DateTime.DaysInMonth(iYear, 6))
        ThisYearMonthFirstAndLastDates.June_First_Date = dateFirst_June
        ThisYearMonthFirstAndLastDates.June_Last_Date = dateLast_June

        Dim dateFirst_July = New DateTime(iYear, 7, 1)
        Dim dateLast_July = New DateTime(iYear, 7, DateTime.DaysInMonth(iYear, 7))
        ThisYearMonthFirstAndLastDates.July_First_Date = dateFirst_July
        ThisYearMonthFirstAndLastDates.July_Last_Date = dateLast_July

        Dim dateFirst_August = New DateTime(iYear, 8, 1)
        Dim dateLast_August = New DateTime(iYear, 8, DateTime.DaysInMonth(iYear, 8))
        ThisYearMonthFirstAndLastDates.August_First_Date = dateFirst_August
        ThisYearMonthFirstAndLastDates.August_Last_Date = dateLast_August

        Dim dateFirst_September = New DateTime(iYear, 9, 1)
        Dim dateLast_September = New DateTime(iYear, 9, DateTime.DaysInMonth(iYear, 9))
        ThisYearMonthFirstAndLastDates.September_First_Date = dateFirst_September
        ThisYearMonthFirstAndLastDates.September_Last_Date = dateLast_September

        Dim dateFirst_October = New DateTime(iYear, 10, 1)
        Dim dateLast_October = New DateTime(iYear, 10, DateTime.DaysInMonth(iYear, 10))
        ThisYearMonthFirstAndLastDates.October_First_Date = dateFirst_October
        ThisYearMonthFirstAndLastDates.October_Last_Date = dateLast_October

        Dim dateFirst_November = New DateTime(iYear, 11, 1)
        Dim dateLast_November = New DateTime(iYear, 11, DateTime.DaysInMonth(iYear, 11))
        ThisYearMonthFirstAndLastDates.November_First_Date = dateFirst_November
        ThisYearMonthFirstAndLastDates.November_Last_Date = dateLast_November

        Dim dateFirst_December = New DateTime(iYear, 12, 1)
        Dim dateLast_December = New DateTime(iYear, 12, DateTime.DaysInMonth(iYear, 12))
        ThisYearMonthFirstAndLastDates.December_First_Date = dateFirst_December
        ThisYearMonthFirstAndLastDates.December_Last_Date = dateLast_December
    End Sub

    ''' <summary>
    ''' Next-year version writing to NextYearMonthFirstAndLastDates; with an anchor year of 9999 it
    ''' receives 10000, and the first New DateTime throws before anything in the object is written.
    ''' </summary>
    Private Sub GetMonthFirstAndLastDatesNextYear(iYear As Integer)
        Dim dateFirst_January = New DateTime(iYear, 1, 1)
        Dim dateLast_January = New DateTime(iYear, 1, DateTime.DaysInMonth(iYear, 1))
        NextYearMonthFirstAndLastDates.January_First_Date = dateFirst_January
        NextYearMonthFirstAndLastDates.January_Last_Date = dateLast_January

        Dim dateFirst_February = New DateTime(iYear, 2, 1)
        Dim dateLast_February = New DateTime(iYear, 2, DateTime.DaysInMonth(iYear, 2))
        NextYearMonthFirstAndLastDates.February_First_Date = dateFirst_February
        NextYearMonthFirstAndLastDates.February_Last_Date = dateLast_February

        Dim dateFirst_March = New DateTime(iYear, 3, 1)
        Dim dateLast_March = New DateTime(iYear, 3, DateTime.DaysInMonth(iYear, 3))
        NextYearMonthFirstAndLastDates.March_First_Date = dateFirst_March
        NextYearMonthFirstAndLastDates.March_Last_Date = dateLast_March

        Dim dateFirst_April = New DateTime(iYear, 4, 1)
        Dim dateLast_April = New DateTime(iYear, 4, DateTime.DaysInMonth(iYear, 4))
        NextYearMonthFirstAndLastDates.April_First_Date = dateFirst_April
        NextYearMonthFirstAndLastDates.April_Last_Date = dateLast_April

        Dim dateFirst_May = New DateTime(iYear, 5, 1)
        Dim dateLast_May = New DateTime(iYear, 5, DateTime.DaysInMonth(iYear, 5))
        NextYearMonthFirstAndLastDates.May_First_Date = dateFirst_May
        NextYearMonthFirstAndLastDates.May_Last_Date = dateLast_May

        Dim dateFirst_June = New DateTime(iYear, 6, 1)
        Dim dateLast_June = New DateTime(iYear, 6, DateTime.DaysInMonth(iYear, 6))
        NextYearMonthFirstAndLastDates.June_First_Date = dateFirst_June
        NextYearMonthFirstAndLastDates.June_Last_Date = dateLast_June

        Dim dateFirst_July = New DateTime(iYear, 7, 1)
        Dim dateLast_July = New DateTime(iYear, 7, DateTime.DaysInMonth(iYear, 7))
        NextYearMonthFirstAndLastDates.July_First_Date = dateFirst_July
        NextYearMonthFirstAndLastDates.July_Last_Date = dateLast_July

        Dim dateFirst_August = New DateTime(iYear, 8, 1)
        Dim dateLast_August = New DateTime(iYear, 8, DateTime.DaysInMonth(iYear, 8))
        NextYearMonthFirstAndLastDates.August_First_Date = dateFirst_August
        NextYearMonthFirstAndLastDates.August_Last_Date = dateLast_August

        Dim dateFirst_September = New DateTime(iYear, 9, 1)
        Dim dateLast_September = New DateTime(iYear, 9, DateTime.DaysInMonth(iYear, 9))
        NextYearMonthFirstAndLastDates.September_First_Date = dateFirst_September
        NextYearMonthFirstAndLastDates.September_Last_Date = dateLast_September

        Dim dateFirst_October = New DateTime(iYear, 10, 1)
        Dim dateLast_October = New DateTime(iYear, 10, DateTime.DaysInMonth(iYear, 10))
        NextYearMonthFirstAndLastDates.October_First_Date = dateFirst_October
        NextYearMonthFirstAndLastDates.October_Last_Date = dateLast_October

        Dim dateFirst_November = New DateTime(iYear, 11, 1)
        Dim dateLast_November = New DateTime(iYear, 11, DateTime.DaysInMonth(iYear, 11))
        NextYearMonthFirstAndLastDates.November_First_Date = dateFirst_November
        NextYearMonthFirstAndLastDates.November_Last_Date = dateLast_November

        Dim dateFirst_December = New DateTime(iYear, 12, 1)
        Dim dateLast_December = New DateTime(iYear, 12, DateTime.DaysInMonth(iYear, 12))
        NextYearMonthFirstAndLastDates.December_First_Date = dateFirst_December
        NextYearMonthFirstAndLastDates.December_Last_Date = dateLast_December
    End Sub
    ''' <summary>
    ''' Sets Date_One to the first and Date_Two to the last day of the month given by the enum's
    ''' numeric value, in the anchor year. The value must convert to 1 through 12, and Date_NW must
    ''' be set first, because Date_NW_Year is otherwise 0 and DaysInMonth rejects year 0 with
    ''' ArgumentOutOfRangeException. For example, month value 2 with a leap anchor year yields the
    ''' 1st and the 29th of February.
    ''' </summary>
    Public Sub GetMonthFirstAndLastDatesLong(enumValue As MonthFirstAndLastDatesLongEnum)
        Dim _days As Integer = DateTime.DaysInMonth(Date_NW_Year, enumValue)
        Dim monthFirstAndLastDates = New DateTime(Date_NW_Year, enumValue, 1)
        Dim monthLastAndLastDates = New DateTime(Date_NW_Year, enumValue, _days)
        Date_One = monthFirstAndLastDates
        Date_Two = monthLastAndLastDates
        ' MonthName without its abbreviate argument returns the full month name in the current
        ' culture, so this text follows the thread culture.
        Date_Clause = "First and Last Day of " & MonthName(enumValue)
    End Sub

    ''' <summary>
    ''' Overload for the other month enum with an identical body; whichever enum is passed,
    ''' Date_Clause gets the full month name, because MonthName is called the same way.
    ''' </summary>
    Public Sub GetMonthFirstAndLastDatesLong(enumValue As MonthFirstAndLastDatesShortEnum)
        Dim _days As Integer = DateTime.DaysInMonth(Date_NW_Year, enumValue)
        Dim monthFirstAndLastDates = New DateTime(Date_NW_Year, enumValue, 1)
        Dim monthLastAndLastDates = New DateTime(Date_NW_Year, enumValue, _days)
        Date_One = monthFirstAndLastDates
        Date_Two = monthLastAndLastDates
        Date_Clause = "First and Last Day of " & MonthName(enumValue)
    End Sub

    ''' <summary>
    ''' Financial results, created with the instance so they can be read before Date_NW is set
    ''' without being Nothing.
    ''' </summary>
    Public Property ThisYearFinancialFirstAndLastDates As New DateForClauseFinancialYear
    Public Property LastYearFinancialFirstAndLastDates As New DateForClauseFinancialYear
    Public Property NextYearFinancialFirstAndLastDates As New DateForClauseFinancialYear

    ''' <summary>
    ''' These five objects are also created eagerly and have the same type as the year-keyed
    ''' financial results above.
    ''' </summary>
    Public Property Last2LastCurrentFinancialFirstAndLastDates As New DateForClauseFinancialYear
    Public Property LastCurrentFinancialFirstAndLastDates As New DateForClauseFinancialYear
    Public Property ThisCurrentFinancialFirstAndLastDates As New DateForClauseFinancialYear
    Public Property NextCurrentFinancialFirstAndLastDates As New DateForClauseFinancialYear
    Public Property Next2NextCurrentFinancialFirstAndLastDates As New DateForClauseFinancialYear

    ''' <summary>
    ''' The quarter results use the same DateForClauseFinancialYear type as the financial year
    ''' results, so they expose the same members.
    ''' </summary>
    Public Property LastCurrentFinancialQuarterFirstAndLastDates As New DateForClauseFinancialYear
    Public Property ThisCurrentFinancialQuarterFirstAndLastDates As New DateForClauseFinancialYear
    Public Property NextCurrentFinancialQuarterFirstAndLastDates As New DateForClauseFinancialYear
End Class
