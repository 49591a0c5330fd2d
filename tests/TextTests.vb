Imports System.Drawing

Public Class TextTests
    <Fact>
    Public Sub C1_StringOperations()
        Assert.Equal("cba", StringOperations.ReverseString("abc"))
        Assert.True(StringOperations.IsPalindrome("level"))
        Assert.False(StringOperations.IsPalindrome("levels"))
        ' The hyphen, slash, letters and digits are kept; the space, underscore and accented
        ' letter are removed.
        Assert.Equal("A-1b/2", StringOperations.RemoveSpecialCharacter("A-1 b/2_é"))
        ' Both the count and the order are fixed: single letters first, then only aa and ab.
        Assert.Equal({"a", "b", "aa", "ab"}, StringOperations.GetCombinations(2, {"a", "b"}))
        ' Only the line equal to "y" is dropped, and CRLF still joins the lines that remain.
        Assert.Equal("x" & vbCrLf & "z", StringOperations.RemoveLine("y", "x" & vbCrLf & "y" & vbCrLf & "z"))
        ' Assert.InRange includes both ends, so 1000 and 9999 are valid results.
        Assert.InRange(StringOperations.GenerateOTP(1000, 9999), 1000, 9999)
    End Sub

    <Fact>
    Public Sub C2_RandomValuesKeepTheirShape()
        Dim s As String = RandomAlphaNumeric.RandomString2(12)
        Assert.Equal(12, s.Length)
        Assert.Matches("^[A-Za-z0-9]+$", s)
        ' The larger bound is passed first, and the result must still fall within 5 to 10
        ' inclusive.
        Assert.InRange(RandomAlphaNumeric.RandomNumberA(10, 5), 5, 10)
        ' An alpha of 255 means the colour is opaque.
        Assert.Equal(255, MLColorRandom.RandomRGBColor().A)
        Dim pastel As Color = MLColorTranslator.GetRandomColor()
        ' The pastel ranges checked are R 70–199 and B 100–229; G is not checked.
        Assert.InRange(pastel.R, 70, 199)
        Assert.InRange(pastel.B, 100, 229)
        Assert.Equal(255, MLColorTranslator.RandomQBColor().A)
    End Sub

    ''' <summary>
    ''' The theory runs once per InlineData value, eight methods in all, each with the same text and
    ''' key.
    ''' </summary>
    <Theory>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.StandardEncDec)>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.CeaserA)>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.Salasana)>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.Smoke)>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.SoftCkt)>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.CryptographySsc)>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.Aes256Base64Encrypter)>
    <InlineData(MLCryptography.MLCryptographicMethConstEnum.TripleDES)>
    Public Sub C3_EveryCipherRoundTrips(method As MLCryptography.MLCryptographicMethConstEnum)
        Const plain As String = "Invoice 42 for Ana"
        ' Each method must change the text and restore it exactly when decrypted with the same
        ' key.
        Dim secret As String = MLCryptography.StringCryptography(MLCryptography.MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION, method, plain, "k3y-Secret")
        Assert.NotEqual(plain, secret)
        Assert.Equal(plain, MLCryptography.StringCryptography(MLCryptography.MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION, method, secret, "k3y-Secret"))
    End Sub

    <Fact>
    Public Sub C3_PasswordChangesTheSalasanaText()
        ' The same plain text under two different passwords must give different output, so
        ' Salasana uses the password.
        Dim one As String = MLCryptography.StringCryptography(MLCryptography.MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION, MLCryptography.MLCryptographicMethConstEnum.Salasana, "abcdef", "first password")
        Dim two As String = MLCryptography.StringCryptography(MLCryptography.MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION, MLCryptography.MLCryptographicMethConstEnum.Salasana, "abcdef", "another one, longer")
        Assert.NotEqual(one, two)
        Dim aes As New Aes256Encrypter()
        Assert.Equal("data", aes.Decrypt(aes.Encrypt("data", "pw"), "pw"))
        Dim tripleDes As New TripleDESCrypto()
        ' The accented letter checks that non-ASCII text survives the round trip.
        Assert.Equal("Ana Lúcia", tripleDes.Decrypt(tripleDes.Encrypt("Ana Lúcia", "pw"), "pw"))
    End Sub

    <Fact>
    Public Sub C4_ColourParsingAndFormatting()
        ' A comma-separated R,G,B string gives an opaque colour; the reverse conversion separates
        ' values with spaces.
        Assert.Equal(Color.FromArgb(255, 10, 20, 30), MLColorTranslator.ConvertStringSepratedByCommaToColor("10,20,30"))
        Assert.Equal("10 20 30", MLColorTranslator.ConvertColorToStringSepratedByDelimeter(Color.FromArgb(10, 20, 30)))
        ' The colours are compared with ToArgb because Color equality also considers how a colour
        ' was created, not only its four components.
        Assert.Equal(Color.FromArgb(255, 255, 0, 16).ToArgb(), MLColorTranslator.HexToColor("#FF0010").ToArgb())
        ' 10, 20 and 30 become 0A, 14 and 1E: two uppercase hex digits each, after a #.
        Assert.Equal("#0A141E", MLColorTranslator.RGB2HTMLColor(10, 20, 30))
    End Sub

    <Fact>
    Public Sub C5_SizesAndBytes()
        ' 2 MB in KB is 2 × 1024 = 2048, so the factors are powers of 1024. 8 bits make 1 byte,
        ' and 1 KB is 1024 bytes.
        Assert.Equal(2048D, BitBytes.FormatBytes2(2, BitBytes.ByteMultiplierConstants.Megabyte, BitBytes.ByteMultiplierConstants.Kilobyte))
        Assert.Equal(1D, BitBytes.FormatBytes2(8, BitBytes.ByteMultiplierConstants.Bit, BitBytes.ByteMultiplierConstants.Byte))
        Assert.Equal(1024D, BitBytes.FormatBytes2(1, BitBytes.ByteMultiplierConstants.Kilobyte, BitBytes.ByteMultiplierConstants.Byte))
        ' The Geopbyte factor is beyond the numeric range, so computing it overflows.
        Assert.Throws(Of OverflowException)(Function() BitBytes.GetByteMultiplierFactor(BitBytes.ByteMultiplierConstants.Geopbyte))
        Assert.Equal(200, ByteAndString.ConvertStringByte(ByteAndString.ConvertByteToString(200)))
    End Sub

    <Fact>
    Public Sub C7_UnitsAndShapes()
        ' 1 ft is 0.3048 m exactly. For temperature, 100 × 9/5 + 32 = 212, and UnitConversionST,
        ' which takes unit names as strings, maps 212 F back to 100 C.
        Assert.Equal(0.3048D, MLUnitConversion.UnitConversionEn(1, MLUnitConversion.MLUnitConstant.Ft, MLUnitConversion.MLUnitConstant.Mtr))
        Assert.Equal(212D, MLUnitConversion.UnitConversionEn(100, MLUnitConversion.MLUnitConstant.C, MLUnitConversion.MLUnitConstant.F))
        Assert.Equal(100D, MLUnitConversion.UnitConversionST(212, "F", "C", True))
        Assert.Equal(1000D, MLUnitConversion.UnitConversionEn(1, MLUnitConversion.MLUnitConstant.Kg, MLUnitConversion.MLUnitConstant.G))
        ' Mass cannot convert to length, so mixing Kg and Mtr throws ArgumentException.
        Assert.Throws(Of ArgumentException)(Function() MLUnitConversion.UnitConversionST(1, "Kg", "Mtr", True))
        ' 10 ft × 10 ft = 100 sq ft. In square metres, 100 × 0.09290304 = 9.290304, and 120 in ×
        ' 120 in = 14400 sq in.
        Dim shape As New MLShapeCalculate With {.Length_VS = 10, .Length_US = "ft", .Width_VS = 10, .Width_US = "ft"}
        shape.Calculate_Area_Rectangle()
        Assert.Equal(100D, shape.Area_SqFt_VS)
        Assert.Equal(9.290304D, shape.Area_SqMtr_VS)
        Assert.Equal(14400D, shape.Area_SqInch_VS)
        ' 12 × 12 = 144 sq in, which is 1 sq ft; the unit code "Inh" is used as it stands.
        Dim inches As New MLShapeCalculate With {.Length_VS = 12, .Length_US = "Inh", .Width_VS = 12, .Width_US = "Inh"}
        inches.Calculate_Area_Rectangle()
        Assert.Equal(1D, inches.Area_SqFt_VS)
    End Sub

    <Fact>
    Public Sub C8_SmallHelpers()
        Assert.True(MLIP.IsValidIPs("127.0.0.1"))
        ' This fails with three octets, and also because 300 is above 255.
        Assert.False(MLIP.IsValidIPs("300.1.1"))
        ' The hint keeps two characters at each end of the local part and of the domain, with
        ' asterisks between. The asterisk counts are part of the expected text.
        Assert.Equal("jo**********hn@ex**om", EmailMisc.GetEmailCheckHintFromEmailAddress("john@example.com"))
        Assert.Equal("http://mail.google.com", EmailMisc.GetEmailCheckLinFromEmailAddress("a@gmail.com"))
        ' Only a non-empty result is checked, not its value.
        Assert.False(String.IsNullOrEmpty(New CountryDialingCodes().GetDialingCodeByCountryName("India")))
        Dim bag As New MLObProperties()
        bag.AddProperty("Name", "Ana")
        Assert.Equal("Ana", bag.GetProperty("Name"))
    End Sub

    <Fact>
    Public Sub C9_RuntimeHelpers()
        ' The number is passed as a string, and the words end in a currency word and a trailing
        ' space. 42, 99 and 19 cover compound tens and a teen.
        Assert.Equal("Forty Two Rupees ", New WebRuntime().NumberInWords("42"))
        Assert.Equal("Ninety Nine Rupees ", New WebRuntime().NumberInWords("99"))
        Assert.Equal("Nineteen Rupees ", New WebRuntime().NumberInWords("19"))
        ' The whole stream is read into a new array.
        Assert.Equal(New Byte() {1, 2, 3}, WebRuntime.GetStreamAsByteArray(New MemoryStream(New Byte() {1, 2, 3})))
        Assert.True(RunTimeClass.IsValidGuid(Guid.NewGuid().ToString()))
        Assert.False(RunTimeClass.IsValidGuid("nope"))
        ' HasMethod finds String's Trim by name on the object's type.
        Assert.True(RunTimeClass.HasMethod("text", "Trim"))
        ' With a MethodBase, MC adds that method's name; without one, the text still starts with
        ' the note.
        Assert.Contains("MethodName :C9_RuntimeHelpers", RunTimeClass.MC("note", Reflection.MethodBase.GetCurrentMethod()))
        Assert.StartsWith("note", RunTimeClass.MC("note"))
        Assert.Equal(32, WebRuntime.GetRandomPassword(36).Length)
        Dim log As String = Path.GetTempFileName()
        ' Both calls append to the same log file, which is then searched for a property name
        ' followed by " = ".
        RunTimeClass.GetPropertyValue(GetType(MLv), log)
        RunTimeClass.GetPropertyValue(GetType(MLFTPClass), log)
        Assert.Contains("Date20991231 = ", File.ReadAllText(log))
    End Sub
End Class
