' Nested enums give each calendar month number, 1 to 12, a full name and a three-letter name, each
' also carried in a Description attribute.
Imports DevExpress.Web
Imports DevExpress.Web.Data
Imports System.ComponentModel

Partial Public Class DateForClause
    Inherits MLClassInherit

#Region "Enums"
    ''' <summary>
    ''' Values match calendar month numbers, so a month number such as 3 casts directly to March.
    ''' </summary>
    Public Enum MonthFirstAndLastDatesLongEnum
        <Description("January")> January = 1
        <Description("February")> February = 2
        <Description("March")> March = 3
        <Description("April")> April = 4
        <Description("May")> May = 5
        <Description("June")> June = 6
        <Description("July")> July = 7
        <Description("August")> August = 8
        <Description("September")> September = 9
        <Description("October")> October = 10
        <Description("November")> November = 11
        <Description("December")> December = 12
    End Enum
    ''' <summary>
    ''' Same numbering as the long enum, so converting by integer value maps Mar to March; May stays
    ''' unabbreviated.
    ''' </summary>
    Public Enum MonthFirstAndLastDatesShortEnum
        <Description("Jan")> Jan = 1
        <Description("Feb")> Feb = 2
        <Description("Mar")> Mar = 3
        <Description("Apr")> Apr = 4
        <Description("May")> May = 5
        <Description("Jun")> Jun = 6
        <Description("Jul")> Jul = 7
        <Description("Aug")> Aug = 8
        <Description("Sep")> Sep = 9
        <Description("Oct")> Oct = 10
        <Description("Nov")> Nov = 11
        <Description("Dec")> Dec = 12
    End Enum

#End Region

End Class
