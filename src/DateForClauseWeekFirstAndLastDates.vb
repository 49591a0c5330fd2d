' Holds 53 numbered pairs of first and last dates as auto-implemented Date properties, plus a
' disposal flag. The class has no methods and does no calculation, so callers fill the pairs and
' read them back directly. Nothing here checks that a first date falls on or before its matching
' last date, or that consecutive pairs follow one another.
Imports System.Data.SqlClient
Imports System.Data.OleDb



''' <summary>
''' Adds only state to MLClassInherit. Any behavior an instance has beyond storing these values
''' comes from the base class.
''' </summary>
Public Class DateForClauseWeekFirstAndLastDates
    Inherits MLClassInherit

    ''' <summary>
    ''' This is a public field rather than a property, and it starts as False. No code in this class
    ''' ever sets it, so it reads True only after some caller assigns it.
    ''' </summary>
    Public IsDisposed As Boolean = False


    ''' <summary>
    ''' Each pair follows the pattern Wn_First_Date and Wn_Last_Date. Date is a value type, so an
    ''' unassigned property returns Date.MinValue rather than Nothing, and readers cannot tell
    ''' "never set" from a stored minimum value.
    ''' </summary>
    Public Property W1_First_Date As Date
    Public Property W1_Last_Date As Date

    Public Property W2_First_Date As Date
    Public Property W2_Last_Date As Date

    Public Property W3_First_Date As Date
    Public Property W3_Last_Date As Date

    Public Property W4_First_Date As Date
    Public Property W4_Last_Date As Date

    Public Property W5_First_Date As Date
    Public Property W5_Last_Date As Date

    Public Property W6_First_Date As Date
    Public Property W6_Last_Date As Date

    Public Property W7_First_Date As Date
    Public Property W7_Last_Date As Date

    Public Property W8_First_Date As Date
    Public Property W8_Last_Date As Date

    Public Property W9_First_Date As Date
    Public Property W9_Last_Date As Date


    ''' <summary>
    ''' Numbers are not zero-padded, so sorting the property names as text puts W10_First_Date
    ''' before W2_First_Date. Code that picks up pairs by reflection must parse the number rather
    ''' than sort by name.
    ''' </summary>
    Public Property W10_First_Date As Date
    Public Property W10_Last_Date As Date

    Public Property W11_First_Date As Date
    Public Property W11_Last_Date As Date

    Public Property W12_First_Date As Date
    Public Property W12_Last_Date As Date

    Public Property W13_First_Date As Date
    Public Property W13_Last_Date As Date

    Public Property W14_First_Date As Date
    Public Property W14_Last_Date As Date

    Public Property W15_First_Date As Date
    Public Property W15_Last_Date As Date

    Public Property W16_First_Date As Date
    Public Property W16_Last_Date As Date

    Public Property W17_First_Date As Date
    Public Property W17_Last_Date As Date

    Public Property W18_First_Date As Date
    Public Property W18_Last_Date As Date

    Public Property W19_First_Date As Date
    Public Property W19_Last_Date As Date


    Public Property W20_First_Date As Date
    Public Property W20_Last_Date As Date

    Public Property W21_First_Date As Date
    Public Property W21_Last_Date As Date

    Public Property W22_First_Date As Date
    Public Property W22_Last_Date As Date

    Public Property W23_First_Date As Date
    Public Property W23_Last_Date As Date

    Public Property W24_First_Date As Date
    Public Property W24_Last_Date As Date

    Public Property W25_First_Date As Date
    Public Property W25_Last_Date As Date

    Public Property W26_First_Date As Date
    Public Property W26_Last_Date As Date

    Public Property W27_First_Date As Date
    Public Property W27_Last_Date As Date

    Public Property W28_First_Date As Date
    Public Property W28_Last_Date As Date

    Public Property W29_First_Date As Date
    Public Property W29_Last_Date As Date


    Public Property W30_First_Date As Date
    Public Property W30_Last_Date As Date

    Public Property W31_First_Date As Date
    Public Property W31_Last_Date As Date

    Public Property W32_First_Date As Date
    Public Property W32_Last_Date As Date

    Public Property W33_First_Date As Date
    Public Property W33_Last_Date As Date

    Public Property W34_First_Date As Date
    Public Property W34_Last_Date As Date

    Public Property W35_First_Date As Date
    Public Property W35_Last_Date As Date

    Public Property W36_First_Date As Date
    Public Property W36_Last_Date As Date

    Public Property W37_First_Date As Date
    Public Property W37_Last_Date As Date

    Public Property W38_First_Date As Date
    Public Property W38_Last_Date As Date

    Public Property W39_First_Date As Date
    Public Property W39_Last_Date As Date

    Public Property W40_First_Date As Date
    Public Property W40_Last_Date As Date

    Public Property W41_First_Date As Date
    Public Property W41_Last_Date As Date

    Public Property W42_First_Date As Date
    Public Property W42_Last_Date As Date

    Public Property W43_First_Date As Date
    Public Property W43_Last_Date As Date

    Public Property W44_First_Date As Date
    Public Property W44_Last_Date As Date

    Public Property W45_First_Date As Date
    Public Property W45_Last_Date As Date

    Public Property W46_First_Date As Date
    Public Property W46_Last_Date As Date

    Public Property W47_First_Date As Date
    Public Property W47_Last_Date As Date

    Public Property W48_First_Date As Date
    Public Property W48_Last_Date As Date

    Public Property W49_First_Date As Date
    Public Property W49_Last_Date As Date

    Public Property W50_First_Date As Date
    Public Property W50_Last_Date As Date

    Public Property W51_First_Date As Date
    Public Property W51_Last_Date As Date

    Public Property W52_First_Date As Date
    Public Property W52_Last_Date As Date

    ''' <summary>
    ''' This is the highest-numbered pair. The values are separate named properties, not an array or
    ''' collection, so code covering every pair must reference all 53 names, 106 properties in
    ''' total. Adding a pair means adding both properties and updating each such caller.
    ''' </summary>
    Public Property W53_First_Date As Date
    Public Property W53_Last_Date As Date


End Class
