' Parses a font description string into a Font through the framework's Font TypeConverter.
Imports System.ComponentModel
Imports System.Drawing

Public Class MLFonts
    Inherits MLClassInherit

    Public Shared Function ConvertStringTofont(FontToConvert As String) As Font
        Try
            Dim fCVS As TypeConverter = TypeDescriptor.GetConverter(GetType(Font))
            ' When the input is Nothing the function reaches its end without a Return, so it
            ' returns Nothing.
            If (Not (FontToConvert Is Nothing)) Then
                ' The converter expects the same format it writes, for example "Arial, 12pt".
                Dim f As Font = CType(fCVS.ConvertFromString(FontToConvert), Font)
                Return f
            End If
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

End Class
