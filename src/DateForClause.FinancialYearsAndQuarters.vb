' Works out the first and last dates of April-to-March financial years and of their four quarters,
' writing them into date-range objects reached through members of the class. It also holds three
' week date-range objects behind public properties. The methods that take an integer year always
' produce 1 April of the year before to 31 March of that year. The methods that take a current
' date choose a year relative to that date. For them, January to March count as part of the year
' that began the previous April, so one month test shifts every offset by a year. The quarter
' methods split the chosen year into April–June, July–September, October–December and
' January–March, and each call overwrites the dates left by the one before.
Partial Public Class DateForClause
    Inherits MLClassInherit

    ''' <summary>
    ''' Each week holder is created when the instance is built, so its property returns a usable
    ''' object rather than Nothing until a caller replaces it through the setter.
    ''' </summary>
    Private _ThisYearWeekFirstAndLastDates As New DateForClauseWeekFirstAndLastDates
    Private _LastYearWeekFirstAndLastDates As New DateForClauseWeekFirstAndLastDates
    Private _NextYearWeekFirstAndLastDates As New DateForClauseWeekFirstAndLastDates

#Region "Financial Years Variables "

    'THESE GET THE DATES FOR THE FINANCIAL YEAR LAST YEAR BASED ON YEAR 
    '''<summary>
    ''' THIS METHOD GETS THE FIRST AND LAST DATES OF A FINANCIAL YEAR 
    '''SETS THE DATE CLAUSE PROPERTY LastYearFinancialFirstAndLastDates ()
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesLastYear(ByVal iYear As Integer)
        ' The year passed is the one the period ends in: for iYear Y the range is 1 April Y-1 to
        ' 31 March Y. Passing 1 makes the year 0 here, which the Date constructor rejects with
        ' ArgumentOutOfRangeException.
        Dim dLastYear1stDay As New Date(iYear - 1, 4, 1)
        ' New Date(y, m, d) carries a midnight time, so this last date is the start of 31 March,
        ' not its end; a comparison with a later time on that day falls outside it.
        Dim dLastYear31stMarch As New Date(iYear, 3, 31)

        LastYearFinancialFirstAndLastDates.Financial_First_Date = dLastYear1stDay
        LastYearFinancialFirstAndLastDates.Financial_Last_Date = dLastYear31stMarch
    End Sub
    '''<summary>
    ''' THIS METHOD GETS THE FIRST AND LAST DATES OF A FINANCIAL YEAR 
    '''SETS THE DATE CLAUSE PROPERTY ThisYearFinancialFirstAndLastDates ()
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesThisYear(ByVal iYear As Integer)
        ' The range depends only on iYear, exactly as in the last-year method, so which financial
        ' year lands in ThisYearFinancialFirstAndLastDates is decided by the year the caller
        ' passes.
        Dim dThisYear1stDay As New Date(iYear - 1, 4, 1)
        Dim dThisYear31stMarch As New Date(iYear, 3, 31)

        ThisYearFinancialFirstAndLastDates.Financial_First_Date = dThisYear1stDay
        ThisYearFinancialFirstAndLastDates.Financial_Last_Date = dThisYear31stMarch
    End Sub
    '''<summary>
    ''' THIS METHOD GETS THE FIRST AND LAST DATES OF A FINANCIAL YEAR 
    '''SETS THE DATE CLAUSE PROPERTY NextYearFinancialFirstAndLastDates ()
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesNextYear(ByVal iYear As Integer)
        'the Financial year goes fromn Ist April of iYear -1  till 31st March of iYear 
        'financial year start on the 1st April and ends on 31st March 
        ' Ex: Financial year started from 1st April 2010 and ends on 31st March 2011
        Dim dNextYear1stDay As New Date(iYear - 1, 4, 1)
        ' As in the two methods above, the result is 1 April iYear-1 to 31 March iYear; only the
        ' target object differs.
        Dim dNextYear31stMarch As New Date(iYear, 3, 31)
        NextYearFinancialFirstAndLastDates.Financial_First_Date = dNextYear1stDay
        NextYearFinancialFirstAndLastDates.Financial_Last_Date = dNextYear31stMarch
    End Sub

    ''' <summary>
    ''' Finds the financial year two before the one containing CurrentDate. For example, a February
    ''' date in year Y belongs to the year starting 1 April Y-1, so two back gives 1 April Y-3 to 31
    ''' March Y-2. A May date in Y gives 1 April Y-2 to 31 March Y-1.
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesCurrentLast2Last(ByVal CurrentDate As Date)
        ' Only Year and Month are read, so the day and the time of CurrentDate never change the
        ' result.
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month

        ' January to March belong to the financial year that began the previous April, so they
        ' need one more year subtracted. April opens a new financial year and goes to the Else
        ' branch.
        If iMonth <= 3 Then
            'last 2 last
            Dim dLast2Last1stDay As New Date(iYear - 3, 4, 1)
            Dim dLast2Last31stMarch As New Date(iYear - 2, 3, 31)

            Last2LastCurrentFinancialFirstAndLastDates.Financial_First_Date = dLast2Last1stDay
            Last2LastCurrentFinancialFirstAndLastDates.Financial_Last_Date = dLast2Last31stMarch
        Else
            'last 2 last
            Dim dLast2Last1stDay As New Date(iYear - 2, 4, 1)
            Dim dLast2Last31stMarch As New Date(iYear - 1, 3, 31)

            Last2LastCurrentFinancialFirstAndLastDates.Financial_First_Date = dLast2Last1stDay
            Last2LastCurrentFinancialFirstAndLastDates.Financial_Last_Date = dLast2Last31stMarch
        End If

    End Sub
    '''<summary>
    ''' THIS METHOD GETS THE FIRST AND LAST DATES OF A FINANCIAL YEAR 
    '''SETS THE DATE CLAUSE PROPERTY LastCurrentFinancialFirstAndLastDates ()
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesCurrentLast(ByVal CurrentDate As Date)
        ' Picks the financial year just before the one containing CurrentDate. A March date in Y
        ' gives 1 April Y-2 to 31 March Y-1, while an April date in Y gives 1 April Y-1 to 31
        ' March Y.
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month

        If iMonth <= 3 Then
            'last 
            Dim dLast1stDay As New Date(iYear - 2, 4, 1)
            Dim dLast31stMarch As New Date(iYear - 1, 3, 31)

            LastCurrentFinancialFirstAndLastDates.Financial_First_Date = dLast1stDay
            LastCurrentFinancialFirstAndLastDates.Financial_Last_Date = dLast31stMarch
        Else
            'last 
            Dim dLast1stDay As New Date(iYear - 1, 4, 1)
            Dim dLast31stMarch As New Date(iYear, 3, 31)

            LastCurrentFinancialFirstAndLastDates.Financial_First_Date = dLast1stDay
            LastCurrentFinancialFirstAndLastDates.Financial_Last_Date = dLast31stMarch
        End If

    End Sub

    ''' <summary>
    ''' Picks the financial year that contains CurrentDate itself. A March date in Y falls in 1
    ''' April Y-1 to 31 March Y, and an April date in Y starts the year ending 31 March Y+1.
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesCurrentThis(ByVal CurrentDate As Date)
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month
        If iMonth <= 3 Then
            'this 
            Dim dThis1stDay As New Date(iYear - 1, 4, 1)
            Dim dThis31stMarch As New Date(iYear, 3, 31)

            ThisCurrentFinancialFirstAndLastDates.Financial_First_Date = dThis1stDay
            ThisCurrentFinancialFirstAndLastDates.Financial_Last_Date = dThis31stMarch
        Else
            'this
            Dim dThis1stDay As New Date(iYear, 4, 1)
            Dim dThis31stMarch As New Date(iYear + 1, 3, 31)

            ThisCurrentFinancialFirstAndLastDates.Financial_First_Date = dThis1stDay
            ThisCurrentFinancialFirstAndLastDates.Financial_Last_Date = dThis31stMarch
        End If

    End Sub

    ''' <summary>
    ''' Picks the financial year after the one containing CurrentDate. A January date in Y gives 1
    ''' April Y to 31 March Y+1, and a December date in Y gives 1 April Y+1 to 31 March Y+2.
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesCurrentNext(ByVal CurrentDate As Date)
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month

        If iMonth <= 3 Then
            'next 
            Dim dNext1stDay As New Date(iYear, 4, 1)
            Dim dNext31stMarch As New Date(iYear + 1, 3, 31)

            NextCurrentFinancialFirstAndLastDates.Financial_First_Date = dNext1stDay
            NextCurrentFinancialFirstAndLastDates.Financial_Last_Date = dNext31stMarch
        Else
            'next 
            Dim dNext1stDay As New Date(iYear + 1, 4, 1)
            Dim dNext31stMarch As New Date(iYear + 2, 3, 31)

            NextCurrentFinancialFirstAndLastDates.Financial_First_Date = dNext1stDay
            NextCurrentFinancialFirstAndLastDates.Financial_Last_Date = dNext31stMarch
        End If


    End Sub

    ''' <summary>
    ''' Picks the year two after the one containing CurrentDate. Years up to iYear + 3 are built, so
    ''' a CurrentDate from April of year 9997, or any date in 9998 or later, makes the Date
    ''' constructor throw ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub GetFinancialYearFirstAndLastDatesCurrentNext2Next(ByVal CurrentDate As Date)
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month
        ' The split at March matches the other Current methods, so the Last2Last, Last, This, Next
        ' and Next2Next ranges for one CurrentDate follow each other with no gap or overlap.
        If iMonth <= 3 Then
            'next2next 
            Dim dNext21stDay As New Date(iYear + 1, 4, 1)
            Dim dNext231stMarch As New Date(iYear + 2, 3, 31)

            Next2NextCurrentFinancialFirstAndLastDates.Financial_First_Date = dNext21stDay
            Next2NextCurrentFinancialFirstAndLastDates.Financial_Last_Date = dNext231stMarch
        Else
            'next2next 
            Dim dNext21stDay As New Date(iYear + 2, 4, 1)
            Dim dNext231stMarch As New Date(iYear + 3, 3, 31)

            Next2NextCurrentFinancialFirstAndLastDates.Financial_First_Date = dNext21stDay
            Next2NextCurrentFinancialFirstAndLastDates.Financial_Last_Date = dNext231stMarch
        End If

    End Sub

    ''' <summary>
    ''' Splits the financial year before the one containing CurrentDate into quarters. Its base year
    ''' equals that of GetFinancialYearFirstAndLastDatesCurrentLast, so Q1_First_Date and
    ''' Q4_Last_Date match that method's range.
    ''' </summary>
    Private Sub GetFinancialQuarterFirstAndLastDatesCurrentLastYear(ByVal CurrentDate As Date)
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month

        If iMonth <= 3 Then
            'last 

            Dim dLast1stDay1st As New Date(iYear - 2, 4, 1)
            ' Each quarter ends on a fixed day (30 June, 30 September, 31 December, 31 March), and
            ' none of these moves in a leap year, so no month-length lookup is needed.
            Dim dLast1stDay31st As New Date(iYear - 2, 6, 30)
            Dim dLast1stDay2nd As New Date(iYear - 2, 7, 1)
            Dim dLast1stDay32nd As New Date(iYear - 2, 9, 30)
            Dim dLast1stDay3rd As New Date(iYear - 2, 10, 1)
            Dim dLast1stDay33rd As New Date(iYear - 2, 12, 31)
            ' Q4 moves into the next calendar year because the financial year crosses the turn of
            ' the year; only January to March use the later year.
            Dim dLast1stDay4th As New Date(iYear - 1, 1, 1)
            Dim dLast1stDay34th As New Date(iYear - 1, 3, 31)

            ' All eight fields are set in each branch, so no quarter keeps a date from an earlier
            ' call.
            LastCurrentFinancialQuarterFirstAndLastDates.Q1_First_Date = dLast1stDay1st
            LastCurrentFinancialQuarterFirstAndLastDates.Q1_Last_Date = dLast1stDay31st
            LastCurrentFinancialQuarterFirstAndLastDates.Q2_First_Date = dLast1stDay2nd
            LastCurrentFinancialQuarterFirstAndLastDates.Q2_Last_Date = dLast1stDay32nd
            LastCurrentFinancialQuarterFirstAndLastDates.Q3_First_Date = dLast1stDay3rd
            LastCurrentFinancialQuarterFirstAndLastDates.Q3_Last_Date = dLast1stDay33rd
            LastCurrentFinancialQuarterFirstAndLastDates.Q4_First_Date = dLast1stDay4th
            LastCurrentFinancialQuarterFirstAndLastDates.Q4_Last_Date = dLast1stDay34th
        Else

            ' From April onward, the year just ended began in April of the previous calendar year.
            ' Every date here is therefore one year later than in the January–March branch.
            Dim dLast1stDay1st As New Date(iYear - 1, 4, 1)
            Dim dLast1stDay31st As New Date(iYear - 1, 6, 30)
            Dim dLast1stDay2nd As New Date(iYear - 1, 7, 1)
            Dim dLast1stDay32nd As New Date(iYear - 1, 9, 30)
            Dim dLast1stDay3rd As New Date(iYear - 1, 10, 1)
            Dim dLast1stDay33rd As New Date(iYear - 1, 12, 31)
            Dim dLast1stDay4th As New Date(iYear, 1, 1)
            Dim dLast1stDay34th As New Date(iYear, 3, 31)

            LastCurrentFinancialQuarterFirstAndLastDates.Q1_First_Date = dLast1stDay1st
            LastCurrentFinancialQuarterFirstAndLastDates.Q1_Last_Date = dLast1stDay31st
            LastCurrentFinancialQuarterFirstAndLastDates.Q2_First_Date = dLast1stDay2nd
            LastCurrentFinancialQuarterFirstAndLastDates.Q2_Last_Date = dLast1stDay32nd
            LastCurrentFinancialQuarterFirstAndLastDates.Q3_First_Date = dLast1stDay3rd
            LastCurrentFinancialQuarterFirstAndLastDates.Q3_Last_Date = dLast1stDay33rd
            LastCurrentFinancialQuarterFirstAndLastDates.Q4_First_Date = dLast1stDay4th
            LastCurrentFinancialQuarterFirstAndLastDates.Q4_Last_Date = dLast1stDay34th
        End If

    End Sub
    ''' <summary>
    ''' Quarters of the financial year containing CurrentDate. A February date in Y gives Q1 1 April
    ''' Y-1 to 30 June Y-1 and Q4 1 January Y to 31 March Y, so CurrentDate lies in Q4.
    ''' </summary>
    Private Sub GetFinancialQuarterFirstAndLastDatesCurrentThisYear(ByVal CurrentDate As Date)
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month
        If iMonth <= 3 Then
            'this year

            Dim dThis1stDay1st As New Date(iYear - 1, 4, 1)
            Dim dThis1stDay31st As New Date(iYear - 1, 6, 30)
            Dim dThis1stDay2nd As New Date(iYear - 1, 7, 1)
            Dim dThis1stDay32nd As New Date(iYear - 1, 9, 30)
            Dim dThis1stDay3rd As New Date(iYear - 1, 10, 1)
            Dim dThis1stDay33rd As New Date(iYear - 1, 12, 31)
            ' Q4 of the current year starts in the calendar year of CurrentDate here, since
            ' January to March are the closing months of a year begun the previous April.
            Dim dThis1stDay4th As New Date(iYear, 1, 1)
            Dim dThis1stDay34th As New Date(iYear, 3, 31)

            ThisCurrentFinancialQuarterFirstAndLastDates.Q1_First_Date = dThis1stDay1st
            ThisCurrentFinancialQuarterFirstAndLastDates.Q1_Last_Date = dThis1stDay31st
            ThisCurrentFinancialQuarterFirstAndLastDates.Q2_First_Date = dThis1stDay2nd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q2_Last_Date = dThis1stDay32nd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q3_First_Date = dThis1stDay3rd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q3_Last_Date = dThis1stDay33rd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q4_First_Date = dThis1stDay4th
            ThisCurrentFinancialQuarterFirstAndLastDates.Q4_Last_Date = dThis1stDay34th
        Else

            ' An April-to-December date opens a financial year in its own calendar year, so Q1 to
            ' Q3 use iYear and only Q4 uses iYear + 1.
            Dim dThis1stDay1st As New Date(iYear, 4, 1)
            Dim dThis1stDay31st As New Date(iYear, 6, 30)
            Dim dThis1stDay2nd As New Date(iYear, 7, 1)
            Dim dThis1stDay32nd As New Date(iYear, 9, 30)
            Dim dThis1stDay3rd As New Date(iYear, 10, 1)
            Dim dThis1stDay33rd As New Date(iYear, 12, 31)
            Dim dThis1stDay4th As New Date(iYear + 1, 1, 1)
            Dim dThis1stDay34th As New Date(iYear + 1, 3, 31)

            ThisCurrentFinancialQuarterFirstAndLastDates.Q1_First_Date = dThis1stDay1st
            ThisCurrentFinancialQuarterFirstAndLastDates.Q1_Last_Date = dThis1stDay31st
            ThisCurrentFinancialQuarterFirstAndLastDates.Q2_First_Date = dThis1stDay2nd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q2_Last_Date = dThis1stDay32nd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q3_First_Date = dThis1stDay3rd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q3_Last_Date = dThis1stDay33rd
            ThisCurrentFinancialQuarterFirstAndLastDates.Q4_First_Date = dThis1stDay4th
            ThisCurrentFinancialQuarterFirstAndLastDates.Q4_Last_Date = dThis1stDay34th
        End If
    End Sub

    ''' <summary>
    ''' Quarters of the financial year after the one containing CurrentDate. Its base year equals
    ''' that of GetFinancialYearFirstAndLastDatesCurrentNext, so the quarter range spans the same
    ''' dates as NextCurrentFinancialFirstAndLastDates.
    ''' </summary>
    Private Sub GetFinancialQuarterFirstAndLastDatesCurrentNextYear(ByVal CurrentDate As Date)
        Dim iYear As Integer = CurrentDate.Year
        Dim iMonth As Integer = CurrentDate.Month

        If iMonth <= 3 Then
            'next
            Dim dNext1stDay1st As New Date(iYear, 4, 1)
            Dim dNext1stDay31st As New Date(iYear, 6, 30)
            Dim dNext1stDay2nd As New Date(iYear, 7, 1)
            Dim dNext1stDay32nd As New Date(iYear, 9, 30)
            Dim dNext1stDay3rd As New Date(iYear, 10, 1)
            Dim dNext1stDay33rd As New Date(iYear, 12, 31)
            Dim dNext1stDay4th As New Date(iYear + 1, 1, 1)
            ' The furthest year reached is iYear + 1 in this branch and iYear + 2 in the Else
            ' branch, which sets the upper limit on CurrentDate before the Date constructor
            ' throws.
            Dim dNext1stDay34th As New Date(iYear + 1, 3, 31)

            NextCurrentFinancialQuarterFirstAndLastDates.Q1_First_Date = dNext1stDay1st
            NextCurrentFinancialQuarterFirstAndLastDates.Q1_Last_Date = dNext1stDay31st
            NextCurrentFinancialQuarterFirstAndLastDates.Q2_First_Date = dNext1stDay2nd
            NextCurrentFinancialQuarterFirstAndLastDates.Q2_Last_Date = dNext1stDay32nd
            NextCurrentFinancialQuarterFirstAndLastDates.Q3_First_Date = dNext1stDay3rd
            NextCurrentFinancialQuarterFirstAndLastDates.Q3_Last_Date = dNext1stDay33rd
            NextCurrentFinancialQuarterFirstAndLastDates.Q4_First_Date = dNext1stDay4th
            NextCurrentFinancialQuarterFirstAndLastDates.Q4_Last_Date = dNext1stDay34th
        Else

            Dim dNext1stDay1st As New Date(iYear + 1, 4, 1)
            Dim dNext1stDay31st As New Date(iYear + 1, 6, 30)
            Dim dNext1stDay2nd As New Date(iYear + 1, 7, 1)
            Dim dNext1stDay32nd As New Date(iYear + 1, 9, 30)
            Dim dNext1stDay3rd As New Date(iYear + 1, 10, 1)
            Dim dNext1stDay33rd As New Date(iYear + 1, 12, 31)
            Dim dNext1stDay4th As New Date(iYear + 2, 1, 1)
            Dim dNext1stDay34th As New Date(iYear + 2, 3, 31)

            NextCurrentFinancialQuarterFirstAndLastDates.Q1_First_Date = dNext1stDay1st
            NextCurrentFinancialQuarterFirstAndLastDates.Q1_Last_Date = dNext1stDay31st
            NextCurrentFinancialQuarterFirstAndLastDates.Q2_First_Date = dNext1stDay2nd
            NextCurrentFinancialQuarterFirstAndLastDates.Q2_Last_Date = dNext1stDay32nd
            NextCurrentFinancialQuarterFirstAndLastDates.Q3_First_Date = dNext1stDay3rd
            NextCurrentFinancialQuarterFirstAndLastDates.Q3_Last_Date = dNext1stDay33rd
            NextCurrentFinancialQuarterFirstAndLastDates.Q4_First_Date = dNext1stDay4th
            NextCurrentFinancialQuarterFirstAndLastDates.Q4_Last_Date = dNext1stDay34th
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Plain get and set over the backing field with no checks. Assigning Nothing makes later reads
    ''' return Nothing, and DebuggerNonUserCode keeps the debugger from stepping into these
    ''' accessors.
    ''' </summary>
    Public Property ThisYearWeekFirstAndLastDates() As DateForClauseWeekFirstAndLastDates
        <DebuggerNonUserCode>
        Get
            Return _ThisYearWeekFirstAndLastDates
        End Get
        <DebuggerNonUserCode>
        Set(value As DateForClauseWeekFirstAndLastDates)
            _ThisYearWeekFirstAndLastDates = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as ThisYearWeekFirstAndLastDates; the setter replaces the whole object, so a
    ''' reference taken earlier keeps pointing at the old one.
    ''' </summary>
    Public Property LastYearWeekFirstAndLastDates() As DateForClauseWeekFirstAndLastDates
        <DebuggerNonUserCode>
        Get
            Return _LastYearWeekFirstAndLastDates
        End Get
        <DebuggerNonUserCode>
        Set(value As DateForClauseWeekFirstAndLastDates)
            _LastYearWeekFirstAndLastDates = value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern again; the financial-year methods above never touch the three week holders.
    ''' </summary>
    Public Property NextYearWeekFirstAndLastDates() As DateForClauseWeekFirstAndLastDates
        <DebuggerNonUserCode>
        Get
            Return _NextYearWeekFirstAndLastDates
        End Get
        <DebuggerNonUserCode>
        Set(value As DateForClauseWeekFirstAndLastDates)
            _NextYearWeekFirstAndLastDates = value
        End Set
    End Property

End Class
