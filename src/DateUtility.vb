Public Class DateUtility
    Inherits MLClassInherit

    Public Enum DateRange
        MinDate = 0
        MaxDate = 1
    End Enum

    Public Shared Function GetDate(ByVal strDate As String, _
                                        Optional ByVal MinMaxValue As DateRange = DateRange.MinDate) As DateTime
        Dim objDate As DateTime = New DateTime
        If DateTime.TryParse(strDate, objDate) = True Then
            If MinMaxValue = DateRange.MinDate Then
                Return objDate
            Else
                ' Midnight plus one day minus 3 ms gives 23:59:59.997 that day, the last SQL
                ' datetime tick; a typed time shifts the result too.
                Return objDate.AddDays(+1).AddMilliseconds(-3)
            End If
        Else
            ' Blank or unreadable text gives the SQL datetime bounds, so open-ended ranges still
            ' match.
            If MinMaxValue = DateRange.MinDate Then
                Return SqlTypes.SqlDateTime.MinValue
            Else
                Return SqlTypes.SqlDateTime.MaxValue
            End If
        End If
    End Function

End Class
