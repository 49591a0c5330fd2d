Imports System.Security.Cryptography
Imports System.Text

#Region " MLCriptography - MLCriptography "
Public Class MLCryptography
    Inherits MLClassInherit

#Region " MLCryptography - Enums "

    ''' <summary>
    ''' Cryptography TYpe
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MLCryptographicTypeConstEnum
        CRYPTO_ENCRYPTION = 0
        CRYPTO_DECRYPTION = 1
    End Enum

    ''' <summary>
    ''' Cryptography Conversion
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MLCryptographicConvsConstEnum
        CRYPTO_CONVERSION_ASCII = 0
        CRYPTO_CONVERSION_HEXA = 1
    End Enum

    ''' <summary>
    ''' Cryptography Method
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum MLCryptographicMethConstEnum
        StandardEncDec = 25
        CeaserA
        Salasana
        Smoke
        SoftCkt
        CryptographySsc
        Aes256Base64Encrypter
        TripleDES
    End Enum

    ''' <summary>
    ''' Password
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shared Property ML_Pass As String = "YOUR-PASSWORD"

#End Region  ' 

#Region " MLCryptography - Method "

    ''' <summary>
    ''' MLCryptography
    ''' </summary>
    ''' <param name="CryptographicType">The cryptography type (encrypt, decrypt)</param>
    ''' <param name="CryptographicMethod">The cryptography Method</param>
    ''' <param name="sSourceString">Source String</param>
    ''' <param name="sPassword">The Password</param>
    ''' <param name="iDepth">A Depth (optional)</param>
    ''' <param name="CryptographicConversion">Cryption conversion type</param>
    Public Shared Function StringCryptography(ByVal CryptographicType As MLCryptographicTypeConstEnum, ByVal CryptographicMethod As MLCryptographicMethConstEnum, ByVal sSourceString As String, Optional sPassword As String = "", Optional ByVal iDepth As Int16 = 40, Optional ByVal CryptographicConversion As MLCryptographicConvsConstEnum = MLCryptographicConvsConstEnum.CRYPTO_CONVERSION_ASCII) As String
        ' 
        ' exit point 
        Dim sReturn As String = String.Empty
        '
        Select Case CryptographicMethod
            '
            Case MLCryptographicMethConstEnum.StandardEncDec
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = MLCryptographyURL.Encrypt(sSourceString)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = MLCryptographyURL.Decrypt(sSourceString)
                End If
                '
            Case MLCryptographicMethConstEnum.CeaserA
                Dim oCryptography As New clsMxD2CryptographyCeaserA
                '
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = oCryptography.Encode(sSourceString, iDepth)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = oCryptography.Decode(sSourceString, iDepth)
                End If
                '
                oCryptography.Dispose()
            Case MLCryptographicMethConstEnum.Salasana
                Dim oCryptography As New clsMxD2CryptographySalasanaA
                '
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = clsMxD2CryptographySalasanaA.Crypt(sSourceString, sPassword)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = clsMxD2CryptographySalasanaA.Decrypt(sSourceString, sPassword)
                End If
                '
                oCryptography.Dispose()
            Case MLCryptographicMethConstEnum.Smoke
                Dim oCryptography As New clsMxD2CryptographySmokeA
                '
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = oCryptography.SmokeCryptString(sSourceString, True)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = oCryptography.SmokeCryptString(sSourceString, False)
                End If
                '
                oCryptography.Dispose()
            Case MLCryptographicMethConstEnum.SoftCkt
                Dim oCryptography As New clsMxD2CryptographySoftCktA
                '
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = oCryptography.EncryptText(sSourceString, sPassword)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = oCryptography.DecryptText(sSourceString, sPassword)
                End If
                '
                oCryptography.Dispose()
            Case MLCryptographicMethConstEnum.CryptographySsc
                Dim oCryptography As New clsMxD2CryptographySscA
                '
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = oCryptography.Encrypt(sSourceString, sPassword)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = oCryptography.Decrypt(sSourceString, sPassword)
                End If
                '
                oCryptography.Dispose()
            Case MLCryptographicMethConstEnum.Aes256Base64Encrypter
                Dim oCryptography As New Aes256Base64Encrypter
                '
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = oCryptography.Encrypt(sSourceString, sPassword)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = oCryptography.Decrypt(sSourceString, sPassword)
                End If
                '
                oCryptography.Dispose()
            Case MLCryptographicMethConstEnum.TripleDES
                Dim oCryptography As New TripleDESCrypto
                '
                If CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_ENCRYPTION Then
                    sReturn = oCryptography.Encrypt(sSourceString, sPassword)
                ElseIf CryptographicType = MLCryptographicTypeConstEnum.CRYPTO_DECRYPTION Then
                    sReturn = oCryptography.Decrypt(sSourceString, sPassword)
                End If
                '
                oCryptography.Dispose()
            Case Else
                ' empty string
                sReturn = String.Empty
        End Select
        '
        ' return value
        Return sReturn
    End Function

#End Region

End Class
#End Region

#Region " MLCryptographyURL - MLCryptographyURL "
''' <summary>
''' crittografo di URL
''' </summary>
''' <remarks></remarks>
Public Class MLCryptographyURL
    Private Shared ReadOnly padding As Char() = "=".ToCharArray()

    Public Shared Function Encrypt(ByVal clearText As String) As String
        Try
            Dim EncryptionKey = "YOUR-ENCRYPTION-KEY"
            Dim clearBytes As Byte() = System.Text.Encoding.Unicode.GetBytes(clearText)
            Using encryptor As Aes = Aes.Create()
                Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0, &H0, _
                 &H0})
                encryptor.Key = pdb.GetBytes(32)
                encryptor.IV = pdb.GetBytes(16)
                Using ms As New System.IO.MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor.CreateEncryptor(), CryptoStreamMode.Write)
                        cs.Write(clearBytes, 0, clearBytes.Length)
                        cs.Close()
                    End Using
                    clearText = Convert.ToBase64String(ms.ToArray()).TrimEnd(padding).Replace("+"c, "-"c).Replace("/"c, "_"c)
                End Using
            End Using
            Return clearText
        Catch
            Return ""
        End Try
    End Function

    Public Shared Function Decrypt(ByVal cipherText As String) As String
        Dim incoming As String = cipherText.Replace("_", "/").Replace("-", "+")
        Select Case cipherText.Length Mod 4
            Case 2
                incoming += "=="
                Exit Select
            Case 3
                incoming += "="
                Exit Select
        End Select
        Dim cipherBytes As Byte()
        Try
            Dim EncryptionKey = "YOUR-ENCRYPTION-KEY"
            cipherBytes = Convert.FromBase64String(incoming)
            Using encryptor As Aes = Aes.Create()
                Dim pdb As New Rfc2898DeriveBytes(EncryptionKey, New Byte() {&H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0, &H0, _
                 &H0, &H0, &H0, &H0, _
                 &H0})
                encryptor.Key = pdb.GetBytes(32)
                encryptor.IV = pdb.GetBytes(16)
                Using ms As New System.IO.MemoryStream()
                    Using cs As New CryptoStream(ms, encryptor.CreateDecryptor(), CryptoStreamMode.Write)
                        cs.Write(cipherBytes, 0, cipherBytes.Length)
                        cs.Close()
                    End Using
                    cipherText = System.Text.Encoding.Unicode.GetString(ms.ToArray())
                End Using
            End Using
            Return cipherText
        Catch
            Return ""
        End Try
    End Function

End Class
#End Region

#Region " MLCryptoStrategies - Wave 3 System.Security.Cryptography implementation "

#Region " TripleDESCrypto "
Public Class TripleDESCrypto
    Inherits MLClassInherit
    ' Description.....: This class is using crypto services to encrypt a Text to a other Text, with the adittional option for using a Key. 
    ' Calls...........: Nothing
    ' Throws exception: System.Exception ("invalid Triple password!") 
    Public Function Encrypt(text As String, key As String) As String
        Try
            Dim oTripleDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
            Dim UE As New System.Text.UnicodeEncoding()
            Dim key1 As Byte() = Nothing
            Dim bytes As Byte() = UE.GetBytes(text)
            Dim ms As New System.IO.MemoryStream()
            Dim salt As Byte() = New Byte(12) {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
            Dim dk As New System.Security.Cryptography.Rfc2898DeriveBytes(key, salt)
            key1 = dk.GetBytes(24)
            oTripleDES.Key = key1
            oTripleDES.IV = dk.GetBytes(8)
            Dim cs As New System.Security.Cryptography.CryptoStream(ms, oTripleDES.CreateEncryptor(), System.Security.Cryptography.CryptoStreamMode.Write)
            cs.Write(bytes, 0, bytes.Length)
            cs.FlushFinalBlock()
            Return System.Convert.ToBase64String(ms.ToArray())
        Catch e As Exception
            Throw New Exception("invalid Triple password!")
        End Try
    End Function

    Public Function Decrypt(text As String, key As String) As String
        Try
            Dim oTripleDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider()
            Dim UE As New System.Text.UnicodeEncoding()
            Dim key1 As Byte() = Nothing
            Dim decrypted As Byte() = Nothing
            decrypted = System.Convert.FromBase64String(text)
            Dim FutureString As New System.IO.MemoryStream()
            Dim ms As New System.IO.MemoryStream(decrypted)
            Dim salt As Byte() = New Byte(12) {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12}
            Dim dk As New System.Security.Cryptography.Rfc2898DeriveBytes(key, salt)
            key1 = dk.GetBytes(24)
            oTripleDES.Key = key1
            oTripleDES.IV = dk.GetBytes(8)
            Dim cs As New System.Security.Cryptography.CryptoStream(ms, oTripleDES.CreateDecryptor(), System.Security.Cryptography.CryptoStreamMode.Read)
            Dim writer As New System.IO.StreamWriter(FutureString)
            Dim myreader As New System.IO.StreamReader(cs, UE)
            writer.Write(myreader.ReadToEnd())
            writer.Flush()
            cs.Clear()
            oTripleDES.Clear()
            Return System.Text.Encoding.UTF8.GetString(FutureString.ToArray())
        Catch e As Exception
            Throw New Exception("invalid Triple password!")
        End Try
    End Function

End Class
#End Region

#Region "Aes256Encrypter (v 1.0) ed Aes256Base64Encrypter (v 0.2)"
''' <summary>
''' This class uses Advanced Encryption Standard (AES) Symmetric Algorithm can be used for message encription and decription between parties. 
''' This project includes two versions of AES encription: 1.0, 0.2. 
''' </summary>
Public Class Aes256Encrypter
    Inherits MLClassInherit
    ' Advanced Encryption Standard (AES) Symmetric Algorithm can be used for message 
    ' encription and decription between parties. 


    ' Description: encrypts plainText based upon a utf8 secretKey
    ' Returns: an array of encrypted bytes
    ' Parms: plainText
    '        secretKey
    Public Function Encrypt(plainText As [String], secretKey As [String]) As [Byte]()
        Using cipherStream As New System.IO.MemoryStream()
            Dim algo As RijndaelManaged = getAlgorithm(secretKey)

            ' Create a CryptoStream, pass it the MemoryStream and the encrytor
            Using cs As New CryptoStream(cipherStream, algo.CreateEncryptor(), CryptoStreamMode.Write)

                ' Convert the plainText string into a byte array
                Dim plainBytes As Byte() = Encoding.Unicode.GetBytes(plainText)

                ' Encrypt the input plaintext string
                cs.Write(plainBytes, 0, plainBytes.Length)

                ' Complete the encryption process
                cs.FlushFinalBlock()

                ' Convert the encrypted data from a MemoryStream to a byte array
                Dim cipherBytes As Byte() = cipherStream.ToArray()

                ' Return the encrypted data 
                Return cipherBytes
            End Using
        End Using
    End Function

    ' Description:  decryptes encryptedBytes based upon a secretKey
    ' Returns: a decrypted string
    ' Parms: encryptedBytes
    '        secretKey
    Public Function Decrypt(encryptedBytes As Byte(), secretKey As String) As [String]
        ' Create an unitialized string
        Dim plainText As [String] = Nothing

        Using cipherStream As New System.IO.MemoryStream(encryptedBytes)

            Dim algo As RijndaelManaged = getAlgorithm(secretKey)

            ' Create a CryptoStream, pass it the MemoryStream and the decrytor
            Using cs As New CryptoStream(cipherStream, algo.CreateDecryptor(), CryptoStreamMode.Read)

                ' Create a local byte array that will hold the plain text bytes
                Dim plainBytes As Byte() = New Byte(cipherStream.Length - 1) {}

                ' Read the decrypted bytes from the decrypting stream into a byte array
                Dim stringLength As Int32 = cs.Read(plainBytes, 0, cipherStream.Length)

                ' Convert the data + byte array to a unicode string
                plainText = Encoding.Unicode.GetString(plainBytes, 0, stringLength)
            End Using
        End Using

        ' Return the unencrypted string.
        Return plainText
    End Function

    Private Function getAlgorithm(secretKey As String) As RijndaelManaged
        Dim rfc2898 As New Rfc2898DeriveBytes(secretKey, Encoding.Unicode.GetBytes("put your salt here"))
        Dim algorithm As New RijndaelManaged()
        algorithm.KeySize = 256
        algorithm.IV = rfc2898.GetBytes(CInt(algorithm.BlockSize / 8.0))
        algorithm.Key = rfc2898.GetBytes(CInt(algorithm.KeySize / 8.0))
        algorithm.Padding = PaddingMode.PKCS7
        Return algorithm
    End Function
End Class

''' <summary>
''' Aes256Base64Encrypter (v 0.2)
''' </summary>
Public Class Aes256Base64Encrypter
    Inherits MLClassInherit
    ' Description....: demonstrate how a Text can be encrypted and decrypted by using encrypting algorithm AES. 
    '                    AES can be divided into two functions, encrypting and decrypting. 
    '                   This encrypt function constructs a full AES process and encrypt the given Text. 
    '                   Decrypt function reverses the process.
    ' Called By......: nothing
    ' Calls..........: nothing
    ' Throws exception: nothing
    Public Function Encrypt(plainText As String, secretKey As String) As [String]
        ' Create an unitialized string
        Dim opText As [String] = Nothing
        Using cipherStream As New System.IO.MemoryStream()
            Dim algo As RijndaelManaged = getAlgorithm(secretKey)

            ' Create a CryptoStream, pass it the MemoryStream and the encrytor
            Using cs As New CryptoStream(cipherStream, algo.CreateEncryptor(), CryptoStreamMode.Write)

                ' Convert the plainText string into a byte array
                Dim plainBytes As Byte() = Encoding.Unicode.GetBytes(plainText)

                ' Encrypt the input plaintext string
                cs.Write(plainBytes, 0, plainBytes.Length)

                ' Complete the encryption process
                cs.FlushFinalBlock()

                ' Convert the encrypted byte array to string
                opText = Convert.ToBase64String(cipherStream.ToArray())
            End Using
        End Using

        ' Return the encrypted data as a string
        Return opText
    End Function

    Public Function Decrypt(encryptedBytes As String, secretKey As String) As [String]
        ' Create an unitialized string
        Dim opText As [String] = Nothing

        ' Convert the encrypted string to a byte array
        Using cipherStream As New System.IO.MemoryStream(Convert.FromBase64String(encryptedBytes))
            Dim algo As RijndaelManaged = getAlgorithm(secretKey)

            ' Create a CryptoStream, pass it the MemoryStream and the decrytor
            Using cs As New CryptoStream(cipherStream, algo.CreateDecryptor(), CryptoStreamMode.Read)

                ' Create a local byte array that will hold the plain text bytes
                Dim plainBytes As Byte() = New Byte(cipherStream.Length - 1) {}

                ' Read the decrypted bytes from the decrypting stream into a byte array
                Dim stringLength As Int32 = cs.Read(plainBytes, 0, cipherStream.Length)

                ' Convert the data + byte array to a unicode string
                opText = Encoding.Unicode.GetString(plainBytes, 0, stringLength)
            End Using
        End Using

        ' Return the unencrypted string.
        Return opText
    End Function
    Private Function getAlgorithm(secretKey As String) As RijndaelManaged
        Dim rfc2898 As New Rfc2898DeriveBytes(secretKey, Encoding.Unicode.GetBytes("put your salt here"))
        Dim algorithm As New RijndaelManaged()
        algorithm.KeySize = 256
        algorithm.IV = rfc2898.GetBytes(CInt(algorithm.BlockSize / 8.0))
        algorithm.Key = rfc2898.GetBytes(CInt(algorithm.KeySize / 8.0))
        algorithm.Padding = PaddingMode.PKCS7
        Return algorithm
    End Function
End Class

#End Region

#End Region

#Region " MxD2 - Cryptography "

#Region " SoftCkt "
Public Class clsMxD2CryptographySoftCktA
    Inherits MLClassInherit
    '  Description:	Encryt given VB Text including the option to use a cryption password
    '  Called By:	nothing
    '  Calls the:	nothing
    '  Throws Exception:	nothing

    '--- Encrpyt a given String/Text
    Function EncryptText(strText As String, strPwd As String)
        '
        Dim i, iAsc As Int32                ' common index, temporary Ascii values
        Dim strReturnValue As String = ""    ' function return value
        '
        strPwd = UCase(strPwd)       ' convert Entered Password To - UpperCase(strPwd)
        '
        If Len(strPwd) Then                      ' is password in use? 
            For i = 1 To Len(strText)
                iAsc = Asc(Mid(strText, i, 1))                '- get one char - convert char to Int32
                iAsc = iAsc + Asc(Mid(strPwd, i Mod Len(strPwd) + 1, 1))        '- get out current character of password
                strReturnValue = strReturnValue & Chr(iAsc And 255)     '- rebuild Text with encryted / "And"ed character
            Next
        Else
            strReturnValue = strText
        End If
        '
        Return strReturnValue
    End Function

    '  Description:	Decryt given VB Text including the option to use a cryption password
    '  Comments:	Only data which was encrypted with "EncryptText", e.g. from Base64 source should be used
    '  Called By:	nothing
    '  Calls the:	nothing
    '  Throws Exception:	nothing

    '--- Decrpyt a given String/Text
    Function DecryptText(strText As String, strPwd As String)
        '
        Dim i, iAsc As Int32                'common index, temporary Ascii values
        Dim strReturnValue As String = ""   ' function return value
        '
        strPwd = UCase(strPwd)       ' convert Entered Password To - UpperCase(strPwd)
        '
        If Len(strPwd) Then                      'is password in use? 
            For i = 1 To Len(strText)
                iAsc = Asc(Mid(strText, i, 1))                ' - get one char - convert char to Int32
                iAsc = iAsc - Asc(Mid(strPwd, i Mod Len(strPwd) + 1, 1))   ' - get out current character of password
                strReturnValue = strReturnValue & Chr(iAsc And 255)        ' - rebuild Text with decryted / "And"ed character
            Next
        Else
            strReturnValue = strText
        End If
        '
        Return strReturnValue
    End Function
End Class
#End Region

#Region " SalaSana - XCrypt"
Public Class clsMxD2CryptographySscA
    Inherits MLClassInherit
    ' Functions for password based String encryption and decryption 

    ' Encrypt a String with a given key
    Public Function Encrypt(
        strText As String,
        strEncrKey As String) As String      ' Return Encrypted Text

        Dim byKey() As Byte ' - Define the secret key for DES 
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Try

            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))   ' Convert the secret key To Byte array 
            Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(strText)      ' Convert the text To Byte array 
            Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()     ' Create the DES encryption service provider 
            Dim ms As New System.IO.MemoryStream()                                     ' Memory stream To store the result 
            Dim cs As New System.Security.Cryptography.CryptoStream(ms,
            des.CreateEncryptor(byKey, IV),
            System.Security.Cryptography.CryptoStreamMode.Write)    ' Encryption stream 
            cs.Write(inputByteArray, 0, inputByteArray.Length)                         ' Write the text To the encryption stream 
            cs.FlushFinalBlock()                                                       ' Complete the encryption 

            Return Convert.ToBase64String(ms.ToArray())    ' Convert the result to Base64 

        Catch ex As Exception                                                           ' At Error 
            Return (ex.Message)
        End Try
    End Function

    ' Decrypt a String with a given key
    Public Function Decrypt(
        strText As String,
        sDecrKey As String
    ) As String
        Dim byKey() As Byte ' - Define the secret key for DES 
        Dim IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim inputByteArray(strText.Length) As Byte

        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))

            Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()

            ' Input byes, - Deocded into Base64 text from Incoming String... 
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New System.IO.MemoryStream()

            Dim cs As New System.Security.Cryptography.CryptoStream(ms,
              des.CreateDecryptor(byKey, IV),
              System.Security.Cryptography.CryptoStreamMode.Write)

            cs.Write(inputByteArray, 0, inputByteArray.Length)

            cs.FlushFinalBlock()

            Dim utf8Encoding As System.Text.Encoding = System.Text.Encoding.UTF8

            Return utf8Encoding.GetString(ms.ToArray())


        Catch ex As Exception
            Return (ex.Message)
        End Try
    End Function

End Class
#End Region

#Region " Ceaser "
Public Class clsMxD2CryptographyCeaserA
    Inherits MLClassInherit
    ' Encode routine - caeser type 
    Public Function Encode(
           sData As String,
           Optional iDepth As Int32 = 40
            ) As String
        '
        Dim i As Int32                           'common index
        Dim iAsc As Int32                        'temporary Ascii value
        Dim strReturnValue As String = ""       'function return value
        Dim strVal As String                     'temp crpyt char
        '
        On Error Resume Next
        '
        For i = 1 To Len(sData)
            strVal = Mid(sData, i, 1)              'read next text character
            iAsc = Asc(strVal)                     'convert char to Int32
            '
            If iDepth = 0 Then iDepth = 40
            If iDepth > 254 Then iDepth = 254     ' do not allow to enter values bigger as 254
            iAsc = iAsc + iDepth
            '
            If iAsc > 255 Then iAsc = iAsc - 255
            strVal = Chr(iAsc)
            strReturnValue = strReturnValue & strVal
        Next
        '
        Return strReturnValue
        '
    End Function
    ' Decode routine - caeser type
    Public Function Decode(
           sData As String,
           Optional iDepth As Int32 = 40
            ) As String
        '
        Dim i As Int32                           'common index
        Dim iAsc As Int32                        'temporary Ascii value
        Dim strReturnValue As String = ""       'function return value
        Dim strVal As String                     'temp crpyt char
        '
        On Error Resume Next
        '
        For i = 1 To Len(sData)
            strVal = Mid(sData, i, 1)
            iAsc = Asc(strVal)
            '
            If iDepth = 0 Then iDepth = 40
            If iDepth > 254 Then iDepth = 254     ' do not allow to enter values bigger as 254
            iAsc = iAsc - iDepth
            '
            If iAsc < 0 Then iAsc = iAsc + 255
            strVal = Chr(iAsc)
            strReturnValue = strReturnValue & strVal
        Next
        '
        Return strReturnValue
        '
    End Function
End Class
#End Region

#Region " Smoke " 
Public Class clsMxD2CryptographySmokeA
    Inherits MLClassInherit
    '
    'Crypt a given String with the Smoke system 
    Public Function SmokeCryptString(
        ByVal sString As String,
        ByVal bEncrypt As Boolean
        ) As String
        '
        Dim iSmoke As Int32                'temp calc value
        Dim strTmp As String = ""          'temp receiver
        Dim iStart, iLen As Int32          'common indexes
        Dim strCryptSig As String
        Dim strCryptLenSig As String
        '
        If bEncrypt Then
            'encrypt the string
            'save crypt signes 
            strCryptSig = Left(sString, 1)
            strCryptLenSig = Mid(sString, 2, 1)
            '
            iSmoke = (Asc(strCryptSig) + Asc(strCryptLenSig)) Mod 2
            iLen = Len(sString)
            '
            For iStart = 1 To iLen
                strTmp = Chr((Asc(Mid(sString, iStart, 1)) Xor iSmoke) + 2) & strTmp
            Next
            '
            'store original crypt marker 
            strTmp = Chr(Asc(strCryptSig) * 2 + 3) & strTmp
            strTmp = strTmp & Chr(Asc(strCryptLenSig) * 2 - 3)
            '
        Else
            'decrypt the string 

            'get original crpt signes 
            strCryptSig = Chr((Asc(Left(sString, 1)) - 3) \ 2)
            strCryptLenSig = Chr((Asc(Right(sString, 1)) + 3) \ 2)
            '
            iSmoke = (Asc(strCryptSig) + Asc(strCryptLenSig)) Mod 2
            iLen = Len(sString) - 1
            '
            For iStart = 2 To iLen
                strTmp = Chr((Asc(Mid(sString, iStart, 1)) Xor iSmoke) - 2) & strTmp
            Next
            '

        End If


        '
        Return strTmp
        '
    End Function
End Class
#End Region

#End Region
