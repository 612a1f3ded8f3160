''' <summary>
''' Proxy probing for the checker: fetches a page through a proxy with curl and judges the
''' anonymity level from what the judge page reports. The values of ProxyType are the integers
''' ProxyItem.ProxyType stores (ProxyCheckerSingleClass writes 2..6 and 8 for the SOCKS mixes and
''' HTTPS); ProxyAnonymityType's are the ones ProxyItem.Anonymity stores (SOCKS is Elite = 3).
''' </summary>
Public Class ProxyHelperClass

    Public Enum ProxyType
        UNKNOWN = 0
        FAILED = 1
        SOCKS4 = 2
        SOCKS4A = 3
        SOCKS5 = 4
        SOCKS45 = 5
        SOCKS4a5 = 6
        HTTP = 7
        ''' <summary>The HTTPS entry of the clipboard's proxy type list. Declared before HTTPS: the value's
        ''' name (ToString, the grid's Type column) is then "HTTPS".</summary>
        HongKongProxy = 8
        HTTPS = 8
        HTTP_HTTPS = 9
        SOCKS = SOCKS45
        SOCKS5_SOCKS4 = SOCKS45
        SOCKS5_SOCKS4A = SOCKS4a5
    End Enum

    Public Enum ProxyAnonymityType
        FAILED = 0
        Transparent = 1
        Anonymous = 2
        Elite = 3
        ElitePlus = 4
    End Enum

    ''' <summary>The anonymity column's values (same numbers as ProxyAnonymityType).</summary>
    Public Enum ProxyAnonymity
        UNKNOWN = 0
        TRANSPARENT = 1
        ANONYMOUS = 2
        ELITE = 3
        ELITEPLUS = 4
    End Enum

    Public Enum CheckMyIPFrom
        dortedorcom
    End Enum

    ''' <summary>What the judge page told: the level (ProxyType; FAILED when nothing came back),
    ''' our real IP and the page.</summary>
    Public Class ProxyTypeDetails
        Public ProxyType As ProxyAnonymityType
        Public RealIP As String
        Public IpDetails As IpDetailsClass
    End Class

    Public Class IpDetailsClass
        Public Response As String
        ''' <summary>The first IPv4 address on the judge page: the address the server saw.</summary>
        Public Function WhatIsMyIp() As String
            Return System.Text.RegularExpressions.Regex.Match(If(Response, ""), "\b\d{1,3}(\.\d{1,3}){3}\b").Value
        End Function
    End Class

    ''' <summary>
    ''' Transparent when the page shows our real IP, Anonymous when it shows headers a proxy adds,
    ''' otherwise Elite; FAILED for an empty page.
    ''' </summary>
    Public Shared Function GetProxyAnonymityType(proxyIP As String, realIP As String, response As String) As ProxyTypeDetails
        Dim d As New ProxyTypeDetails With {.RealIP = realIP, .IpDetails = New IpDetailsClass With {.Response = response}}
        If String.IsNullOrEmpty(response) Then Return d
        If Not String.IsNullOrEmpty(realIP) AndAlso response.Contains(realIP) Then
            d.ProxyType = ProxyAnonymityType.Transparent
        ElseIf System.Text.RegularExpressions.Regex.IsMatch(response, "\b(Via|X-Forwarded-For|Forwarded|Proxy-Connection|X-Proxy-ID|Client-IP)\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            d.ProxyType = ProxyAnonymityType.Anonymous
        Else
            d.ProxyType = ProxyAnonymityType.Elite
        End If
        Return d
    End Function

    ''' <summary>
    ''' The body of url fetched with curl through proxyHost:proxyPort as proxyType (no proxy when
    ''' the host is empty or the port 0); String.Empty on any failure. retries extra tries,
    ''' followRedirects 1 = follow, maxFileSize in bytes (0 = no limit). curlPath is where the
    ''' caller found curl; CURL.CURLcore finds it the same way.
    ''' </summary>
    Public Shared Function DownloadStringWithCURL(curlPath As String, url As String, proxyHost As String, proxyPort As Integer, proxyType As ProxyType,
                                                  timeoutMs As Integer, retries As Integer, followRedirects As Integer, maxFileSize As Long) As String
        If String.IsNullOrEmpty(url) Then Return String.Empty
        Dim s = CUInt(Math.Max(1, Math.Ceiling(timeoutMs / 1000)))
        Dim c As New CURL.CURLcore With {.URL = url, .Proxy = CurlProxy(proxyHost, proxyPort, proxyType), .AllowInsecure = True,
            .FollowRedirects = followRedirects = 1, .TimeOut_ConnectionToServerInSeconds = s, .TimeOut_WholeOperationInSeconds = s,
            .UserAgent = MM.GF.GetUserAgentString, .ArgsCustom = If(maxFileSize > 0, "--max-filesize " & maxFileSize, Nothing)}
        For i = 0 To Math.Max(0, retries - 1)
            c.DownloadString()
            If c.Success Then Return c.DataString
        Next
        Return String.Empty
    End Function

    ''' <summary>curl's -x form of a proxy: http://, socks4://, socks4a:// or socks5h://.</summary>
    Public Shared Function CurlProxy(host As String, port As Integer, type As ProxyType) As String
        If String.IsNullOrEmpty(host) OrElse port <= 0 Then Return Nothing
        Dim scheme As String
        Select Case type
            Case ProxyType.SOCKS4 : scheme = "socks4"
            Case ProxyType.SOCKS4A : scheme = "socks4a"
            Case ProxyType.SOCKS5, ProxyType.SOCKS45, ProxyType.SOCKS4a5 : scheme = "socks5h"
            Case Else : scheme = "http"
        End Select
        Return scheme & "://" & host & ":" & port
    End Function

    ''' <summary>Our public IP from the what-is-my-IP service (ProxyCheckerSingleClass.WhatIsMyIPURL);
    ''' String.Empty when it does not answer with an address.</summary>
    Public Shared Function WhatIsMyIP(from As CheckMyIPFrom, proxyHost As String, proxyPort As String, timeoutMs As Integer) As String
        Return WhatIsMyIP_FirstOrDefault(proxyHost, proxyPort, timeoutMs)
    End Function

    Public Shared Function WhatIsMyIP_FirstOrDefault(proxyHost As String, proxyPort As String, timeoutMs As Integer) As String
        Dim port As Integer
        Integer.TryParse(proxyPort, port)
        Dim s = DownloadStringWithCURL(Nothing, ProxyCheckerSingleClass.WhatIsMyIPURL, proxyHost, port, ProxyType.HTTP, timeoutMs, 1, 1, 0).Trim()
        Return If(MM.GF.IsValidIP(s), s, String.Empty)
    End Function

End Class
