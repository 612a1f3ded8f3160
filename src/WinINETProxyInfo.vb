Imports System.Net
Imports System.Runtime.InteropServices
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' The proxy settings of one connection where WinINET keeps them, in the current user's Internet
''' Settings key: the LAN connection (name "") in the values ProxyEnable, ProxyServer, ProxyOverride and
''' AutoConfigURL, mirrored in Connections\DefaultConnectionSettings; a dial-up or VPN connection in
''' Connections\&lt;name&gt; (the binary per-connection layout). After a change WinINET is told through
''' InternetSetOption; where wininet.dll is missing (Mono) the registry is all there is.
''' </summary>
<Serializable> Public Class WinINETProxyInfo
    Friend Const InternetSettingsKey As String = "Software\Microsoft\Windows\CurrentVersion\Internet Settings"

    ''' <summary>PROXY_TYPE_ flags: 1 direct, 2 proxy server, 4 auto-config URL, 8 auto-detect.</summary>
    Public Property Flags As Integer = 1
    ''' <summary>"host:port" for all protocols, or "http=host:port;https=host:port;socks=host:port".</summary>
    Public Property ProxyServer As String = ""
    Public Property ProxyBypass As String = ""
    Public Property AutoConfigURL As String = ""

    Public ReadOnly Property isProxiesSpecified As Boolean
        Get
            Return (Flags And 2) <> 0 AndAlso Not String.IsNullOrEmpty(ProxyServer)
        End Get
    End Property
    Public ReadOnly Property HttpProxy As String
        Get
            Return Server("http")
        End Get
    End Property
    Public ReadOnly Property HttpsProxy As String
        Get
            Return Server("https")
        End Get
    End Property
    Public ReadOnly Property SocksProxy As String
        Get
            Return Server("socks")
        End Get
    End Property

    ''' <summary>The server for one protocol; a server named without protocol serves all but socks.</summary>
    Private Function Server(protocol As String) As String
        Dim s = If(ProxyServer, "")
        If Not s.Contains("=") Then Return If(protocol = "socks", "", s)
        For Each part In s.Split(";"c)
            Dim kv = part.Split("="c)
            If kv.Length = 2 AndAlso String.Equals(kv(0).Trim, protocol, StringComparison.OrdinalIgnoreCase) Then Return kv(1).Trim
        Next
        Return ""
    End Function

    ''' <summary>The settings of the named connection ("" = LAN); direct when none are stored.</summary>
    Public Shared Function CreateFromNamedConnection(connectionName As String) As WinINETProxyInfo
        Dim r As New WinINETProxyInfo
        r.Load(connectionName)
        Return r
    End Function

    ''' <summary>Settings that use proxyServer, except for the hosts in bypassList (";"-separated).</summary>
    Public Shared Function CreateFromStrings(proxyServer As String, bypassList As String) As WinINETProxyInfo
        Return New WinINETProxyInfo With {.Flags = 3, .ProxyServer = proxyServer, .ProxyBypass = bypassList}
    End Function

    Protected Sub Load(connectionName As String)
        Using k = Registry.CurrentUser.OpenSubKey(InternetSettingsKey)
            If k Is Nothing Then Return
            If String.IsNullOrEmpty(connectionName) Then
                Flags = If(CInt(k.GetValue("ProxyEnable", 0)) <> 0, 3, 1)
                ProxyServer = CStr(k.GetValue("ProxyServer", ""))
                ProxyBypass = CStr(k.GetValue("ProxyOverride", ""))
                AutoConfigURL = CStr(k.GetValue("AutoConfigURL", ""))
                If AutoConfigURL <> "" Then Flags = Flags Or 4
                Return
            End If
            Using c = k.OpenSubKey("Connections")
                Dim b = TryCast(c?.GetValue(connectionName), Byte())
                If b Is Nothing Then Return
                ' version, counter, flags, then three (length, ASCII text): server, bypass, auto-config URL
                Flags = BitConverter.ToInt32(b, 8)
                Dim p = 12, s(2) As String
                For i = 0 To 2
                    Dim n = BitConverter.ToInt32(b, p)
                    s(i) = Encoding.ASCII.GetString(b, p + 4, n)
                    p += 4 + n
                Next
                ProxyServer = s(0) : ProxyBypass = s(1) : AutoConfigURL = s(2)
            End Using
        End Using
    End Sub

    ''' <summary>Stores these settings as the named connection's ("" = LAN) and tells WinINET.</summary>
    Public Function SetNamedConnection(connectionName As String) As Boolean
        Dim ms As New IO.MemoryStream, w As New IO.BinaryWriter(ms)
        w.Write(&H46) : w.Write(0) : w.Write(Flags)
        For Each s In {ProxyServer, ProxyBypass, AutoConfigURL}
            Dim b = Encoding.ASCII.GetBytes(If(s, ""))
            w.Write(b.Length) : w.Write(b)
        Next
        w.Write(New Byte(31) {})
        Using k = Registry.CurrentUser.CreateSubKey(InternetSettingsKey), c = k.CreateSubKey("Connections")
            If String.IsNullOrEmpty(connectionName) Then
                k.SetValue("ProxyEnable", If((Flags And 2) <> 0, 1, 0), RegistryValueKind.DWord)
                k.SetValue("ProxyServer", If(ProxyServer, ""))
                k.SetValue("ProxyOverride", If(ProxyBypass, ""))
                If (Flags And 4) <> 0 AndAlso Not String.IsNullOrEmpty(AutoConfigURL) Then k.SetValue("AutoConfigURL", AutoConfigURL) Else k.DeleteValue("AutoConfigURL", False)
                connectionName = "DefaultConnectionSettings"
            End If
            c.SetValue(connectionName, ms.ToArray, RegistryValueKind.Binary)
        End Using
        Try ' INTERNET_OPTION_SETTINGS_CHANGED, INTERNET_OPTION_REFRESH
            InternetSetOption(IntPtr.Zero, 39, IntPtr.Zero, 0)
            InternetSetOption(IntPtr.Zero, 37, IntPtr.Zero, 0)
        Catch ' no wininet
        End Try
        Return True
    End Function

    ''' <summary>Puts these settings back on the named connection.</summary>
    Public Function SetToUseProxy(connectionName As String) As Boolean
        Return SetNamedConnection(connectionName)
    End Function

    ''' <summary>The named connection goes direct (no proxy server, no auto-config); the bypass list stays.</summary>
    Public Function Reset2NoProxy(connectionName As String) As Boolean
        Return New WinINETProxyInfo With {.ProxyBypass = ProxyBypass}.SetNamedConnection(connectionName)
    End Function

    <DllImport("wininet.dll", SetLastError:=True)>
    Private Shared Function InternetSetOption(hInternet As IntPtr, dwOption As Integer, buffer As IntPtr, length As Integer) As Boolean
    End Function
End Class

''' <summary>The system proxy as Internet Explorer reads it: the LAN settings.</summary>
Public Class ProxyIE
    Inherits WinINETProxyInfo

    ''' <summary>The ProxyEnable value: 1 when a proxy server is in use, else 0.</summary>
    Public ReadOnly Property ProxyEnable As Integer
        Get
            Return If((Flags And 2) <> 0, 1, 0)
        End Get
    End Property
    Public ReadOnly Property isProxyEnabled As Boolean
        Get
            Return ProxyEnable <> 0
        End Get
    End Property

    Public Shared Function GetCurrentProxy() As ProxyIE
        Dim r As New ProxyIE
        r.Load("")
        Return r
    End Function

    ''' <summary>The IE proxy (its HTTP server and bypass list), Nothing when none is in use.</summary>
    Public Shared Function GetIEProxy() As IWebProxy
        Dim c = GetCurrentProxy()
        If Not c.isProxiesSpecified Then Return Nothing
        Dim bypass = c.ProxyBypass.Split(";"c).Where(Function(h) h <> "" AndAlso h <> "<local>")
        Return New WebProxy(c.HttpProxy, c.ProxyBypass.Contains("<local>"), bypass.Select(Function(h) System.Text.RegularExpressions.Regex.Escape(h).Replace("\*", ".*")).ToArray)
    End Function

    ''' <summary>The proxy the framework takes for this system (IE settings and auto-detect on
    ''' Windows, the proxy environment variables under Mono).</summary>
    Public Shared Function GetSystemProxy() As IWebProxy
        Return WebRequest.GetSystemWebProxy()
    End Function
End Class
