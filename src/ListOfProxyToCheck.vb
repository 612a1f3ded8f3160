' Bundles a list of ProxyItem entries with check-type, timeout, test-URL, path and flag settings
' into one serializable object that has no behaviour of its own.
Imports ProxyHub.ProxyTrust

<Serializable()>Public Class ListOfProxyToCheck
    Public ProxyChekingType As ProxyCheckerSingleClass.ProxyCheckType
    ''' <summary>
    ''' Not initialized here, so Proxies stays Nothing until a caller assigns a list.
    ''' </summary>
    Public Proxies As List(Of ProxyItem)
    Public TimeOut As Integer = 0
    Public RealIP As String
    Public TestURL As String
    Public TestURLCustom As String
    Public TestURLcustomLinkCount As Integer = 0
    Public EnableSockProxyTester As Boolean
    Public USEPARALLELFOR As Boolean
    Public TimeOut4ServerUpChecking As Integer = 0
    Public ServerUpChekingCount As Integer = 0
    Public CurlPath As String
End Class
