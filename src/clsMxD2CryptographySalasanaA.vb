Imports Microsoft.VisualBasic
Imports System.Data.SqlClient

Public Class clsMxD2CryptographySalasanaA
  Inherits MLClassInherit

  ''' <summary>
  ''' These untyped shared fields are scratch storage used by both Crypt and Decrypt. Each call
  ''' resets them at its start.
  ''' </summary>
  Private Shared x1
  Private Shared Crypted
  Private Shared DeCrypted
  Private Shared G As Integer
  Private Shared sana

  Public Shared Function Crypt(ByVal Texti As String, ByVal Salasana As Object) As String
    x1 = 0
    Crypted = ""
    ' Sums the character codes of the password into one key. For "AB", 65 + 66 = 131, then Int(131
    ' × 0.1 / 6) = Int(2.18) = 2.
    For i As Integer = 1 To Len(Salasana)
      sana = Asc(Mid(Salasana, i, 1))
      x1 = x1 + sana
    Next i
    x1 = Int((x1 * (0.1)) / 6)
    Salasana = x1
    G = 0
    For i As Integer = 1 To Len(Texti)
      sana = Asc(Mid(Texti, i, 1))
      G = G + 1
      ' G cycles 1, 2, 3, 4, 5, 0, so the first character uses case 1 and every sixth character
      ' uses case 0.
      If G = 6 Then G = 0
      x1 = 0
      If G = 0 Then x1 = sana - (Salasana - 2)
      If G = 1 Then x1 = sana + (Salasana - 5)
      If G = 2 Then x1 = sana - (Salasana - 4)
      If G = 3 Then x1 = sana + (Salasana - 2)
      If G = 4 Then x1 = sana - (Salasana - 3)
      If G = 5 Then x1 = sana + (Salasana - 5)
      x1 = x1 + G
      Crypted = Crypted & Chr(x1)
    Next i
    Return Crypted
  End Function

  Public Shared Function Decrypt(ByVal Texti As String, ByVal Salasana As Object) As String
    x1 = 0
    DeCrypted = ""
    For i As Integer = 1 To Len(Salasana)
      sana = Asc(Mid(Salasana, i, 1))
      x1 = x1 + sana
    Next i
    x1 = Int((x1 * (0.1)) / 6)
    Salasana = x1
    G = 0
    For i As Integer = 1 To Len(Texti)
      sana = Asc(Mid(Texti, i, 1))
      G = G + 1
      If G = 6 Then G = 0
      x1 = 0
      ' Each case applies the opposite operation of the matching case in Crypt. Subtracting G
      ' afterwards undoes the earlier addition of G, which restores the original character code.
      If G = 0 Then x1 = sana + (Salasana - 2)
      If G = 1 Then x1 = sana - (Salasana - 5)
      If G = 2 Then x1 = sana + (Salasana - 4)
      If G = 3 Then x1 = sana - (Salasana - 2)
      If G = 4 Then x1 = sana + (Salasana - 3)
      If G = 5 Then x1 = sana - (Salasana - 5)
      x1 = x1 - G
      DeCrypted = DeCrypted & Chr(x1)
    Next i
    Return DeCrypted
  End Function
End Class
