Public Class RandomAlphaNumeric
    Inherits ZENVETRO.CALRATRO.MLClassInherit

    Public Shared Function RandomNumberAsPerLength(ByVal Length As Integer) As Decimal
        Dim ModuleLevelRandom As New Random()
        Dim st As String

        st = ""
        For digit = 1 To Length
            st += ModuleLevelRandom.Next(0, 10).ToString()
        Next


        RandomNumberAsPerLength = Convert.ToDecimal(st)

    End Function

    Public Shared Function RandomNumberAsPerRange(ByVal Min As Decimal, ByVal Max As Decimal) As Decimal
        Dim ModuleLevelRandom As New Random()
        RandomNumberAsPerRange = ModuleLevelRandom.Next(Convert.ToInt32(Min), Convert.ToInt32(Max))
    End Function

    Public Shared Function RandomNumberA(ByVal MaxNumber As Integer, Optional ByVal MinNumber As Integer = 0) As Integer

        Dim objRandom As New Random(System.DateTime.Now.Millisecond)
        Dim intTemp As Integer

        If MinNumber > MaxNumber Then
            intTemp = MinNumber
            MinNumber = MaxNumber
            MaxNumber = intTemp
        End If

        RandomNumberA = objRandom.Next(MinNumber, MaxNumber)

    End Function

    Public Shared Function RandomNumber1(ByVal Min As Decimal, ByVal Max As Decimal) As Decimal
        Dim ModuleLevelRandom As New Random()
        RandomNumber1 = ModuleLevelRandom.Next(Convert.ToInt32(Min), Convert.ToInt32(Max))
    End Function

    Public Shared Function RandomString1(ByVal Length As Integer,
                                                       Optional ByVal strAllowedCharacters As String =
                                                       "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789") _
                                                          As Object

        Randomize()
        Dim arrBytAllowableCharacters As Char() = strAllowedCharacters.ToCharArray()
        Dim strBdr As New System.Text.StringBuilder()
        Dim objRand As New System.Random
        While strBdr.ToString().Length <> Length
            Dim intIndex As Integer = CInt(Rnd() * (arrBytAllowableCharacters.Length - 1))
            strBdr.Append(arrBytAllowableCharacters(intIndex))
        End While
        Return strBdr.ToString()
    End Function

    Public Shared Function RandomString2(ByVal Length As Byte) As String
        Dim rndNum As New Random()
        Dim lowerAlphabetsArray As String() = New String() {"a", "b", "c", "d", "e", "f", "g", "h", "i", "j", "k", "l", "m",
                                                            "n", "o", "p", "q", "r", "s", "t", "u", "v", "w", "x", "y", "z"}
        Dim upperAlphabetsArray As String() = New String() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L",
                                                            "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        Dim randomString As String = ""

        While Len(randomString) < Length
            If rndNum.Next(1, 4) = 1 Then
                randomString += lowerAlphabetsArray(rndNum.Next(1, 26))
            End If
            If rndNum.Next(1, 4) = 2 Then
                randomString += upperAlphabetsArray(rndNum.Next(1, 26))
            End If
            If rndNum.Next(1, 4) = 3 Then
                randomString &= rndNum.Next(1, 10)
            End If
        End While

        RandomString2 = Left(randomString, Length)

    End Function

    Public Shared Function RandomStringFromGUID1(ByVal Length As Integer) As String
        ' Get the System.Guid object and create a GUID string. Create
        ' a substring of the generated GUID string. The preceeding string
        ' will be returned to the calling page.
        Return System.Guid.NewGuid().ToString("n").Substring(0, Length)
    End Function

    Public Shared Function RandomStringFromGUID2(ByVal Length As Integer) As String
        Dim guidResult As String = System.Guid.NewGuid().ToString()
        guidResult = guidResult.Replace("-", String.Empty)

        If (Length <= 0 OrElse Length > guidResult.Length) Then
            Throw New ArgumentException("Length must be between 1 and " & guidResult.Length)
        End If

        RandomStringFromGUID2 = guidResult.Substring(0, Length)
    End Function

    Public Shared Function RandomStringAndrew(ByVal Length As Long) As String
        On Error GoTo ErrHandler
        ' Purpose : Generates & returns a string of Length random characters.
        Dim lngCount As Long
        Dim strRandomType As String
        Dim intRandomAsciiValue As Integer
        Dim strTempPassword As String

        ' Initialize the random-number generator.
        Randomize(Timer)

        ' Initialize the variable to hold our output password.
        strTempPassword = ""

        ' Create a for ... next loop with a loop count variable that cycles
        ' from 1 to Length.
        For lngCount = 1 To Length
            ' To decide what kind of ASCII character to generate, we
            ' generate a random integer between 1 and 3.
            strRandomType = Int(3 * Rnd + 1)
            ' For the most part, we're going to have this code generate uppercase
            ' letters. But just to keep the guy on his toes, we also occasionally
            ' throw in lowercase letters and numerals.
            Select Case strRandomType
                Case 1
                    ' Pick some random numbers between 65 and 90.
                    ' This gives us the uppercase letters.
                    intRandomAsciiValue = Int(26 * Rnd + 65)
                Case 2
                    ' Pick some random numbers between 97 and 122.
                    ' This gives us the lowercase letters.
                    intRandomAsciiValue = Int(26 * Rnd + 97)
                Case 3
                    ' Pick some random numbers between 48 and 57.
                    ' This gives us the numerals.
                    intRandomAsciiValue = Int(10 * Rnd + 48)
                Case Else
                    ' This is not supposed to happen. If it happens,
                    ' jump to error handler.
                    Err.Raise(20000)
            End Select

            ' Turn the digit into a character via the Chr$() function, concatenating
            ' it onto our output string so far.
            strTempPassword = strTempPassword & Chr(intRandomAsciiValue)
            ' Move on to the next digit.
        Next

        ' When we reach here, we're finished, and can return the password string.
        RandomStringAndrew = strTempPassword

ExitHere:
        Exit Function

ErrHandler:
        RandomStringAndrew = Nothing
        Resume ExitHere
    End Function

    Public Shared Function RandomStringNLU(ByVal Length As Integer,
                                            Optional ByVal Reset As Boolean = False) As String
        Dim ran As New Random(100)
        Dim ran1 As New Random(500)
        Dim ran2 As New Random(50)
        Dim RndStr As String = ""
        Dim RndStrResult As New Random(50)

        Dim RndChars(2) As Integer
        Dim VData(2) As String
        Dim R As Integer
        Dim i As Integer

        If Reset Then
            RndStr = ""
        End If

        For i = 1 To Length
            RndChars(0) = ran.Next(48, 57)
            RndChars(1) = ran1.Next(65, 90)
            RndChars(2) = ran2.Next(97, 122)
            VData(0) = Convert.ToChar(RndChars(0)).ToString
            VData(1) = Convert.ToChar(RndChars(1)).ToString
            VData(2) = Convert.ToChar(RndChars(2)).ToString

            R = RndStrResult.Next(0, 3)
            RndStr += VData(R)
            If Reset Then
                RndStr.Replace(RndStr, VData(R))
            End If
        Next
        RandomStringNLU = RndStr
    End Function
    Public Shared Function RandomStringSpecialCharacters(ByVal Length As Integer) As String
        Dim arrLetters() As String
        Dim arrNumbers() As String
        Dim arrSpecials() As String

        Dim strOutput As String
        Dim rndGen As Random

        arrLetters = Split("a,b,c,d,e,f,g,h,i,j,k,l,m,n,o,p,q,r,s,t,u,v,w,x,y,z,A,B,C,D,E,F,G,H,I,J,K,L,M,N," & _
            "O,P,Q,R,S,T,U,V,W,X,Y,Z", ",")
        arrNumbers = Split("0,1,2,3,4,5,6,7,8,9", ",")

        arrSpecials = Split("!,£,$,%,^,&,*,(,),{,},~,@,:,;,#,?,/,>,.,<", ",")

        rndGen = New Random
        strOutput = ""
        Do While strOutput.Length < Length
            If strOutput.Length = Length - 1 Then
                'Last character is a special character
                strOutput &= arrSpecials(rndGen.Next(0, UBound(arrSpecials)))
            ElseIf strOutput.Length >= Length - 3 Then
                strOutput &= arrNumbers(rndGen.Next(0, UBound(arrNumbers)))
            Else
                strOutput &= arrLetters(rndGen.Next(0, UBound(arrLetters)))
            End If
        Loop
        RandomStringSpecialCharacters = strOutput
    End Function
End Class
