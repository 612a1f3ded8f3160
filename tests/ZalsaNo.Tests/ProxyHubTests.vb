Imports System.Net
Imports System.Net.Sockets
Imports ZalsaNo
Imports ZalsaNo.ProxyHub

Public Class ProxyHubTests

    Private Shared Sub WaitForPort(port As Integer)
        Dim sw = Stopwatch.StartNew()
        Do
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException When sw.ElapsedMilliseconds < 5000
                Threading.Thread.Sleep(50)
            End Try
        Loop
    End Sub

    ''' <summary>curl through the proxy (-x proxyUrl); its process id and its output.</summary>
    Private Shared Function Curl(proxyUrl As String, url As String, ByRef pid As Integer) As String
        Dim p = Process.Start(New ProcessStartInfo("curl", "-s -m 10 -x " & proxyUrl & " " & url) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        pid = p.Id
        Dim o = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return o
    End Function

    ' The local proxy serves a request directly and tells its handler which process sent it.
    <Fact>
    Public Sub Listener_ServesARequestDirectly_AndNamesTheClientProcess()
        Using server As New TestHttpServer()
            Dim listener As New ProxyListener(IPAddress.Loopback, FreePort())
            Dim seenPid As Integer = -1
            AddHandler listener.BeforeRequest, Sub(l As ProxyListener, ByRef r As RequestInfo) seenPid = r.ProcessID
            listener.START_INTERNAL_SERVER()
            Try
                Dim pid As Integer
                Assert.Equal("hello from the test server", Curl("http://127.0.0.1:" & listener.ListenerPort, server.Url, pid))
                Assert.Equal(pid, seenPid)
            Finally
                listener.STOP_INTERNAL_SERVER()
            End Try
        End Using
    End Sub

    ' With an upstream chain left in Proxies, the request goes through it (microsocks, SOCKS5), and
    ' fails once that upstream is gone; a blocked request is refused.
    <Fact>
    Public Sub Listener_ForwardsThroughTheUpstreamChain_AndRefusesABlockedRequest()
        Using server As New TestHttpServer()
            Dim upPort = FreePort()
            Dim socks = Process.Start(New ProcessStartInfo("microsocks", "-i 127.0.0.1 -p " & upPort) With {.UseShellExecute = False})
            Dim listener As New ProxyListener(IPAddress.Loopback, FreePort())
            Dim block As Boolean = False
            AddHandler listener.BeforeRequest, Sub(l As ProxyListener, ByRef r As RequestInfo)
                                                   r.Proxies = New List(Of ProxyInfo) From {New ProxyInfo("127.0.0.1", upPort, ZalsaNo.ProxyHub.ProxyType.SOCKS5, False)}
                                                   r.BlockRequest = block
                                                End Sub
            listener.START_INTERNAL_SERVER()
            Try
                WaitForPort(upPort)
                Dim pid As Integer
                Dim proxy = "http://127.0.0.1:" & listener.ListenerPort
                Assert.Equal("hello from the test server", Curl(proxy, server.Url, pid))
                block = True
                Dim before = server.Requests
                Assert.NotEqual("hello from the test server", Curl(proxy, server.Url, pid))
                Assert.Equal(before, server.Requests)
                block = False
                socks.Kill()
                socks.WaitForExit()
                Assert.NotEqual("hello from the test server", Curl(proxy, server.Url, pid))
            Finally
                listener.STOP_INTERNAL_SERVER()
                If Not socks.HasExited Then socks.Kill()
            End Try
        End Using
    End Sub

    ' The system proxy: a backup, a proxy set, then the restore gives back what was there before.
    <Fact>
    Public Sub SystemProxy_BackupSetRestore_GivesBackThePreviousSetting()
        Dim before = WinINETProxyInfo.CreateFromNamedConnection("")
        Assert.True(ProxySettingsBackupRestore.BackUpProxySettingsToMemory())
        Try
            Assert.True(WinINETProxyInfo.CreateFromStrings("127.0.0.1:3999", "<local>").SetNamedConnection(""))
            Assert.Equal("127.0.0.1:3999", ProxyIE.GetCurrentProxy().ProxyServer)
        Finally
            Assert.True(ProxySettingsBackupRestore.RestoreProxySettingsFromMemory())
        End Try
        Dim after = WinINETProxyInfo.CreateFromNamedConnection("")
        Assert.Equal(before.ProxyServer, after.ProxyServer)
        Assert.Equal(before.Flags, after.Flags)
    End Sub

    ' Turning the system proxy off keeps the backup, so a restore puts the proxy back.
    <Fact>
    Public Sub SystemProxy_NoProxyThenRestore_GivesTheProxyBack()
        Dim before = WinINETProxyInfo.CreateFromNamedConnection("")
        Try
            Assert.True(WinINETProxyInfo.CreateFromStrings("127.0.0.1:3999", "<local>").SetNamedConnection(""))
            Assert.True(ProxySettingsBackupRestore.BackUpProxySettingsToMemory())
            Assert.True(ProxySettingsBackupRestore.SetToUseNoProxy())
            Assert.True(ProxySettingsBackupRestore.RestoreProxySettingsFromMemory())
            Assert.Equal("127.0.0.1:3999", ProxyIE.GetCurrentProxy().ProxyServer)
        Finally
            before.SetNamedConnection("")
        End Try
    End Sub
End Class
