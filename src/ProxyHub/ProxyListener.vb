Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Namespace ProxyHub

    ''' <summary>
    ''' A local proxy server on one address and port: HTTP clients (plain requests and CONNECT) and,
    ''' while Socks4ListenerEnabled, SOCKS4/4a/5 clients. Every request is shown to BeforeRequest,
    ''' then goes direct, through the chain the handler left in Proxies, or is refused. Host names
    ''' the listener itself must resolve go to BeforeDNSResolve (system DNS when nobody handles it).
    ''' </summary>
    Public Class ProxyListener
        Public Event BeforeRequest(listener As ProxyListener, ByRef request As RequestInfo)
        Public Event BeforeDNSResolve(ByRef e As BeforeDNSHolder)

        ''' <summary>Plain http requests are redirected to https, and CONNECT/SOCKS tunnels to any port
        ''' but 443 are refused, except as the DoNotForceToHTTPS... settings say.</summary>
        Public Property ForceToHTTPS As Boolean
        Public Property DoNotForceToHTTPSFor_ONION_Requests As Boolean
        Public Property DoNotForceToHTTPSFor_OCSP_Requests As Boolean
        ''' <summary>Requests that go direct (no upstream proxy) are not forced.</summary>
        Public Property DoNotForceToHTTPSForDirectConnections As Boolean
        Public Property Do_not_ForceToHTTPS_for_CONNECT_requests_to_IP_addresses As Boolean
        ''' <summary>OCSP requests (certificate status checks, plain http) are refused.</summary>
        Public Property Block_OCSP_Requests As Boolean
        Public Property Socks4ListenerEnabled As Boolean = True
        Public ReadOnly Property ListenerHost As String
        Public ReadOnly Property ListenerPort As Integer

        Private ReadOnly address As IPAddress
        Private server As TcpListener
        Private ReadOnly sockets As New HashSet(Of Socket)

        Public Sub New(address As IPAddress, port As Integer)
            Me.address = address
            _ListenerHost = address.ToString
            _ListenerPort = port
        End Sub

        Public Sub START_INTERNAL_SERVER()
            If server IsNot Nothing Then Return
            Dim s As New TcpListener(address, ListenerPort)
            s.Start()
            server = s
            Go(Sub()
                   Try
                       Do
                           Dim c = s.AcceptSocket()
                           Track(c, True)
                           Go(Sub() Serve(c))
                       Loop
                   Catch ' stopped
                   End Try
               End Sub)
        End Sub

        Public Sub STOP_INTERNAL_SERVER()
            If server IsNot Nothing Then server.Stop()
            server = Nothing
            FORCE_CLOSE_ALL_CLIENT_SOCKETS()
        End Sub

        ''' <summary>Ends every open client connection and its upstream connection.</summary>
        Public Sub FORCE_CLOSE_ALL_CLIENT_SOCKETS()
            SyncLock sockets
                For Each s In sockets
                    s.Close()
                Next
                sockets.Clear()
            End SyncLock
        End Sub

        Private Shared Sub Go(work As ThreadStart)
            Dim t As New Thread(work) With {.IsBackground = True}
            t.Start()
        End Sub

        Private Sub Track(s As Socket, add As Boolean)
            If s Is Nothing Then Return
            SyncLock sockets
                If add Then sockets.Add(s) Else sockets.Remove(s) : s.Close()
            End SyncLock
        End Sub

        Private Sub Serve(c As Socket)
            Dim up As Socket = Nothing
            Try
                Dim req As New RequestInfo With {.ProcessID = OwnerPID(c), .Proxies = New List(Of ProxyInfo)}
                Dim first = ReadByte(c)
                If (first = 4 OrElse first = 5) AndAlso Socks4ListenerEnabled Then
                    up = ServeSocks(c, first, req)
                Else
                    up = ServeHttp(c, first, req)
                End If
                If up IsNot Nothing Then Pipe(c, up)
            Catch
            Finally
                Track(up, False)
                Track(c, False)
            End Try
        End Sub

#Region "Clients"
        Private Function ServeHttp(c As Socket, first As Integer, req As RequestInfo) As Socket
            Dim lines = ReadHead(c, first).Split({vbCrLf}, StringSplitOptions.None)
            Dim rl = lines(0).Split(" "c)
            Dim hd As New RequestInfo.HeaderList
            For Each l In lines.Skip(1)
                Dim k = l.IndexOf(":"c)
                If k > 0 Then hd.Add(New KeyValuePair(Of String, String)(l.Substring(0, k).Trim, l.Substring(k + 1).Trim))
            Next
            req.Headers = hd
            Dim tunnel = String.Equals(rl(0), "CONNECT", StringComparison.OrdinalIgnoreCase)
            Dim path = rl(1), u As Uri = Nothing
            If Not tunnel AndAlso Uri.TryCreate(rl(1), UriKind.Absolute, u) Then
                req.Host = u.DnsSafeHost : req.Port = u.Port : path = u.PathAndQuery
            Else
                SplitHostPort(If(tunnel, rl(1), hd.header("Host")), If(tunnel, 443, 80), req)
            End If
            Dim ocsp = Not tunnel AndAlso (hd.header("Content-Type") & hd.header("Accept")).ToLowerInvariant.Contains("ocsp-re")
            Select Case Verdict(req, tunnel, ocsp)
                Case 403
                    Reply(c, "403 Forbidden")
                    Return Nothing
                Case 301
                    Reply(c, "301 Moved Permanently", "Location: https://" & HostPort(req.Host) & path & vbCrLf)
                    Return Nothing
            End Select
            ' A plain request to an HTTPS (HTTP proxy) last hop is handed to that proxy as it is.
            Dim hops = req.Proxies
            Dim fwd = Not tunnel AndAlso hops.Count > 0 AndAlso hops.Last.ProxyType = ProxyType.HTTPS
            Dim up As Socket
            Try
                up = If(fwd, Chain(hops.Take(hops.Count - 1).ToList, hops.Last.Hostname, hops.Last.Port, req), Chain(hops, req.Host, req.Port, req))
            Catch
                Reply(c, "502 Bad Gateway")
                Return Nothing
            End Try
            If tunnel Then
                Send(c, "HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
            Else
                Dim sb As New StringBuilder
                sb.Append(rl(0) & " " & If(fwd, "http://" & HostPort(req.Host, req.Port) & path, path) & " " & rl.Last & vbCrLf)
                For Each h In hd
                    If Not Dropped(h.Key) Then sb.Append(h.Key & ": " & h.Value & vbCrLf)
                Next
                Send(up, sb.Append("Connection: close" & vbCrLf & vbCrLf).ToString)
            End If
            Return up
        End Function

        Private Shared ReadOnly HopByHop As String() = {"keep-alive", "te", "trailer", "upgrade", "proxy-authorization", "proxy-authenticate"}
        Private Shared ReadOnly Leaks As String() = {"via", "forwarded", "x-forwarded-for", "x-forwarded-host", "x-forwarded-proto", "x-real-ip", "client-ip", "x-client-ip", "x-originating-ip", "true-client-ip", "from"}

        ''' <summary>True for a header that is not passed on.</summary>
        Private Shared Function Dropped(name As String) As Boolean
            name = name.ToLowerInvariant
            Return name = "connection" OrElse name = "proxy-connection" OrElse
                (Not GlobalSettings.AllowHopByHopHeaders AndAlso HopByHop.Contains(name)) OrElse
                (GlobalSettings.RemovePrivacyLeakHeaders AndAlso Leaks.Contains(name))
        End Function

        Private Function ServeSocks(c As Socket, ver As Integer, req As RequestInfo) As Socket
            Dim cmd As Integer
            If ver = 5 Then
                ReadBytes(c, ReadByte(c)) ' the offered methods: only "no authentication" is used
                Send(c, 5, 0)
                Dim h = ReadBytes(c, 4) ' ver, cmd, rsv, address type
                cmd = h(1)
                Select Case h(3)
                    Case 1 : req.Host = New IPAddress(ReadBytes(c, 4)).ToString
                    Case 4 : req.Host = New IPAddress(ReadBytes(c, 16)).ToString
                    Case Else : req.Host = Encoding.ASCII.GetString(ReadBytes(c, ReadByte(c)))
                End Select
                Dim p = ReadBytes(c, 2)
                req.Port = p(0) * 256 + p(1)
            Else
                Dim h = ReadBytes(c, 7) ' cmd, port, IPv4
                cmd = h(0)
                req.Port = h(1) * 256 + h(2)
                ReadZ(c) ' user id
                ' SOCKS4a: address 0.0.0.x (x > 0) and the host name after the user id
                req.Host = If(h(3) = 0 AndAlso h(4) = 0 AndAlso h(5) = 0 AndAlso h(6) <> 0, ReadZ(c), New IPAddress(h.Skip(3).ToArray).ToString)
            End If
            Dim up As Socket = Nothing, code = 7 ' command not supported
            If cmd = 1 Then
                code = If(Verdict(req, True, False) = 0, 0, 2)
                If code = 0 Then
                    Try
                        up = Chain(req.Proxies, req.Host, req.Port, req)
                    Catch
                        code = 5
                    End Try
                End If
            End If
            If ver = 5 Then Send(c, 5, code, 0, 1, 0, 0, 0, 0, 0, 0) Else Send(c, 0, If(code = 0, &H5A, &H5B), 0, 0, 0, 0, 0, 0)
            Return up
        End Function

        ''' <summary>Asks BeforeRequest, then applies the listener's rules: 0 = go, 403 = refuse,
        ''' 301 = send the client to https.</summary>
        Private Function Verdict(req As RequestInfo, tunnel As Boolean, ocsp As Boolean) As Integer
            RaiseEvent BeforeRequest(Me, req)
            If req.Proxies Is Nothing Then req.Proxies = New List(Of ProxyInfo)
            If req.BlockRequest OrElse (ocsp AndAlso Block_OCSP_Requests) Then Return 403
            Dim force = ForceToHTTPS AndAlso Not (DoNotForceToHTTPSForDirectConnections AndAlso req.Proxies.Count = 0) AndAlso
                Not (DoNotForceToHTTPSFor_ONION_Requests AndAlso req.Host.EndsWith(".onion", StringComparison.OrdinalIgnoreCase)) AndAlso
                Not (DoNotForceToHTTPSFor_OCSP_Requests AndAlso ocsp)
            If Not force Then Return 0
            If Not tunnel Then Return 301
            If req.Port = 443 OrElse (Do_not_ForceToHTTPS_for_CONNECT_requests_to_IP_addresses AndAlso IPAddress.TryParse(req.Host, Nothing)) Then Return 0
            Return 403
        End Function
#End Region

#Region "Upstream"
        ''' <summary>Connects to host:port directly, or through the hops in order: the listener
        ''' connects to the first hop and asks each hop for the next one, the last for host:port.</summary>
        Private Function Chain(hops As List(Of ProxyInfo), host As String, port As Integer, req As RequestInfo) As Socket
            Dim s As Socket = Nothing
            Try
                Dim first = If(hops.Count = 0, Resolve(host, req), Resolve(hops(0).Hostname, req))
                s = New Socket(first.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
                Track(s, True)
                s.Connect(first, If(hops.Count = 0, port, hops(0).Port))
                For i = 0 To hops.Count - 1
                    Dim nh = If(i < hops.Count - 1, hops(i + 1).Hostname, host), np = If(i < hops.Count - 1, hops(i + 1).Port, port)
                    If hops(i).ResolveHostnamesLocally Then nh = Resolve(nh, req).ToString
                    Handshake(s, hops(i).ProxyType, nh, np)
                Next
                Return s
            Catch
                Track(s, False)
                Throw
            End Try
        End Function

        Private Shared Sub Handshake(s As Socket, type As ProxyType, host As String, port As Integer)
            Dim ip As IPAddress = Nothing, isIP = IPAddress.TryParse(host, ip)
            Dim m As New List(Of Byte)
            Select Case type
                Case ProxyType.SOCKS5
                    Send(s, 5, 1, 0)
                    If ReadBytes(s, 2)(1) <> 0 Then Throw New IOException("SOCKS5 authentication refused")
                    m.AddRange(New Byte() {5, 1, 0})
                    If isIP Then
                        m.Add(If(ip.AddressFamily = AddressFamily.InterNetworkV6, 4, 1))
                        m.AddRange(ip.GetAddressBytes)
                    Else
                        m.Add(3) : m.Add(CByte(host.Length)) : m.AddRange(Encoding.ASCII.GetBytes(host))
                    End If
                    m.Add(CByte(port >> 8)) : m.Add(CByte(port And 255))
                    s.Send(m.ToArray)
                    Dim r = ReadBytes(s, 4)
                    If r(1) <> 0 Then Throw New IOException("SOCKS5 error " & r(1))
                    ReadBytes(s, If(r(3) = 1, 4, If(r(3) = 4, 16, ReadByte(s))) + 2)
                Case ProxyType.SOCKS4
                    m.AddRange(New Byte() {4, 1, CByte(port >> 8), CByte(port And 255)})
                    m.AddRange(If(isIP, ip.GetAddressBytes, New Byte() {0, 0, 0, 1}))
                    m.Add(0)
                    If Not isIP Then m.AddRange(Encoding.ASCII.GetBytes(host & vbNullChar))
                    s.Send(m.ToArray)
                    If ReadBytes(s, 8)(1) <> &H5A Then Throw New IOException("SOCKS4 request refused")
                Case Else
                    Dim hp = HostPort(host, port)
                    Send(s, "CONNECT " & hp & " HTTP/1.1" & vbCrLf & "Host: " & hp & vbCrLf & vbCrLf)
                    If Not ReadHead(s, -1).Split(" "c)(1).StartsWith("2") Then Throw New IOException("CONNECT refused")
            End Select
        End Sub

        ''' <summary>An address literal as it is; a name through BeforeDNSResolve, or the system's
        ''' resolver when no one handles that event. IPv4 is preferred.</summary>
        Private Function Resolve(host As String, req As RequestInfo) As IPAddress
            Dim ip As IPAddress = Nothing
            If IPAddress.TryParse(host, ip) Then Return ip
            Dim e As New BeforeDNSHolder With {.HostName = host, .ClientProcessPID = req.ProcessID}
            If BeforeDNSResolveEvent Is Nothing Then e.Results = Dns.GetHostAddresses(host) Else RaiseEvent BeforeDNSResolve(e)
            If e.Results Is Nothing OrElse e.Results.Length = 0 Then Throw New SocketException(11001)
            Return If(e.Results.FirstOrDefault(Function(a) a.AddressFamily = AddressFamily.InterNetwork), e.Results(0))
        End Function
#End Region

#Region "Sockets"
        ''' <summary>Copies both ways until both sides are done; a side that ends its sending ends
        ''' the other side's receiving.</summary>
        Private Shared Sub Pipe(a As Socket, b As Socket)
            Dim t As New Thread(Sub() Pump(b, a)) With {.IsBackground = True}
            t.Start()
            Pump(a, b)
            t.Join()
        End Sub

        Private Shared Sub Pump(src As Socket, dst As Socket)
            Dim buf(16383) As Byte
            Try
                Do
                    Dim n = src.Receive(buf)
                    If n <= 0 Then Exit Do
                    dst.Send(buf, n, SocketFlags.None)
                Loop
                dst.Shutdown(SocketShutdown.Send)
            Catch
                src.Close()
                dst.Close()
            End Try
        End Sub

        Private Shared Sub Reply(c As Socket, status As String, Optional headers As String = "")
            Send(c, "HTTP/1.1 " & status & vbCrLf & headers & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        End Sub

        Private Shared Sub Send(s As Socket, text As String)
            s.Send(Encoding.ASCII.GetBytes(text))
        End Sub

        Private Shared Sub Send(s As Socket, ParamArray b As Byte())
            s.Send(b)
        End Sub

        Private Shared Function ReadByte(s As Socket) As Integer
            Dim b(0) As Byte
            If s.Receive(b) <> 1 Then Throw New IOException("connection closed")
            Return b(0)
        End Function

        Private Shared Function ReadBytes(s As Socket, n As Integer) As Byte()
            Dim b(n - 1) As Byte, got = 0
            While got < n
                Dim r = s.Receive(b, got, n - got, SocketFlags.None)
                If r <= 0 Then Throw New IOException("connection closed")
                got += r
            End While
            Return b
        End Function

        ''' <summary>A zero-terminated string.</summary>
        Private Shared Function ReadZ(s As Socket) As String
            Dim sb As New StringBuilder
            Do
                Dim b = ReadByte(s)
                If b = 0 Then Return sb.ToString
                sb.Append(ChrW(b))
            Loop
        End Function

        ''' <summary>An HTTP head up to the empty line (not included); first = a byte already read, or -1.</summary>
        Private Shared Function ReadHead(s As Socket, first As Integer) As String
            Dim sb As New StringBuilder
            If first >= 0 Then sb.Append(ChrW(first))
            Do Until sb.Length >= 4 AndAlso sb.ToString(sb.Length - 4, 4) = vbCrLf & vbCrLf
                If sb.Length > 65536 Then Throw New IOException("request head too long")
                sb.Append(ChrW(ReadByte(s)))
            Loop
            Return sb.ToString(0, sb.Length - 4)
        End Function

        Private Shared Function HostPort(host As String, Optional port As Integer = 0) As String
            Return If(host.Contains(":"), "[" & host & "]", host) & If(port > 0, ":" & port, "")
        End Function

        ''' <summary>"host", "host:port" or "[v6]:port".</summary>
        Private Shared Sub SplitHostPort(hp As String, defaultPort As Integer, req As RequestInfo)
            Dim k = hp.LastIndexOf(":"c)
            If k > 0 AndAlso k > hp.LastIndexOf("]"c) Then
                req.Host = hp.Substring(0, k).Trim("["c, "]"c) : req.Port = CInt(hp.Substring(k + 1))
            Else
                req.Host = hp.Trim("["c, "]"c) : req.Port = defaultPort
            End If
        End Sub
#End Region

#Region "Owner process of a client connection"
        ''' <summary>The process that owns the client's end of the connection, as the system reports
        ''' it: on Linux the socket's inode from /proc/net/tcp(6) and the process whose /proc/pid/fd
        ''' links to it; on Windows the owner in the TCP table of the IP Helper API. 0 when not found.</summary>
        Private Shared Function OwnerPID(c As Socket) As Integer
            Try
                Dim client = CType(c.RemoteEndPoint, IPEndPoint), local = CType(c.LocalEndPoint, IPEndPoint)
                If Environment.OSVersion.Platform <> PlatformID.Unix Then Return WindowsOwnerPID(client)
                Dim key = ProcHex(client) & " " & ProcHex(local)
                For Each f In {"/proc/net/tcp", "/proc/net/tcp6"}
                    For Each l In File.ReadLines(f).Skip(1)
                        Dim p = l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                        If String.Equals(p(1) & " " & p(2), key, StringComparison.OrdinalIgnoreCase) Then Return InodeOwner("socket:[" & p(9) & "]")
                    Next
                Next
            Catch
            End Try
            Return 0
        End Function

        ''' <summary>An endpoint as /proc/net/tcp prints it: each 32-bit word of the address in host
        ''' (little-endian) order, then the port, all in hex.</summary>
        Private Shared Function ProcHex(ep As IPEndPoint) As String
            Dim b = ep.Address.GetAddressBytes, sb As New StringBuilder
            For i = 0 To b.Length - 1
                sb.Append(b(i - i Mod 4 + 3 - i Mod 4).ToString("X2"))
            Next
            Return sb.ToString & ":" & ep.Port.ToString("X4")
        End Function

        Private Shared Function InodeOwner(link As String) As Integer
            Dim buf(255) As Byte
            For Each d In Directory.GetDirectories("/proc")
                Dim pid As Integer
                If Not Integer.TryParse(Path.GetFileName(d), pid) Then Continue For
                Try
                    For Each f In Directory.GetFileSystemEntries(d & "/fd")
                        Dim n = readlink(f, buf, New IntPtr(buf.Length)).ToInt32
                        If n > 0 AndAlso Encoding.ASCII.GetString(buf, 0, n) = link Then Return pid
                    Next
                Catch ' another user's process
                End Try
            Next
            Return 0
        End Function

        <DllImport("libc", SetLastError:=True)>
        Private Shared Function readlink(path As String, buf As Byte(), size As IntPtr) As IntPtr
        End Function

        <DllImport("iphlpapi.dll")>
        Private Shared Function GetExtendedTcpTable(table As IntPtr, ByRef size As Integer, sorted As Boolean, af As Integer, tableClass As Integer, reserved As Integer) As Integer
        End Function

        ''' <summary>TCP_TABLE_OWNER_PID_ALL (5) for IPv4: rows of state, local address, local port,
        ''' remote address, remote port, owner pid.</summary>
        Private Shared Function WindowsOwnerPID(client As IPEndPoint) As Integer
            Dim size = 0
            GetExtendedTcpTable(IntPtr.Zero, size, False, 2, 5, 0)
            Dim t = Marshal.AllocHGlobal(size)
            Try
                If GetExtendedTcpTable(t, size, False, 2, 5, 0) <> 0 Then Return 0
                Dim addr = BitConverter.ToInt32(If(client.Address.IsIPv4MappedToIPv6, client.Address.MapToIPv4, client.Address).GetAddressBytes, 0), port = ((client.Port And 255) << 8) Or (client.Port >> 8)
                For i = 0 To Marshal.ReadInt32(t) - 1
                    Dim r = IntPtr.Add(t, 4 + i * 24)
                    If Marshal.ReadInt32(r, 4) = addr AndAlso (Marshal.ReadInt32(r, 8) And &HFFFF) = port Then Return Marshal.ReadInt32(r, 20)
                Next
            Finally
                Marshal.FreeHGlobal(t)
            End Try
            Return 0
        End Function
#End Region
    End Class

End Namespace
