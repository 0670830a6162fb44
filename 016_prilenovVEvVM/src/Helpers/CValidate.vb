Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Written for the address checks that the connector uses when it reads a guest's IP addresses (the
''' maker's validation helper is in no part): which family a reported address belongs to.
''' </summary>
Public Class CValidate

    Public Shared Function IsIPAddress(ByVal Address As String) As Boolean
        Dim ip As IPAddress = Nothing
        Return IPAddress.TryParse(Address, ip) AndAlso ip.AddressFamily = AddressFamily.InterNetwork AndAlso Address.Split("."c).Length = 4
    End Function

    Public Shared Function IsIPv6Address(ByVal Address As String) As Boolean
        Dim ip As IPAddress = Nothing
        Return IPAddress.TryParse(Address, ip) AndAlso ip.AddressFamily = AddressFamily.InterNetworkV6
    End Function

End Class
