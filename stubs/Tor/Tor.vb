' Stands in for tor.exe and the Tor network behind it: reads tor's command line and torrc, prints the
' notice lines tor prints while it bootstraps, serves SOCKS4/4a/5 on SocksPort and HTTP CONNECT on
' HTTPTunnelPort by connecting directly to the requested host, and answers the control-protocol
' commands TorInstance sends on ControlPort.
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Module Tor
    Const Ver As String = "0.4.8.13"
    ReadOnly Conf As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
    ReadOnly Listeners As New List(Of TcpListener)
    Dim Cookie As Byte(), CookieFile As String, Socks As String = "", Phase As String = "PROGRESS=0 TAG=starting SUMMARY=""Starting"""

    Function Main(args As String()) As Integer
        ' Options as tor takes them: files (--defaults-torrc first, then -f), then "Option value"
        ' pairs on the command line, each source replacing the options it names.
        Dim files As New List(Of String), cmd As New List(Of String())
        For i = 0 To args.Length - 1
            Dim a = args(i).TrimStart("-"c), v = If(i + 1 < args.Length, args(i + 1), "")
            Select Case a.ToLowerInvariant()
                Case "version" : Console.WriteLine("Tor version " & Ver & ".") : Return 0
                Case "hash-password" : Console.WriteLine(S2K(Encoding.UTF8.GetBytes(v), Nothing)) : Return 0
                Case "ignore-missing-torrc", "allow-missing-torrc", "quiet", "hush" : Continue For
                Case "defaults-torrc" : files.Insert(0, v)
                Case "f", "torrc-file" : files.Add(v)
                Case Else : cmd.Add({a, v})
            End Select
            i += 1
        Next
        Log("Tor " & Ver & " (stand-in for tor and the Tor network) running on " & Environment.OSVersion.ToString() & ".")
        For Each f In files.Where(AddressOf IO.File.Exists)
            Merge(From l In IO.File.ReadAllLines(f) Let m = Regex.Match(l, "^\s*([^\s#]+)\s*([^#]*?)\s*(#.*)?$") Where m.Success Select {m.Groups(1).Value, Unquote(m.Groups(2).Value)})
            Log("Read configuration file """ & IO.Path.GetFullPath(f) & """.")
        Next
        Merge(cmd)
        Dim dd = Opt("DataDirectory")
        If dd IsNot Nothing Then IO.Directory.CreateDirectory(dd)
        If Opt("CookieAuthentication") = "1" Then
            Cookie = New Byte(31) {}
            RandomNumberGenerator.Create().GetBytes(Cookie)
            CookieFile = IO.Path.GetFullPath(IO.Path.Combine(If(dd, "."), "control_auth_cookie"))
            IO.File.WriteAllBytes(CookieFile, Cookie)
        End If
        Listen("SocksPort", "Socks", AddressOf ServeSocks, "9050")
        Listen("ControlPort", "Control", AddressOf ServeControl)
        Listen("HTTPTunnelPort", "HTTP tunnel", AddressOf ServeHttp)
        For Each p In {"0 starting:Starting", "5 conn:Connecting to a relay", "10 conn_done:Connected to a relay",
                       "14 handshake:Handshaking with a relay", "15 handshake_done:Handshake with a relay done",
                       "20 onehop_create:Establishing an encrypted directory connection",
                       "25 requesting_status:Asking for networkstatus consensus", "30 loading_status:Loading networkstatus consensus",
                       "40 loading_keys:Loading authority key certs", "45 requesting_descriptors:Asking for relay descriptors",
                       "50 loading_descriptors:Loading relay descriptors", "75 enough_dirinfo:Loaded enough directory info to build circuits",
                       "90 ap_handshake_done:Handshake finished with a relay to build circuits",
                       "95 circuit_create:Establishing a Tor circuit", "100 done:Done"}
            Dim m = Regex.Match(p, "(\d+) (\w+):(.*)")
            Phase = "PROGRESS=" & m.Groups(1).Value & " TAG=" & m.Groups(2).Value & " SUMMARY=""" & m.Groups(3).Value & """"
            Log("Bootstrapped " & m.Groups(1).Value & "% (" & m.Groups(2).Value & "): " & m.Groups(3).Value)
            Thread.Sleep(20)
        Next
        Thread.Sleep(Timeout.Infinite)
        Return 0
    End Function

    Sub Log(s As String, Optional level As String = "notice")
        Console.WriteLine(DateTime.Now.ToString("MMM dd HH:mm:ss.fff", CultureInfo.InvariantCulture) & " [" & level & "] " & s)
    End Sub

    Sub Merge(pairs As IEnumerable(Of String()))
        Dim d As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        For Each p In pairs
            If Not d.ContainsKey(p(0)) Then d(p(0)) = New List(Of String)
            d(p(0)).Add(p(1))
        Next
        For Each k In d.Keys : Conf(k) = d(k) : Next
    End Sub

    Function Opt(name As String) As String
        Return If(Conf.ContainsKey(name), Conf(name)(0), Nothing)
    End Function

    Function Unquote(s As String) As String
        Return If(s.StartsWith(""""), Regex.Replace(s.Substring(1, s.Length - 2), "\\(.)", "$1"), s)
    End Function

    Function Hex(b As Byte()) As String
        Return BitConverter.ToString(b).Replace("-", "")
    End Function

    Function Unhex(s As String) As Byte()
        Return Enumerable.Range(0, s.Length \ 2).Select(Function(i) Convert.ToByte(s.Substring(i * 2, 2), 16)).ToArray()
    End Function

    ''' <summary>tor's "16:" hash: OpenPGP iterated and salted S2K with SHA1, salt and count byte in front.</summary>
    Function S2K(secret As Byte(), hashed As String) As String
        Dim key = New Byte(8) {}
        If hashed Is Nothing Then
            RandomNumberGenerator.Create().GetBytes(key) : key(8) = 96
        Else
            key = Unhex(hashed.Substring(3, 18))
        End If
        Dim tmp = key.Take(8).Concat(secret).ToArray(), ms As New IO.MemoryStream
        Dim count = (16 + (key(8) And 15)) << ((key(8) >> 4) + 6)
        While count > 0
            ms.Write(tmp, 0, Math.Min(count, tmp.Length)) : count -= tmp.Length
        End While
        Return "16:" & Hex(key) & Hex(SHA1.Create().ComputeHash(ms.ToArray()))
    End Function

    Sub Go(a As Action)
        Dim t As New Thread(Sub()
                                Try
                                    a()
                                Catch
                                End Try
                            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Sub Listen(name As String, kind As String, serve As Action(Of TcpClient), Optional def As String = Nothing)
        For Each v In If(Conf.ContainsKey(name), Conf(name), New List(Of String) From {def})
            Dim p = If(v, "0").Split(" "c)(0), k = p.LastIndexOf(":"c)
            If p = "0" OrElse p = "" Then Continue For
            Dim ep As New IPEndPoint(If(k < 0, IPAddress.Loopback, IPAddress.Parse(p.Substring(0, k).Trim("["c, "]"c))), CInt(p.Substring(k + 1)))
            Log("Opening " & kind & " listener on " & ep.ToString())
            Dim l As New TcpListener(ep)
            Try
                l.Start() : Listeners.Add(l)
            Catch ex As SocketException
                Log("Could not bind to " & ep.ToString() & ": " & ex.Message & ". Is Tor already running?", "warn")
                Environment.Exit(1)
            End Try
            Log("Opened " & kind & " listener connection (ready) on " & ep.ToString())
            If kind = "Socks" Then Socks = (Socks & " """ & ep.ToString() & """").Trim()
            Go(Sub()
                   Do
                       Dim c = l.AcceptTcpClient()
                       Go(Sub()
                              Using c
                                  serve(c)
                              End Using
                          End Sub)
                   Loop
               End Sub)
        Next
    End Sub

    Function Read(s As IO.Stream, n As Integer) As Byte()
        Dim b = New Byte(n - 1) {}, i = 0
        While i < n
            Dim k = s.Read(b, i, n - i)
            If k <= 0 Then Throw New IO.EndOfStreamException()
            i += k
        End While
        Return b
    End Function

    Function ReadTo(s As IO.Stream, stopAt As String) As String
        Dim sb As New StringBuilder
        Do Until sb.Length >= stopAt.Length AndAlso sb.ToString(sb.Length - stopAt.Length, stopAt.Length) = stopAt
            sb.Append(ChrW(Read(s, 1)(0)))
        Loop
        Return sb.ToString(0, sb.Length - stopAt.Length)
    End Function

    ''' <summary>Connects to host:port (the stand-in's whole "circuit"), answers with reply(code) - 0 done,
    ''' 4 unreachable, 5 refused, 7 command not supported, as in SOCKS5 - then relays both ways.</summary>
    Sub Relay(c As TcpClient, host As String, port As Integer, connect As Boolean, reply As Func(Of Integer, Byte()))
        Dim t As TcpClient = Nothing, code = 7, s = c.GetStream()
        If connect Then
            Try
                t = New TcpClient(host, port) : code = 0
            Catch ex As SocketException
                code = If(ex.SocketErrorCode = SocketError.ConnectionRefused, 5, 4)
            End Try
        End If
        Dim r = reply(code)
        s.Write(r, 0, r.Length)
        If t Is Nothing Then Return
        Using t
            Dim back As New Thread(Sub() Pump(t, c))
            back.Start()
            Pump(c, t)
            back.Join()
        End Using
    End Sub

    Sub Pump(a As TcpClient, b As TcpClient)
        Try
            a.GetStream().CopyTo(b.GetStream())
            b.Client.Shutdown(SocketShutdown.Send)
        Catch
            a.Close() : b.Close()
        End Try
    End Sub

    Sub ServeSocks(c As TcpClient)
        Dim s = c.GetStream(), v = Read(s, 1)(0)
        If v = 4 Then
            Dim h = Read(s, 7), user = ReadTo(s, vbNullChar)
            Dim ip = String.Join(".", h.Skip(3)), host = If(ip.StartsWith("0.0.0.") AndAlso h(6) <> 0, ReadTo(s, vbNullChar), ip)
            Relay(c, host, h(1) * 256 + h(2), h(0) = 1, Function(e) New Byte() {0, If(e = 0, &H5A, &H5B), 0, 0, 0, 0, 0, 0})
        ElseIf v = 5 Then
            Dim m = Read(s, Read(s, 1)(0))
            Dim method As Byte = If(m.Contains(0), 0, If(m.Contains(2), 2, &HFF))
            s.Write(New Byte() {5, method}, 0, 2)
            If method = &HFF Then Return
            If method = 2 Then ' username/password: tor takes any, only to keep streams apart
                Read(s, 1) : Read(s, Read(s, 1)(0)) : Read(s, Read(s, 1)(0))
                s.Write(New Byte() {1, 0}, 0, 2)
            End If
            Dim r = Read(s, 4)
            Dim host = If(r(3) = 3, Encoding.ASCII.GetString(Read(s, Read(s, 1)(0))), New IPAddress(Read(s, If(r(3) = 4, 16, 4))).ToString())
            Dim p = Read(s, 2)
            Relay(c, host, p(0) * 256 + p(1), r(1) = 1, Function(e) New Byte() {5, CByte(e), 0, 1, 0, 0, 0, 0, 0, 0})
        End If
    End Sub

    Sub ServeHttp(c As TcpClient)
        Dim m = Regex.Match(ReadTo(c.GetStream(), vbCrLf & vbCrLf), "^(\S+) \[?(.+?)\]?:(\d+) ")
        Relay(c, m.Groups(2).Value, If(m.Success, CInt(m.Groups(3).Value), 0), m.Groups(1).Value = "CONNECT",
              Function(e) Encoding.ASCII.GetBytes(If(e = 0, "HTTP/1.0 200 OK", If(e = 7, "HTTP/1.0 405 Method Not Allowed", "HTTP/1.0 502 Bad Gateway")) & vbCrLf & vbCrLf))
    End Sub

    Sub ServeControl(c As TcpClient)
        Dim s = c.GetStream(), authed = False
        Do
            Dim line = ReadTo(s, vbLf).TrimEnd(ChrW(13)), sp = (line & " ").IndexOf(" "c)
            Dim cmd = line.Substring(0, sp), arg = line.Substring(Math.Min(sp + 1, line.Length)).Trim(), r As String, quit = False
            Select Case If(authed OrElse {"AUTHENTICATE", "PROTOCOLINFO", "QUIT"}.Contains(cmd.ToUpperInvariant()), cmd.ToUpperInvariant(), "")
                Case ""
                    r = "514 Authentication required." : quit = True
                Case "AUTHENTICATE"
                    authed = Auth(arg)
                    r = If(authed, "250 OK", "515 Authentication failed: " & If(Conf.ContainsKey("HashedControlPassword"), "Password did not match HashedControlPassword value from configuration", "Authentication cookie did not match expected value."))
                    quit = Not authed
                Case "PROTOCOLINFO"
                    r = "250-PROTOCOLINFO 1" & vbCrLf & "250-AUTH METHODS=" &
                        If(Cookie Is Nothing AndAlso Not Conf.ContainsKey("HashedControlPassword"), "NULL",
                           String.Join(",", If(Cookie Is Nothing, "", "COOKIE"), If(Conf.ContainsKey("HashedControlPassword"), "HASHEDPASSWORD", "")).Trim(","c) &
                           If(Cookie Is Nothing, "", " COOKIEFILE=""" & CookieFile.Replace("\", "\\") & """")) &
                        vbCrLf & "250-VERSION Tor=""" & Ver & """" & vbCrLf & "250 OK"
                Case "GETINFO"
                    r = GetInfo(arg)
                Case "SETCONF", "RESETCONF"
                    For Each m As Match In Regex.Matches(arg, "([^\s=]+)(?:=(""(?:[^""\\]|\\.)*""|\S*))?")
                        If m.Groups(2).Success Then Conf(m.Groups(1).Value) = New List(Of String) From {Unquote(m.Groups(2).Value)} Else Conf.Remove(m.Groups(1).Value)
                    Next
                    r = "250 OK"
                Case "SETEVENTS"
                    r = "250 OK"
                Case "SIGNAL"
                    r = If({"NEWNYM", "HALT", "SHUTDOWN"}.Contains(arg.ToUpperInvariant()), "250 OK", "552 Unrecognized signal code """ & arg & """")
                Case "QUIT"
                    r = "250 closing connection" : quit = True
                Case Else
                    r = "510 Unrecognized command """ & cmd & """"
            End Select
            Dim b = Encoding.ASCII.GetBytes(r & vbCrLf)
            s.Write(b, 0, b.Length)
            If r = "250 OK" AndAlso cmd.ToUpperInvariant() = "SIGNAL" AndAlso arg.ToUpperInvariant() <> "NEWNYM" Then
                Log(If(arg.ToUpperInvariant() = "HALT", "Catching signal TERM, exiting cleanly.", "Interrupt: exiting cleanly."))
                Listeners.ForEach(Sub(l) l.Stop())
                Environment.Exit(0)
            End If
            If quit Then Return
        Loop
    End Sub

    Function Auth(arg As String) As Boolean
        Dim hashes = If(Conf.ContainsKey("HashedControlPassword"), Conf("HashedControlPassword"), New List(Of String))
        If Cookie Is Nothing AndAlso hashes.Count = 0 Then Return True
        Try
            Dim b = If(arg.StartsWith(""""), Encoding.UTF8.GetBytes(Unquote(arg)), Unhex(arg))
            Return (Cookie IsNot Nothing AndAlso b.SequenceEqual(Cookie)) OrElse hashes.Any(Function(h) String.Equals(S2K(b, h), h, StringComparison.OrdinalIgnoreCase))
        Catch
            Return False
        End Try
    End Function

    Function GetInfo(arg As String) As String
        Dim sb As New StringBuilder
        For Each k In arg.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim v As String
            Select Case k.ToLowerInvariant()
                Case "version" : v = Ver
                Case "status/bootstrap-phase" : v = "NOTICE BOOTSTRAP " & Phase
                Case "status/circuit-established" : v = If(Phase.Contains("=done"), "1", "0")
                Case "net/listeners/socks" : v = Socks
                Case Else : Return "552 Unrecognized key """ & k & """"
            End Select
            sb.Append("250-" & k & "=" & v & vbCrLf)
        Next
        Return sb.ToString() & "250 OK"
    End Function
End Module
