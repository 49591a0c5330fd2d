''' <summary>
''' Empty class whose only members come from inheriting MLClassInherit.
''' </summary>
Public Class FilesMgtBinary
    Inherits ZENVETRO.CALRATRO.MLClassInherit

End Class
