' Provides shared text utilities: line-by-line transforms that wrap, prefix or suffix each
' non-blank line, filters that keep or drop lines by a substring, SQL alias generation, file read
' and write, directory creation, marker extraction and unbiased random integers. The methods hold
' no state, so they can be called in any order. The bracket, comma, colon and semicolon helpers
' trim their input and delegate to AddCharacter_LeftRight, AddCharacter_Left or
' AddCharacter_Right, and RemoveLineStringBld delegates to RemoveLine. The line transforms read
' through a StringReader, trim each line and skip lines that trim to empty.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions

Public Class StringOperations
    Inherits MLClassInherit
    ''' <summary>
    ''' Reverses UTF-16 code units, so a surrogate pair comes out with its halves swapped; the input
    ''' must not be Nothing because ToCharArray is called on it.
    ''' </summary>
    Public Shared Function ReverseString(InputVal As String) As String
        Dim reversed As String
        Dim charArray As Char() = InputVal.ToCharArray()
        Array.Reverse(charArray)
        reversed = New String(charArray)
        Return reversed
    End Function
    ''' <summary>
    ''' Compares characters from both ends inward with 1-based Mid, using length as the right-hand
    ''' pointer; empty or Nothing input gives False and a single character gives True.
    ''' </summary>
    Public Shared Function IsPalindrome(InputVal As String) As Boolean
        Dim length As Integer = Len(InputVal)
        Dim counter As Integer = 1
        Dim ret As Boolean = False
        ' Assigning to an Integer rounds the division to even, so length 5 gives half 2 and
        ' "abcba" is checked only at positions 1/5 and 2/4; length 3 also gives half 2.
        Dim half As Integer = length / 2
        Dim isPali As Boolean = True
        If length >= 1 Then
            ' The counter = length test stops odd-length strings once both pointers meet on the
            ' middle character, as with length 3 after one comparison.
            While Not counter = length And counter <= half
                If Not Mid(InputVal, counter, 1) = Mid(InputVal, length, 1) Then
                    isPali = False
                    Exit While
                End If
                length = length - 1
                counter = counter + 1
            End While
            ret = isPali
        End If
        Return ret
    End Function
    ''' <summary>
    ''' StreamWriter replaces any existing file and writes UTF-8; the Using block disposes the
    ''' writer even if Write throws.
    ''' </summary>
    Public Shared Sub SaveToFile(InputVal As String, FileName As String)
        Using outfile As TextWriter = New StreamWriter(FileName)
            outfile.Write(InputVal.ToString)
            outfile.Flush()
            outfile.Close()
        End Using
    End Sub
    Public Shared Sub WriteStringBuilderToFile(InputVal As StringBuilder, FileName As String)
        Using outfile As TextWriter = New StreamWriter(FileName)
            outfile.Write(InputVal.ToString)
            outfile.Flush()
            outfile.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Reads the whole file in one ReadToEnd call, so the full content is held in memory.
    ''' </summary>
    Public Shared Function ReadFileToStringBuilder(FileName As String) As StringBuilder
        Dim RetVal As New StringBuilder
        Using reader As StreamReader = New StreamReader(FileName)
            RetVal.Append(reader.ReadToEnd())
        End Using
        Return RetVal
    End Function
    ''' <summary>
    ''' Keeps only the lines that lack TextInLineToFind when ContainsNot is True, or only those that
    ''' contain it when False, and rejoins them with CRLF whatever the input's line endings. Returns
    ''' Nothing when no line is kept; an empty search text matches every line, so with ContainsNot
    ''' True everything is dropped.
    ''' </summary>
    Public Shared Function RemoveLine(TextInLineToFind As String, TargetTextCon As String, Optional ContainsNot As Boolean = True) As String
        Dim readline As String
        Dim retval As String = Nothing
        Dim sr As New StringReader(TargetTextCon)
        While True
            readline = sr.ReadLine
            If readline Is Nothing Then
                Exit While
            Else
                If ContainsNot Then
                    If Not readline.Contains(TextInLineToFind) Then
                        ' Nothing compares equal to "" here, so the first kept line starts the
                        ' result with no leading separator.
                        If retval <> "" Then
                            retval = retval & vbCrLf & readline
                        Else
                            retval = readline
                        End If
                    End If
                Else
                    If readline.Contains(TextInLineToFind) Then
                        If retval <> "" Then
                            retval = retval & vbCrLf & readline
                        Else
                            retval = readline
                        End If
                    End If
                End If
            End If
        End While
        Return retval
    End Function
    ''' <summary>
    ''' Applies RemoveLine to the builder's current text.
    ''' </summary>
    Public Shared Function RemoveLineStringBld(TextInLineToFind As String, TargetTextCon As StringBuilder, Optional ContainsNot As Boolean = True) As String
        Return RemoveLine(TextInLineToFind, TargetTextCon.ToString, ContainsNot)
    End Function
    ''' <summary>
    ''' Uses the same keep-or-drop rule as RemoveLine on the file's lines as they are read, and also
    ''' returns Nothing when nothing is kept.
    ''' </summary>
    Public Shared Function RemoveLineStreamReader(TextInLineToFind As String, TargetTxtFile As String, Optional ContainsNot As Boolean = True) As String
        Dim retval As String = Nothing
        Using sr As New StreamReader(TargetTxtFile)
            Dim line As String
            While Not sr.EndOfStream
                line = sr.ReadLine
                If ContainsNot Then
                    If Not line.Contains(TextInLineToFind) Then
                        If retval <> "" Then
                            retval = retval & vbCrLf & line
                        Else
                            retval = line
                        End If
                    End If
                Else
                    If line.Contains(TextInLineToFind) Then
                        If retval <> "" Then
                            retval = retval & vbCrLf & line
                        Else
                            retval = line
                        End If
                    End If
                End If
            End While
        End Using
        Return retval
    End Function
    ''' <summary>
    ''' Returns a cryptographically random integer from Min up to but not including Max; equal
    ''' bounds return Min, and Max below Min throws.
    ''' </summary>
    Public Shared Function GenerateOTP(Min As Integer, Max As Integer) As Integer
        Try
            If Max < Min Then Throw New ArgumentOutOfRangeException("Min")
            If Max = Min Then Return Min
            Dim range As Long = CLng(Max) - Min
            ' Uses rejection sampling: limit is the largest multiple of range not above 2^32, so
            ' draws at or past it are repeated and every residue is equally likely. For Min 0 and
            ' Max 10, limit is 4294967290 and the six values 4294967290 to 4294967295 are
            ' discarded.
            Dim limit As Long = (4294967296L \ range) * range
            Dim buffer(3) As Byte
            Dim value As Long
            Using RandomClass As RandomNumberGenerator = RandomNumberGenerator.Create()
                Do
                    RandomClass.GetBytes(buffer)
                    value = BitConverter.ToUInt32(buffer, 0)
                Loop While value >= limit
            End Using
            ' Mod binds tighter than +, so this is Min plus the residue, which stays below Max and
            ' fits in Integer.
            Return CInt(Min + value Mod range)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Trims each non-blank line and adds InputL before it and InputR after it, unless the line
    ''' already starts or ends with that text. Ends every output line with Environment.NewLine and
    ''' drops blank lines, so "[a" with "[" and "]" becomes "[a]" plus a newline.
    ''' </summary>
    Public Shared Function AddCharacter_LeftRight(InputVal As String, InputL As String, InputR As String) As String
        Dim returnValue As New StringBuilder
        Dim LastLine, Line As String
        LastLine = ""
        Line = ""
        Using sr As New StringReader(InputVal)
            Line = sr.ReadLine
            While Not Line Is Nothing
                If Not Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}) = String.Empty Then
                    ' Left takes one character, so an InputL longer than one character never
                    ' matches and is always added; the same holds for InputR with Right.
                    If Not (Microsoft.VisualBasic.Left(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}), 1) = InputL) Then returnValue.Append(InputL)
                    returnValue.Append(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}))
                    If Not (Microsoft.VisualBasic.Right(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}), 1) = InputR) Then returnValue.Append(InputR)
                    returnValue.Append(System.Environment.NewLine)
                End If
                LastLine = Line
                Line = sr.ReadLine()
            End While
        End Using
        Return returnValue.ToString
    End Function
    ''' <summary>
    ''' Prefixes lines as AddCharacter_LeftRight does, without a suffix; the result is trimmed, so
    ''' it has no trailing newline.
    ''' </summary>
    Public Shared Function AddCharacter_Left(InputVal As String, InputL As String, Optional AvoidFirstLeft As Boolean = True) As String
        Dim returnValue As New StringBuilder
        Dim LastLine, Line As String
        LastLine = ""
        Line = ""
        Using sr As New StringReader(InputVal)
            Line = sr.ReadLine
            While Not Line Is Nothing
                If Not Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}) = String.Empty Then
                    If Not (Microsoft.VisualBasic.Left(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}), 1) = InputL) Then returnValue.Append(InputL)
                    returnValue.Append(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}))
                    returnValue.Append(System.Environment.NewLine)
                End If
                LastLine = Line
                Line = sr.ReadLine()
            End While
        End Using
        If AvoidFirstLeft Then
            ' Drops the first character of the trimmed result, the first line's prefix, so lines
            ' "a" and "b" with "," give "a" then ",b". At least one non-blank line is needed,
            ' because Remove(0, 1) on an empty string throws.
            Return returnValue.ToString.Trim.Remove(0, 1)
        Else
            Return returnValue.ToString.Trim
        End If
    End Function
    Public Shared Function AddCharacter_Right(InputVal As String, InputR As String, Optional AvoidLastRight As Boolean = True) As String
        Dim returnValue As New StringBuilder
        Dim LastLine, Line As String
        LastLine = ""
        Line = ""
        Using sr As New StringReader(InputVal)
            Line = sr.ReadLine
            While Not Line Is Nothing
                If Not Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}) = String.Empty Then
                    returnValue.Append(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}))
                    If Not (Microsoft.VisualBasic.Right(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}), 1) = InputR) Then returnValue.Append(InputR)
                    returnValue.Append(System.Environment.NewLine)
                End If
                LastLine = Line
                Line = sr.ReadLine()
            End While
        End Using
        If AvoidLastRight Then
            ' The untrimmed text ends in a newline and its lines are already trimmed, so the
            ' trimmed length minus 1 indexes the last line's final character; removing from there
            ' drops that suffix and the newline. For lines "a" and "b" with "," and a CRLF
            ' newline, the trimmed length is 6 and Remove(5) leaves "a," CRLF "b".
            Return returnValue.ToString.Remove(returnValue.ToString.Trim.Length - 1)
        Else
            Return returnValue.ToString.Trim
        End If
    End Function

    ''' <summary>
    ''' Turns each non-blank line, a column reference such as "t.Col,", into "t.Col AS [t__Col],":
    ''' commas are removed and the bracketed alias has each dot replaced by two underscores.
    ''' </summary>
    Public Shared Function SQLGenerateAliasName(InputVal As String, Optional AvoidCommaAtLast As Boolean = True) As String
        Dim returnValue As New StringBuilder
        Dim LastLine, Line As String
        Dim LineReplaced As String
        Dim LineReplaced2 As String
        Dim RetVal As String

        LastLine = ""
        Line = ""
        Using sr As New StringReader(InputVal)
            Line = sr.ReadLine
            While Not Line Is Nothing
                If Not Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}) = String.Empty Then
                    LineReplaced = Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {})
                    LineReplaced = Replace(Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}), ",", String.Empty)
                    LineReplaced2 = Replace(LineReplaced, ".", "__")
                    RetVal = String.Format("{0} AS [{1}],", LineReplaced, LineReplaced2)
                    returnValue.Append(RetVal)
                    returnValue.Append(System.Environment.NewLine)
                End If
                LastLine = Line
                Line = sr.ReadLine()
            End While
        End Using
        If AvoidCommaAtLast Then
            ' Drops the final character of the trimmed text, the comma after the last alias; empty
            ' input gives a length of -1, which Left rejects.
            Return Microsoft.VisualBasic.Left(returnValue.ToString.Trim, returnValue.ToString.Trim.Length - 1)
        Else
            Return returnValue.ToString.Trim
        End If
    End Function
    Public Shared Function AddBracketsLong_LeftRight(InputVal As String) As String
        ' Wraps each line in square brackets and keeps any bracket already at a line's start or
        ' end.
        Return StringOperations.AddCharacter_LeftRight(InputVal.ToString.Trim, "[", "]")
    End Function
    Public Shared Function AddBracketsCurly_LeftRight(InputVal As String) As String
        Return StringOperations.AddCharacter_LeftRight(InputVal.ToString.Trim, "{", "}")
    End Function
    Public Shared Function AddBracketsOpen_LeftRight(InputVal As String) As String
        Return StringOperations.AddCharacter_LeftRight(InputVal.ToString.Trim, "(", ")")
    End Function
    ''' <summary>
    ''' With AvoidFirstLeft the first line gets no leading comma, which gives a comma-first list
    ''' with one item per line.
    ''' </summary>
    Public Shared Function AddComma_Left(InputVal As String, Optional AvoidFirstLeft As Boolean = True) As String
        Return StringOperations.AddCharacter_Left(InputVal.ToString.Trim, ",", AvoidFirstLeft)
    End Function
    Public Shared Function AddColon_Left(InputVal As String, Optional AvoidFirstLeft As Boolean = True) As String
        Return StringOperations.AddCharacter_Left(InputVal.ToString.Trim, ":", AvoidFirstLeft)
    End Function
    Public Shared Function AddSemiColon_Left(InputVal As String, Optional AvoidFirstLeft As Boolean = True) As String
        Return StringOperations.AddCharacter_Left(InputVal.ToString.Trim, ";", AvoidFirstLeft)
    End Function
    ''' <summary>
    ''' With AvoidLastRight the last line gets no trailing comma, which gives a comma-separated list
    ''' with one item per line.
    ''' </summary>
    Public Shared Function AddComma_Right(InputVal As String, Optional AvoidLastRight As Boolean = True) As String
        Return StringOperations.AddCharacter_Right(InputVal.ToString.Trim, ",", AvoidLastRight)
    End Function
    Public Shared Function AddColonRight(InputVal As String, Optional AvoidLastRight As Boolean = True) As String
        Return StringOperations.AddCharacter_Right(InputVal.ToString.Trim, ":", AvoidLastRight)
    End Function
    Public Shared Function AddSemiColonRight(InputVal As String, Optional AvoidLastRight As Boolean = True) As String
        Return StringOperations.AddCharacter_Right(InputVal.ToString.Trim, ";", AvoidLastRight)
    End Function
    ''' <summary>
    ''' Creates one directory per non-blank trimmed line under OutputFolder, joined with
    ''' backslashes; CreateDirectory also builds missing parents, so a line "a\b" creates both
    ''' levels, and existing folders are left alone.
    ''' </summary>
    Public Shared Function CreateFolders(InputVal As String, OutputFolder As String)
        Dim returnValue As New StringBuilder
        Dim LastLine, Line As String
        LastLine = ""
        Line = ""
        Dim FolderName As String
        Using sr As New StringReader(InputVal)
            Line = sr.ReadLine
            While Not Line Is Nothing
                If Not Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}) = String.Empty Then
                    FolderName = OutputFolder & "\" & Line.Trim.TrimStart(New Char() {}).TrimEnd(New Char() {}) & "\"
                    If Not IO.Directory.Exists(FolderName) Then
                        IO.Directory.CreateDirectory(FolderName)
                    End If
                End If
                LastLine = Line
                Line = sr.ReadLine()
            End While
        End Using
    End Function
    ''' <summary>
    ''' Keeps only ASCII letters, digits, hyphen and slash, so "a b_c-1/2!" becomes "abc-1/2".
    ''' </summary>
    Public Shared Function RemoveSpecialCharacter(InputVal As String) As String

        Return Regex.Replace(InputVal, "[^A-Za-z0-9\-/]", "")
    End Function
    ''' <summary>
    ''' Returns the text between the first occurrence of first and the first occurrence of last,
    ''' with the markers removed. For "x&lt;ab&gt;y" with "&lt;" and "&gt;", Substring(1, 3) gives
    ''' "&lt;ab" and the replaces leave "ab".
    ''' </summary>
    Public Shared Function MidReturn(first As String, last As String, total As String) As String

        Dim RetVal As String
        ' An empty marker makes String.Replace throw inside the Try, so these earlier results
        ' stand: with an empty last, everything from first onward; with an empty first, everything
        ' before last.
        If last.Length < 1 Then
            RetVal = total.Substring(total.IndexOf(first))
        End If
        If first.Length < 1 Then
            RetVal = total.Substring(0, total.IndexOf(last))
        End If
        Try
            ' Replace removes every occurrence of each marker inside the slice, not only the outer
            ' ones.
            RetVal = total.Substring(total.IndexOf(first), (total.IndexOf(last) - total.IndexOf(first))).Replace(first, "").Replace(last, "")
        Catch ex As Exception

        End Try

        Return RetVal

    End Function
    ''' <summary>
    ''' Returns the single values followed by pairs built from the first depth - 1 values, so depth
    ''' 2 with "a" and "b" gives a, b, aa, ab.
    ''' </summary>
    Public Shared Function GetCombinations(depth As Integer, values As String()) As IEnumerable(Of String)
        Try
            ' Depths above values.Count + 1 return an empty list, which keeps values(i - 1) in
            ' range; depth 0 or less also returns nothing because the outer loop never runs.
            If depth > values.Count + 1 Then Return New List(Of String)

            Dim results As New List(Of String)
            For i As Integer = 0 To depth - 1
                For j As Integer = 0 To values.Count - 1
                    If i = 0 Then
                        results.Add(values(j))
                    Else
                        results.Add(values(i - 1) + values(j))
                    End If
                Next
            Next
            Return results
        Catch ex As Exception
            Throw ex
        End Try

    End Function
End Class
