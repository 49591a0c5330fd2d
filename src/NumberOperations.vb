''' <summary>
''' Digit sums of whole numbers.
''' </summary>
Public Class NumberOperations
    ''' <summary>
    ''' Adds the digits of the number, so 2038 gives 13; with ReduceToOneDigit the sum is summed
    ''' again until one digit is left, so 2038 gives 4.
    ''' </summary>
    Public Shared Function SumOfNumberStr(ByVal Number As Long, ByVal ReduceToOneDigit As Boolean) As Long
        Dim sum As Long = 0
        For Each digit As Char In Math.Abs(Number).ToString()
            sum += AscW(digit) - AscW("0"c)
        Next
        If ReduceToOneDigit AndAlso sum > 9 Then Return SumOfNumberStr(sum, True)
        Return sum
    End Function
End Class
