' Declares a class with no members of its own, only inheriting MLClassInherit.
Imports Microsoft.VisualBasic
Public Class ArrayXT
    Inherits ZENVETRO.CALRATRO.MLClassInherit

End Class
