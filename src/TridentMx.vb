''' <summary>
''' Adds no members of its own; everything comes from MLClassInherit.
''' </summary>
Public Class TridentMx
    Inherits MLClassInherit

End Class
