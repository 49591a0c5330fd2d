''' <summary>
''' Holds one TridentMx, created with each instance, that callers read or replace through Trident.
''' </summary>
Public Class clsCustomisation
    Inherits MLClassInherit

    Private _Trident As New TridentMx
    Public Property Trident() As TridentMx
        Get
            Return _Trident
        End Get
        Set(ByVal value As TridentMx)
            _Trident = value
        End Set
    End Property

End Class
