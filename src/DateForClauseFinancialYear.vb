''' <summary>
''' Stores date bounds that callers fill in: a first and last date for the whole financial year and
''' for each quarter, Q1 to Q4. Nothing here computes or checks them.
''' </summary>
Public Class DateForClauseFinancialYear
    Inherits MLClassInherit


    Public IsDisposed As Boolean = False


    Public Property Financial_First_Date As Date
    Public Property Financial_Last_Date As Date

    Public Property Q1_First_Date As Date
    Public Property Q1_Last_Date As Date

    Public Property Q2_First_Date As Date
    Public Property Q2_Last_Date As Date

    Public Property Q3_First_Date As Date
    Public Property Q3_Last_Date As Date

    Public Property Q4_First_Date As Date
    Public Property Q4_Last_Date As Date


End Class
