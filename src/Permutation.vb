''' <summary>
''' A permutation generator.
''' </summary>
Public NotInheritable Class Permutation

    ''' <summary>
    ''' Creates all permutations of the given characters.
    ''' </summary>
    Public Shared Function Create(array As Char()) As List(Of String)
        Return Create(array, False)
    End Function

    ''' <summary>
    ''' Creates all permutations of the given characters, optionally sorted.
    ''' </summary>
    Public Shared Function Create(array As Char(), sort As Boolean) As List(Of String)
        If array Is Nothing Then
            Throw New ArgumentNullException("array")
        End If
        ' Each arrangement is one list entry, so the list ends with n! strings; 12 characters
        ' already give 479001600. Repeated characters give repeated strings.
        If array.Length < 0 OrElse array.Length > 12 Then
            Throw New ArgumentOutOfRangeException("array")
        End If
        Dim list As New List(Of String)()
        Dim length As Integer = array.Length
        ' The caller's array is rearranged in place during the call and is back in its original
        ' order when this returns.
        Permute(list, array, 0, array.Length)
        If sort Then
            list.Sort()
        End If
        Return list
    End Function

    ''' <summary>
    ''' Permute elements of array between index start exclusive, and size inclusive.
    ''' </summary>
    ''' <param name="list">list of solutions.</param>
    ''' <param name="array">array of input chars.</param>
    ''' <param name="start">input start index.</param>
    ''' <param name="n">input size.</param>
    Private Shared Sub Permute(
    list As List(Of String),
    array As Char(),
    start As Integer,
    n As Integer)
        ' Add the current arrangement to the list.
        Print(list, array, n)

        ' Permute through the array.
        If start >= n Then
            Return
        End If
        ' Every call adds one arrangement on entry, and each swap followed by recursion yields a
        ' new one. The swaps plus RotateLeft leave array(start) to array(n - 1) as found. For
        ' example, "abc" gives abc, acb, bac, bca, cab, cba.
        For i As Integer = n - 2 To start Step -1
            For j As Integer = i + 1 To (n - 1)
                Swap(array, i, j)
                Permute(list, array, i + 1, n)
            Next
            ' Rotate left first. This is done so that the array is returned to its previous state,
            ' which is needed in some recursive algorithms.
            RotateLeft(array, i, n)
        Next
    End Sub

    ''' <summary>
    ''' Adds the first size characters of the array to the list.
    ''' </summary>
    Private Shared Sub Print(list As List(Of String), array As Char(), size As Integer)
        ' An empty array adds nothing, so Create returns an empty list.
        If array.Length = 0 Then
            Return
        End If
        Dim sArray As Char() = New [Char](size - 1) {}
        For i As Integer = 0 To size - 1
            sArray(i) = array(i)
        Next
        list.Add(New String(sArray))
    End Sub

    ''' <summary>
    ''' Rotate array left.
    ''' </summary>
    ''' <param name="array">array to rotate.</param>
    ''' <param name="start">start index.</param>
    ''' <param name="n">rotate size.</param>
    Private Shared Sub RotateLeft(array As Char(), start As Integer, n As Integer)
        Dim ch As Char = array(start)
        For i As Integer = start To n - 2
            array(i) = array(i + 1)
        Next
        array(n - 1) = ch
    End Sub

    ''' <summary>
    ''' Swap two elements in an array.
    ''' </summary>
    ''' <param name="array">array with elements.</param>
    ''' <param name="i">index one.</param>
    ''' <param name="j">index two.</param>
    Private Shared Sub Swap(array As Char(), i As Integer, j As Integer)
        Dim temp As Char = array(i)
        array(i) = array(j)
        array(j) = temp
    End Sub

End Class
