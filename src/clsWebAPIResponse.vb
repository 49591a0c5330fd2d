''' <summary>
''' Groups four response objects, each created when this holder is constructed and reached through a
''' read-write property, the same way as in clsSQLServerData.
''' </summary>
Public Class clsWebAPIResponse
    Inherits MLClassInherit

    ''' <summary>
    ''' The inherited Dispose only sets a flag, so disposing this holder does not dispose these four
    ''' objects.
    ''' </summary>
    Private _MLDAT As New clsMLDATWebAPIResponse
    Public Property MLDAT() As clsMLDATWebAPIResponse
        Get
            Return _MLDAT
        End Get
        Set(ByVal value As clsMLDATWebAPIResponse)
            _MLDAT = value
        End Set
    End Property


    Private _MX As New clsMxWebAPIResponse
    Public Property MX() As clsMxWebAPIResponse
        Get
            Return _MX
        End Get
        Set(ByVal value As clsMxWebAPIResponse)
            _MX = value
        End Set
    End Property


    Private _Trident As New clsTridentWebAPIResponse
    Public Property Trident() As clsTridentWebAPIResponse
        Get
            Return _Trident
        End Get
        Set(ByVal value As clsTridentWebAPIResponse)
            _Trident = value
        End Set
    End Property



    Private _PQR As New clsPQRWebAPIResponse
    Public Property PQR() As clsPQRWebAPIResponse
        Get
            Return _PQR
        End Get
        Set(ByVal value As clsPQRWebAPIResponse)
            ' Any value is accepted, including Nothing, which PQR then returns to later callers.
            _PQR = value
        End Set
    End Property

End Class
