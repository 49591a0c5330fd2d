''' <summary>
''' Groups four data objects, each created when this holder is constructed and exposed through a
''' read-write property. Callers reach them through this holder, and assigning a property swaps in a
''' different object.
''' </summary>
Public Class clsSQLServerData
    Inherits MLClassInherit

    ''' <summary>
    ''' Created at construction, so MLDAT returns an object unless a caller assigns Nothing.
    ''' </summary>
    Private _MLDAT As New clsMLDATSQLServerData
    Public Property MLDAT() As clsMLDATSQLServerData
        Get
            Return _MLDAT
        End Get
        Set(ByVal value As clsMLDATSQLServerData)
            ' Replaces only this reference, so code that kept the earlier object goes on using it.
            _MLDAT = value
        End Set
    End Property


    Private _MX As New clsMxSQLServerData
    Public Property MX() As clsMxSQLServerData
        Get
            Return _MX
        End Get
        Set(ByVal value As clsMxSQLServerData)
            _MX = value
        End Set
    End Property


    Private _Trident As New clsTridentSQLServerData
    Public Property Trident() As clsTridentSQLServerData
        Get
            Return _Trident
        End Get
        Set(ByVal value As clsTridentSQLServerData)
            _Trident = value
        End Set
    End Property



    Private _PQR As New clsPQRSQLServerData
    Public Property PQR() As clsPQRSQLServerData
        Get
            Return _PQR
        End Get
        Set(ByVal value As clsPQRSQLServerData)
            _PQR = value
        End Set
    End Property

End Class
