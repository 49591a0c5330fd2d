' Reports whether a string parses as an IPv4 or IPv6 address, via IPAddress.TryParse.
Imports System.Net

Public Class MLIP
    Inherits MLClassInherit
    Public Shared Function IsValidIPs(IPAddressStrs As String) As Boolean
        Dim ipAddress As IPAddress = Nothing
        Dim RetVal As Boolean = IPAddress.TryParse(IPAddressStrs, ipAddress)
        Return RetVal
    End Function

End Class
