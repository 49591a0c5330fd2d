Option Strict Off
Option Explicit On
''' <summary>
''' Adds no members of its own; all behaviour comes from MLClassInherit.
''' </summary>
Public Class clsPQRWebAPIResponse
    Inherits MLClassInherit

End Class
