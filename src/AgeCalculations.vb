''' <summary>
''' Computes the span between a start date and an end date as whole years, months and days, and
''' returns it as text. Instance methods take their dates from DOB and DCU, so both must be set
''' first, and on success they write the parts, and in two methods the text, back to the public
''' properties. Shared variants take the dates as arguments or use the current clock. Every variant
''' subtracts year, month and day fields separately and then borrows when a difference is negative;
''' all but CalAgeFromDOB borrow a flat 30 days per month, and most return a fixed message instead
''' of a span unless the start date is strictly earlier. CalculateAge1 also reports total hours,
''' minutes and seconds, and CalAgeFromDOB shows its result in a message box.
''' </summary>
Public Class AgeCalculations
    Inherits MLClassInherit
    'Difference between dates in years and months and days

    <ComponentModel.Description(" DateOfBirth")> _
    Public Property DOB() As DateTime

    ''' <summary>
    ''' End date for GetAgeFromDateOfBirth and GetAgeFromDateOfBirthDel; only its calendar date is
    ''' used.
    ''' </summary>
    <ComponentModel.Description("DateCalcUpto")> _
    Public Property DCU() As DateTime

    ''' <summary>
    ''' Written only by GetAgeFromDateOfBirth and GetAgeFromDateOfBirthDel; CalculateAge sets the
    ''' numeric parts but leaves this untouched.
    ''' </summary>
    <ComponentModel.Description("AgeAsString")> _
    Public Property CurrentAge() As String
    ''' <summary>
    ''' YearsAge, MonthsAge and DaysAge keep their earlier values when a method returns the
    ''' rejection message, since they are assigned only after a successful calculation.
    ''' </summary>
    <ComponentModel.Description("Description")> _
    Public Property YearsAge() As Integer
    <ComponentModel.Description("Description")> _
    Public Property MonthsAge() As Integer
    <ComponentModel.Description("Description")> _
    Public Property DaysAge() As Integer
    <ComponentModel.Description("Description")> _
    Public Property HoursAge() As Integer
    <ComponentModel.Description("Description")> _
    Public Property MinutesAge() As Integer
    <ComponentModel.Description("Description")> _
    Public Property SecondsAge() As Integer


    ''' <summary>
    ''' Abbrv picks the labels: True gives "23 Y, 10 M, 15 D", False gives "23 Years, 10 Months, 15
    ''' Days".
    ''' </summary>
    Public Function GetAgeFromDateOfBirth(Optional ByVal Abbrv As Boolean = True) As String
        ' Formatting to a short date and parsing back drops the time of day, so the comparison and
        ' the fields below see calendar dates only.
        Dim Birthdate As Date = CDate(DOB.ToShortDateString())
        Dim TodayDate As Date = CDate(DCU.ToShortDateString())
        Dim years, months, days As Long
        Dim NotBeforeEnd As Boolean
        Dim AgeString As String

        ' Equal dates are rejected too, because the test is >= 0, so a start and end on the same
        ' day yield the message.
        NotBeforeEnd = Date.Compare(Birthdate, TodayDate) >= 0
        If NotBeforeEnd Then
            Return "Selected date must be less than current date"
        End If

        years = Year(Birthdate)
        months = Month(Birthdate)
        days = Birthdate.Day

        ' Raw field differences, each of which may be negative before the borrows below.
        years = Year(TodayDate) - years
        months = Month(TodayDate) - months
        days = TodayDate.Day - days


        ' Borrow example: 2000-03-25 to 2024-02-10 gives years 24, months -1, days -15; days
        ' become 30 - 15 = 15 and months -2, then months become 12 - 2 = 10 and years 23. The
        ' borrow is always 30 whatever the month's real length.
        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        ' Runs after the day borrow so that a day borrow taking months from 0 to -1 is also
        ' corrected, e.g. 2000-05-20 to 2010-05-10 ends as 9 years, 11 months, 20 days.
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If

        AgeString = String.Empty
        If Abbrv Then
            AgeString = String.Format("{0} Y, {1} M, {2} D", years, months, days)
        Else
            AgeString = String.Format("{0} Years, {1} Months, {2} Days", years, months, days)
        End If

        ' Reached only on success, so a rejected call never overwrites these properties.
        Me.CurrentAge = AgeString
        Me.YearsAge = years
        Me.MonthsAge = months
        Me.DaysAge = days

        Return AgeString
    End Function

    ''' <summary>
    ''' Same calculation as GetAgeFromDateOfBirth, but the bare numbers are joined by Delimeter with
    ''' no labels; the default gives "23,10,15".
    ''' </summary>
    Public Function GetAgeFromDateOfBirthDel(Optional ByVal Delimeter As String = ",") As String
        Dim Birthdate As Date = CDate(DOB.ToShortDateString())
        Dim TodayDate As Date = CDate(DCU.ToShortDateString())
        Dim years, months, days As Long
        Dim NotBeforeEnd As Boolean
        Dim AgeString As String

        NotBeforeEnd = Date.Compare(Birthdate, TodayDate) >= 0
        If NotBeforeEnd Then
            Return "Selected date must be less than current date"
        End If

        years = Year(Birthdate)
        months = Month(Birthdate)
        days = Birthdate.Day

        years = Year(TodayDate) - years
        months = Month(TodayDate) - months
        days = TodayDate.Day - days

        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If

        ' Delimeter is passed as the fourth argument so placeholder {3} can appear between each
        ' pair of parts.
        AgeString = String.Format("{0}{3}{1}{3}{2}", years, months, days, Delimeter)

        Me.CurrentAge = AgeString
        Me.YearsAge = years
        Me.MonthsAge = months
        Me.DaysAge = days

        Return AgeString
    End Function
    ''' <summary>
    ''' Uses the current clock's date as the end date and touches no properties.
    ''' </summary>
    Public Shared Function GetAgeFromDateOfBirth1(ByVal DateOfBirth As DateTime) As String
        Dim Birthdate As Date = CDate(DateOfBirth.ToShortDateString())
        Dim TodayDate As Date = CDate(Now.ToShortDateString())
        Dim years, months, days As Long
        Dim NotBeforeEnd As Boolean

        NotBeforeEnd = Date.Compare(Birthdate, TodayDate) >= 0
        If NotBeforeEnd Then
            Return "Selected date must be less than current date"
        End If

        years = Year(Birthdate)
        months = Month(Birthdate)
        days = Birthdate.Day

        years = Year(TodayDate) - years
        months = Month(TodayDate) - months
        days = TodayDate.Day - days


        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If
        Return String.Format("{0} Years, {1} Months, {2} Days", years, months, days)
    End Function

    ''' <summary>
    ''' Same steps as GetAgeFromDateOfBirth1 with a caller-supplied end date in place of the current
    ''' date.
    ''' </summary>
    Public Shared Function GetAgeFromDateOfBirth2(ByVal DateOfBirth As DateTime, ByVal DateCalcUpto As DateTime) As String
        Dim Birthdate As Date = CDate(DateOfBirth.ToShortDateString())
        Dim TodayDate As Date = CDate(DateCalcUpto.ToShortDateString())
        Dim years, months, days As Long
        Dim NotBeforeEnd As Boolean

        NotBeforeEnd = Date.Compare(Birthdate, TodayDate) >= 0
        If NotBeforeEnd Then
            Return "Selected date must be less than current date"
        End If

        years = Year(Birthdate)
        months = Month(Birthdate)
        days = Birthdate.Day

        years = Year(TodayDate) - years
        months = Month(TodayDate) - months
        days = TodayDate.Day - days


        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If
        Return String.Format("{0} Years, {1} Months, {2} Days", years, months, days)
    End Function

    ''' <summary>
    ''' Unlike the variants above, this keeps the time of day and has no ordering check; a start a
    ''' year after the end leaves the loop body unrun, so years ends at -1.
    ''' </summary>
    Public Shared Function GetAgeFromDateOfBirth3(ByVal DateOfBirth As DateTime, ByVal DateCalcUpto As DateTime) As String
        Dim d As DateTime = DateOfBirth
        Dim years, months, days As Integer
        ' After a For loop ends, its counter is one past the upper bound. Subtracting 1 below
        ' therefore leaves the plain year difference, for example 2024 - 2000 = 24. Months and
        ' days are then taken from the fields and borrowed as in the methods above.
        For years = 0 To DateCalcUpto.Year - d.Year
            For months = 0 To DateCalcUpto.Month - d.Month
                For days = 0 To DateCalcUpto.Day - d.Day
                Next
            Next
        Next
        years -= 1
        ' The loop counters for months and days are discarded here and recomputed straight from
        ' the fields.
        months = DateCalcUpto.Month - d.Month
        days = DateCalcUpto.Day - d.Day
        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If
        Return String.Format("{0} Years, {1} Months, {2} Days", years, months, days)
    End Function


    ''' <summary>
    ''' Instance method whose start comes from the argument rather than DOB and whose end is the
    ''' current date; it sets the numeric properties but not CurrentAge.
    ''' </summary>
    Function CalculateAge(ByVal DateOfBirth As DateTime) As String
        Dim Birthdate As Date = CDate(DateOfBirth.ToShortDateString())
        Dim TodayDate As Date = CDate(Now.ToShortDateString())
        Dim years, months, days As Long
        Dim NotBeforeEnd As Boolean

        NotBeforeEnd = Date.Compare(Birthdate, TodayDate) >= 0
        If NotBeforeEnd Then
            Return "Selected date must be less than current date"
        Else
            years = Year(Birthdate)
            months = Month(Birthdate)
            days = Birthdate.Day

            years = Year(TodayDate) - years
            months = Month(TodayDate) - months
            days = TodayDate.Day - days


            If (Math.Sign(days) = -1) Then
                days = 30 - Math.Abs(days) : months = months - 1
            End If
            If (Math.Sign(months) = -1) Then
                months = 12 - Math.Abs(months) : years = years - 1
            End If

            Me.YearsAge = years
            Me.MonthsAge = months
            Me.DaysAge = days
        End If
        ' Only reached after the Else branch, since the rejection branch has already returned.
        Return String.Format("{0} Years, {1} Months, {2} Days", years, months, days)
    End Function

    ''' <summary>
    ''' The dates are used with their time of day, so a start earlier on the same day passes the
    ''' check. Format codes: Y, M, D for the borrowed parts and H, I, S for hours, minutes and
    ''' seconds; any unlisted code falls back to the full "YMDHIS" output.
    ''' </summary>
    Public Shared Function CalculateAge1(ByVal DateOfBirth As DateTime, ByVal DateCalcUpto As DateTime, Optional ByVal Format As String = "YMDHIS") As String
        Dim Birthdate As Date = DateOfBirth
        Dim TodayDate As Date = DateCalcUpto
        Dim years, months, days, hours, minuites, seconds As Long
        Dim NotBeforeEnd As Boolean

        NotBeforeEnd = Date.Compare(Birthdate, TodayDate) >= 0
        If NotBeforeEnd Then
            Return "Selected date must be less than current date"
        End If

        years = Year(Birthdate)
        months = Month(Birthdate)
        days = Birthdate.Day

        years = Year(TodayDate) - years
        months = Month(TodayDate) - months
        days = TodayDate.Day - days
        ' These three are whole elapsed totals, not remainders after the days: exactly two days
        ' apart gives 48h, 2880i and 172800s.
        hours = DateDiff(DateInterval.Hour, Birthdate, TodayDate)
        minuites = DateDiff(DateInterval.Minute, Birthdate, TodayDate)
        seconds = DateDiff(DateInterval.Second, Birthdate, TodayDate)
        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If
        ' Every branch returns, so the single-letter codes give one part each and the longer codes
        ' build up left to right.
        Select Case Format

            Case "Y"
                Return String.Format("{0}y", years)
            Case "M"
                Return String.Format("{0}m", months)
            Case "D"
                Return String.Format("{0}d", days)
            Case "H"
                Return String.Format("{0}h", hours)
            Case "I"
                Return String.Format("{0}i", minuites)
            Case "S"
                Return String.Format("{0}s", seconds)
            Case "YM"
                Return String.Format("{0}y{1}m", years, months)
            Case "YMD"
                Return String.Format("{0}y{1}m{2}d", years, months, days)

            Case "YMDH"
                Return String.Format("{0}y{1}m{2}d{3}h", years, months, days, hours)
            Case "YMDHI"
                Return String.Format("{0}y{1}m{2}d{3}h{4}i", years, months, days, hours, minuites)
            Case "YMDHIS"
                Return String.Format("{0}y{1}m{2}d{3}h{4}i{5}s", years, months, days, hours, minuites, seconds)
            Case Else
                Return String.Format("{0}y{1}m{2}d{3}h{4}i{5}s", years, months, days, hours, minuites, seconds)
        End Select
    End Function

    ''' <summary>
    ''' Same result as GetAgeFromDateOfBirth1, measured to the current date.
    ''' </summary>
    Public Shared Function CalculateAge2(ByVal DateOfBirth As DateTime) As String
        Dim Birthdate As Date = CDate(DateOfBirth.ToShortDateString())
        Dim TodayDate As Date = CDate(Now.ToShortDateString())
        Dim years, months, days As Long
        Dim NotBeforeEnd As Boolean

        NotBeforeEnd = Date.Compare(Birthdate, TodayDate) >= 0
        If NotBeforeEnd Then
            Return "Selected date must be less than current date"
        End If

        years = Year(Birthdate)
        months = Month(Birthdate)
        days = Birthdate.Day

        years = Year(TodayDate) - years
        months = Month(TodayDate) - months
        days = TodayDate.Day - days


        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If
        Return String.Format("{0} Years, {1} Months, {2} Days", years, months, days)
    End Function

    ''' <summary>
    ''' Same steps as GetAgeFromDateOfBirth3.
    ''' </summary>
    Public Shared Function CalculateAge3(ByVal DateOfBirth As DateTime, ByVal DateCalcUpto As DateTime) As String
        Dim d As DateTime = DateOfBirth
        Dim years, months, days As Integer
        ' The nested loops only serve to leave the year counter at its field difference plus one.
        For years = 0 To DateCalcUpto.Year - d.Year
            For months = 0 To DateCalcUpto.Month - d.Month
                For days = 0 To DateCalcUpto.Day - d.Day
                Next
            Next
        Next
        years -= 1
        months = DateCalcUpto.Month - d.Month
        days = DateCalcUpto.Day - d.Day
        If (Math.Sign(days) = -1) Then
            days = 30 - Math.Abs(days) : months = months - 1
        End If
        If (Math.Sign(months) = -1) Then
            months = 12 - Math.Abs(months) : years = years - 1
        End If
        Return String.Format("{0} Years, {1} Months, {2} Days", years, months, days)
    End Function

    ''' <summary>
    ''' Counts total months first and splits them into years afterwards, and when the current day is
    ''' earlier than the birth day it borrows the real length of the birth month rather than 30.
    ''' Example: 2000-01-25 to 2024-03-10 gives 12 * 24 + 2 = 290 months, less one is 289, days 31 -
    ''' 25 + 10 = 16, then 24 years and 1 month.
    ''' </summary>
    Private Sub CalAgeFromDOB(ByVal DateOfBirth As Date)
        Dim _noOfMths As Integer
        Dim _noOfDays As Integer

        Dim _dt As Date = New Date(DateOfBirth.Year, DateOfBirth.Month, DateOfBirth.Day)
        Dim _ts As TimeSpan = Date.Now.Subtract(_dt)
        _noOfMths = 12 * (Date.Now.Year - _dt.Year) + (Date.Now.Month - _dt.Month)
        If Date.Now.Day < _dt.Day Then
            _noOfMths -= 1
            _noOfDays = Date.DaysInMonth(_dt.Year, _dt.Month) - _dt.Day + Date.Now.Day
        Else
            _noOfDays = Date.Now.Day - _dt.Day
        End If

        ' For the non-negative month counts this path produces, flooring the division equals
        ' integer division, e.g. 289 / 12 gives 24.
        Dim _noOfYears As Integer = Math.Floor(_noOfMths / 12)
        _noOfMths = _noOfMths - (_noOfYears * 12)

        ' The result is only shown to the user; nothing is returned or stored in the properties.
        MsgBox("Your age as on " + Format(Now, "dd-MMM-yyyy") + vbCrLf + _
            _noOfYears.ToString + " Years, " + _noOfMths.ToString + " Months and " + _noOfDays.ToString + " Days")
    End Sub
End Class
