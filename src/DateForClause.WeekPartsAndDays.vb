' Works out week boundaries in two ways and holds day-range objects for the class. GetWeekPart
' numbers weeks with Monday as the first day and week 1 as the first week with at least four days
' in the new year. GetWeekFirstAndLastDates searches dates under that numbering. FirstDateOfWeek
' instead computes from the current culture's settings, so the two can disagree. The three daily
' properties are filled by the private subs at the end, which DisposeVariables disposes along with
' other held ranges.
Imports System.Globalization

Partial Public Class DateForClause
    Inherits MLClassInherit

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private _ThisDayFirstAndLastDates As DateForClauseDaily
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private _LastDayFirstAndLastDates As DateForClauseDaily
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Private _NextDayFirstAndLastDates As DateForClauseDaily

    ''' <summary>
    ''' Week must be a number GetWeekPart returns for some date reached from 4 January in steps of
    ''' seven days. Otherwise the first loop does not stop.
    ''' </summary>
    Public Sub GetWeekFirstAndLastDates(Year As Integer, Week As Integer, ByRef StartDate As Date, ByRef EndDate As Date)
        ' Under GetWeekPart's rule, 4 January is always in week 1, so stepping seven days visits
        ' weeks 1, 2, 3 and so on in turn.
        Dim FirstDate As New Date(Year, 1, 4)
        Dim CurrentWeekPart As Integer = GetWeekPart(FirstDate)
        While Not GetWeekPart(FirstDate) = Week
            FirstDate = FirstDate.AddDays(7)
        End While
        ' Walks back one day at a time, at most seven steps, until it leaves the week. For week 1
        ' of 2024, 4 January is a Thursday, so it stops on Sunday 31 December 2023.
        While GetWeekPart(FirstDate) = Week
            FirstDate = FirstDate.AddDays(-1)
        End While
        ' The loop ends one day before the week, so adding one gives its Monday.
        StartDate = FirstDate.AddDays(1)
        ' EndDate is the week's last day, e.g. week 1 of 2024 gives 1 Jan to 7 Jan.
        EndDate = StartDate.AddDays(6)
    End Sub

    Public Function GetWeekPart(_Date As Date) As Integer
        Return DatePart(DateInterval.WeekOfYear, _Date, FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays)
    End Function

    Public Function FirstDateOfWeek(year As Integer, weekOfYear As Integer) As DateTime
        Dim jan1 As New DateTime(year, 1, 1)

        ' Can be negative, e.g. 1 Jan 2025 is a Wednesday, so a Monday first day gives -2, which
        ' is 30 Dec 2024. A positive offset steps back a week, so firstMonday starts the week that
        ' holds 1 January. This uses the current culture, so results vary with thread culture.
        Dim daysOffset As Integer = CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek - jan1.DayOfWeek
        ' A zero offset is kept, so when 1 January already falls on the first day, firstMonday is
        ' 1 January itself.
        If daysOffset > 0 Then daysOffset -= 7

        Dim firstMonday As DateTime = jan1.AddDays(daysOffset)

        ' Gives the week number that the culture assigns to 1 January. This can be 52 or 53 when
        ' that day belongs to the previous year's last week.
        Dim firstWeek As Integer = CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(jan1, CultureInfo.CurrentCulture.DateTimeFormat.CalendarWeekRule, CultureInfo.CurrentCulture.DateTimeFormat.FirstDayOfWeek)

        ' When 1 January is in week 1, firstMonday already starts week 1, so week 1 must add zero
        ' weeks. For 2025 with a Sunday first day, the offset is -3, so week 1 returns 29 December
        ' 2024.
        If (firstWeek <= 1) Then
            weekOfYear -= 1
        End If

        Return firstMonday.AddDays(weekOfYear * 7)
    End Function

#Region "Disposable Complete"
    ''' <summary>
    ''' Every property named here must hold an object, since calling Dispose on Nothing throws a
    ''' NullReferenceException.
    ''' </summary>
    Private Sub DisposeVariables()
        Me.ThisYearFinancialFirstAndLastDates.Dispose()
        Me.LastYearFinancialFirstAndLastDates.Dispose()
        Me.NextYearFinancialFirstAndLastDates.Dispose()

        Me.Last2LastCurrentFinancialFirstAndLastDates.Dispose()
        Me.NextCurrentFinancialFirstAndLastDates.Dispose()
        Me.ThisCurrentFinancialFirstAndLastDates.Dispose()
        Me.LastCurrentFinancialFirstAndLastDates.Dispose()
        Me.Next2NextCurrentFinancialFirstAndLastDates.Dispose()

        Me.LastCurrentFinancialQuarterFirstAndLastDates.Dispose()
        Me.ThisCurrentFinancialQuarterFirstAndLastDates.Dispose()
        Me.NextCurrentFinancialQuarterFirstAndLastDates.Dispose()

        Me.ThisYearWeekFirstAndLastDates.Dispose()
        Me.LastYearWeekFirstAndLastDates.Dispose()
        Me.NextYearWeekFirstAndLastDates.Dispose()

        Me.ThisYearWeekFirstAndLastDates.Dispose()
        Me.LastYearWeekFirstAndLastDates.Dispose()
        Me.NextYearWeekFirstAndLastDates.Dispose()
    End Sub
#End Region

    ''' <summary>
    ''' Count starts at 1, so today is never included even on a Monday. The rows run newest first,
    ''' and a Monday today gives seven days ago as the first row.
    ''' </summary>
    Public Function GetMondays() As DataTable
        Dim Dt As New DataTable
        ' A column added by name alone is typed String, so each Monday is stored as text.
        Dt.Columns.Add("Date")
        Dim Count As Integer = 1
        ' Eleven Mondays always lie within 77 days back, so the loop ends after at most 77 passes.
        While Dt.Rows.Count < 11
            Dim CurrentDate As Date = Today.AddDays(Count * -1)
            If CurrentDate.DayOfWeek = DayOfWeek.Monday Then Dt.Rows.Add(CurrentDate)
            Count += 1
        End While
        Return Dt
    End Function

    Public Property ThisDayFirstAndLastDates As DateForClauseDaily
        <DebuggerNonUserCode>
        Get
            Return _ThisDayFirstAndLastDates
        End Get
        <DebuggerNonUserCode>
        Set(value As DateForClauseDaily)
            _ThisDayFirstAndLastDates = value
        End Set
    End Property

    Public Property LastDayFirstAndLastDates As DateForClauseDaily
        <DebuggerNonUserCode>
        Get
            Return _LastDayFirstAndLastDates
        End Get
        <DebuggerNonUserCode>
        Set(value As DateForClauseDaily)
            _LastDayFirstAndLastDates = value
        End Set
    End Property

    Public Property NextDayFirstAndLastDates As DateForClauseDaily
        <DebuggerNonUserCode>
        Get
            Return _NextDayFirstAndLastDates
        End Get
        <DebuggerNonUserCode>
        Set(value As DateForClauseDaily)
            _NextDayFirstAndLastDates = value
        End Set
    End Property

    ''' <summary>
    ''' The three subs differ only in the property they fill. None of them shifts the date, so the
    ''' caller must pass the day wanted for each.
    ''' </summary>
    Private Sub GetDailyFirstAndLastDatesCurrentLastLast(CurrentDate As Date)
        Me.LastDayFirstAndLastDates = Me.ThisDayFirstAndLastDatesObjectReturnForDate(CurrentDate)
    End Sub

    Private Sub GetDailyFirstAndLastDatesCurrentLastThis(CurrentDate As Date)
        Me.ThisDayFirstAndLastDates = Me.ThisDayFirstAndLastDatesObjectReturnForDate(CurrentDate)
    End Sub

    Private Sub GetDailyFirstAndLastDatesCurrentLastNext(CurrentDate As Date)
        Me.NextDayFirstAndLastDates = Me.ThisDayFirstAndLastDatesObjectReturnForDate(CurrentDate)
    End Sub
End Class
