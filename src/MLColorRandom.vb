' Produces random Color values, all drawn from one shared Random instance, so repeated calls
' advance a single sequence.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Public Class MLColorRandom
    Inherits MLClassInherit
    Private Shared m_Rnd As New System.Random()

    Public Shared Function RandomQBColor() As Color
        Dim I As Integer = m_Rnd.Next(0, 15)
        ' Subtracting &H1000000 fills the top byte with alpha 255; for black, 0 - &H1000000 gives
        ' &HFF000000.
        Return Color.FromArgb(QBColor(I) - &H1000000)
    End Function
    ' Pick a random color.
    Public Shared Function RandomRGBColor() As Color
        Return Color.FromArgb(
            255, m_Rnd.Next(0, 255), m_Rnd.Next(0, 255), m_Rnd.Next(0, 255))
    End Function

    ' Pick a random color.
    Public Shared Function RandomRGBColor2(
            Optional ByVal iAlphaMin As Integer = 0,
            Optional ByVal iAlphaMax As Integer = 255,
            Optional ByVal iRedMin As Integer = 0,
            Optional ByVal iRedMax As Integer = 255,
            Optional ByVal iGreenMin As Integer = 0,
            Optional ByVal iGreenMax As Integer = 255,
            Optional ByVal iBlueMin As Integer = 0,
            Optional ByVal iBlueMax As Integer = 255
        ) As Color
        ' Each maximum is exclusive, so the defaults give 0 to 254; a minimum above its maximum
        ' throws.
        Return Color.FromArgb(
            m_Rnd.Next(iAlphaMin, iAlphaMax),
            m_Rnd.Next(iRedMin, iRedMax),
            m_Rnd.Next(iGreenMin, iGreenMax),
            m_Rnd.Next(iBlueMin, iBlueMax)
        )
    End Function
End Class
