Imports System.Net

' ProxyHub: the program's own local proxy engine (ProxyListener) and the types its callers hand to it.
Namespace ProxyHub

    ''' <summary>How the listener talks to an upstream proxy. HTTP_CONNECT and HTTPS are HTTP proxies
    ''' reached with CONNECT; a plain http request whose last hop is an HTTPS proxy is forwarded to it
    ''' as a proxy request (absolute URL) instead of through a CONNECT tunnel.</summary>
    Public Enum ProxyType
        HTTP_CONNECT
        HTTPS
        SOCKS4
        SOCKS5
    End Enum

    ''' <summary>One upstream proxy. With ResolveHostnamesLocally the listener resolves the host it asks
    ''' this proxy to reach and hands it the address; otherwise it hands over the name (SOCKS4a, SOCKS5
    ''' domain, CONNECT host).</summary>
    Public Class ProxyInfo
        Public Property Hostname As String
        Public Property Port As Integer
        Public Property ProxyType As ProxyType
        Public Property ResolveHostnamesLocally As Boolean

        Public Sub New(hostname As String, port As Integer, type As ProxyType, resolveHostnamesLocally As Boolean)
            Me.Hostname = hostname
            Me.Port = port
            Me.ProxyType = type
            Me.ResolveHostnamesLocally = resolveHostnamesLocally
        End Sub
    End Class

    ''' <summary>A client request as BeforeRequest sees it. The handler leaves the upstream chain in
    ''' Proxies (first hop first; empty = direct) or sets BlockRequest.</summary>
    Public Class RequestInfo
        ''' <summary>The process that owns the client's end of the connection (0 when unknown).</summary>
        Public Property ProcessID As Integer
        ''' <summary>The HTTP request headers; Nothing for SOCKS clients.</summary>
        Public Property Headers As HeaderList
        Public Property Proxies As List(Of ProxyInfo)
        Public Property BlockRequest As Boolean
        Friend Host As String, Port As Integer

        Public Class HeaderList
            Inherits List(Of KeyValuePair(Of String, String))
            ''' <summary>The first value of the named header, Nothing when absent.</summary>
            Public Function header(name As String) As String
                For Each h In Me
                    If String.Equals(h.Key, name, StringComparison.OrdinalIgnoreCase) Then Return h.Value
                Next
                Return Nothing
            End Function
        End Class
    End Class

    ''' <summary>A host name the listener must resolve. The handler sets Results; Nothing (or no
    ''' address) means the name does not resolve and the request fails.</summary>
    Public Class BeforeDNSHolder
        Public Property HostName As String
        Public Property ClientProcessPID As Integer
        Public Property Results As IPAddress()
    End Class

    Public Class GlobalSettings
        ''' <summary>False: Keep-Alive, TE, Trailer, Upgrade and Proxy-Authorization/Authenticate are not
        ''' forwarded. Connection is always replaced by "close" (one request per upstream connection).</summary>
        Public Shared Property AllowHopByHopHeaders As Boolean
        ''' <summary>True: headers that tell the server about the client or the proxies in between
        ''' (Via, Forwarded, X-Forwarded-*, X-Real-IP, Client-IP ...) are not forwarded.</summary>
        Public Shared Property RemovePrivacyLeakHeaders As Boolean
    End Class

End Namespace
