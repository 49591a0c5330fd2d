''' <summary>
''' Declares a subclass of MLClassInherit that adds no members of its own.
''' </summary>
Public Class clsTridentWebAPIResponse : Inherits MLClassInherit


End Class
