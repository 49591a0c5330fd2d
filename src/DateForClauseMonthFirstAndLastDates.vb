''' <summary>
''' Stores a first and last date for each month, January to December, as twenty-four auto-properties
''' that callers fill in. Nothing here computes them, or checks that a first date comes before its
''' last date.
''' </summary>
Public Class DateForClauseMonthFirstAndLastDates
    Inherits MLClassInherit


    Public IsDisposed As Boolean = False


    ''' <summary>
    ''' An unassigned property reads as Date's default value, midnight on 1 January of year 1, so an
    ''' unset month looks the same as one really set to that date.
    ''' </summary>
    Public Property January_First_Date As Date
    Public Property January_Last_Date As Date
    Public Property February_First_Date As Date
    Public Property February_Last_Date As Date
    Public Property March_First_Date As Date
    Public Property March_Last_Date As Date
    Public Property April_First_Date As Date
    Public Property April_Last_Date As Date
    Public Property May_First_Date As Date
    Public Property May_Last_Date As Date
    Public Property June_First_Date As Date
    Public Property June_Last_Date As Date
    Public Property July_First_Date As Date
    Public Property July_Last_Date As Date
    Public Property August_First_Date As Date
    Public Property August_Last_Date As Date
    Public Property September_First_Date As Date
    Public Property September_Last_Date As Date
    Public Property October_First_Date As Date
    Public Property October_Last_Date As Date
    Public Property November_First_Date As Date
    Public Property November_Last_Date As Date
    Public Property December_First_Date As Date
    Public Property December_Last_Date As Date


End Class
