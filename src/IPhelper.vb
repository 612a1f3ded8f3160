Imports System.Net
Imports System.Text.RegularExpressions

Public Class IPhelper

    ''' <summary>
    ''' True for a public IPv4 address, one reachable from the internet: not private (10/8,
    ''' 172.16/12, 192.168/16), loopback, link-local, shared (100.64/10), "this network" (0/8),
    ''' multicast or reserved (224/3). A host name is resolved only when ResolveHostName (then
    ''' all its IPv4 addresses must be public); otherwise it throws like IPAddress.Parse.
    ''' </summary>
    Public Shared Function isRemotelyAccessibleIPv4(ipOrHost As String, ResolveHostName As Boolean) As Boolean
        Dim ip As IPAddress = Nothing
        If ResolveHostName AndAlso Not IPAddress.TryParse(ipOrHost, ip) Then
            Dim v4 = Dns.GetHostAddresses(ipOrHost).Where(Function(a) a.AddressFamily = Sockets.AddressFamily.InterNetwork).ToArray()
            Return v4.Length > 0 AndAlso v4.All(Function(a) isRemotelyAccessibleIPv4(a.ToString(), False))
        End If
        ip = IPAddress.Parse(ipOrHost)
        If ip.AddressFamily <> Sockets.AddressFamily.InterNetwork Then Return False
        Dim b = ip.GetAddressBytes()
        Return Not (b(0) = 0 OrElse b(0) = 10 OrElse b(0) = 127 OrElse b(0) >= 224 OrElse
            (b(0) = 100 AndAlso (b(1) And &HC0) = 64) OrElse (b(0) = 169 AndAlso b(1) = 254) OrElse
            (b(0) = 172 AndAlso (b(1) And &HF0) = 16) OrElse (b(0) = 192 AndAlso b(1) = 168))
    End Function

    ''' <summary>True when ip lies between first and last (inclusive), all of the same family.</summary>
    Public Shared Function isAddressInRangeIPV6(ip As IPAddress, first As IPAddress, last As IPAddress) As Boolean
        If ip.AddressFamily <> first.AddressFamily OrElse ip.AddressFamily <> last.AddressFamily Then Return False
        Dim a = ip.GetAddressBytes(), f = first.GetAddressBytes(), l = last.GetAddressBytes()
        Return Compare(a, f) >= 0 AndAlso Compare(a, l) <= 0
    End Function

    Private Shared Function Compare(x As Byte(), y As Byte()) As Integer
        For i = 0 To x.Length - 1
            If x(i) <> y(i) Then Return x(i).CompareTo(y(i))
        Next
        Return 0
    End Function

    ''' <summary>Every "a.b.c.d:port" in text, in order (e.g. from a bridge line).</summary>
    Public Shared Function ExtractIPaddressAndPortInTExt(text As String) As List(Of String)
        Return Regex.Matches(If(text, String.Empty), "\b(?:\d{1,3}\.){3}\d{1,3}:\d{1,5}\b").Cast(Of Match)().Select(Function(m) m.Value).ToList()
    End Function

End Class
