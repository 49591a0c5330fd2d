''' <summary>
''' The Mx area's SQL Server data object of clsSQLServerData: the MxSql helper under this name.
''' </summary>
Public Class clsMxSQLServerData
    Inherits MxSql
End Class
