Imports System.IO
Imports ZalsaNo

' The proxy checker's console tester (tools/ProxyTester, built beside ZalsaNo), through a live
' tinyproxy to a local page. (ProxyCheckerTests.vb holds the tests through frmProxyChecker.)
Public Class ProxyCheckerConsoleTests
    Private Shared Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    Private Shared Function StartProcess(exe As String, args As String) As Process
        Dim p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .RedirectStandardInput = True})
        Threading.Thread.Sleep(500)
        Return p
    End Function

    Private Shared Sub StopProcess(p As Process)
        Try
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(3000)
        Catch
        End Try
    End Sub

    Private Shared Function StartTinyproxy(port As Integer) As Process
        Dim conf = Path.GetTempFileName
        File.WriteAllText(conf, "Port " & port & vbLf & "Listen 127.0.0.1" & vbLf & "Timeout 30" & vbLf & "Allow 127.0.0.1" & vbLf)
        Return StartProcess("tinyproxy", "-d -c " & conf)
    End Function

    Private Shared Function LinksPage(server As TestHttpServer) As Byte()
        Return Text.Encoding.ASCII.GetBytes("<html>" & String.Concat(Enumerable.Range(1, 12).Select(Function(i) "<a href=""" & server.Url & "p" & i & """>p" & i & "</a>")) & "</html>")
    End Function

    ' The console tester answers the tested ProxyItem for the ListOfProxyToCheck it reads.
    <Fact>
    Public Sub ConsoleTester_AnswersTheTestedProxy()
        Using server As New TestHttpServer
            server.Body = LinksPage(server)
            Dim port = FreePort()
            Dim proxy = StartTinyproxy(port)
            Try
                Dim job = Function(p As Integer)
                              Dim l As New ListOfProxyToCheck With {.ProxyChekingType = ProxyCheckerSingleClass.ProxyCheckType.Normal, .TimeOut = 5000, .CurlPath = "/usr/bin/curl",
                                  .TestURLCustom = server.Url & "page.html", .TestURLcustomLinkCount = 10,
                                  .Proxies = New List(Of ProxyItem) From {New ProxyItem With {.IPaddress = "127.0.0.1", .Port = p, .ProxyType = 8}}}
                              Dim t = StartProcess("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProxyTester.exe"))
                              t.StandardInput.WriteLine(MM.XMLx.Serialize2XMLStringUTF8(l))
                              Dim answer = MM.XMLx.DeserializeFromXMLStringUTF8(Of ProxyItem)(t.StandardOutput.ReadToEnd)
                              StopProcess(t)
                              Return answer.isWorking
                          End Function
                Assert.Equal(1, job(port))
                Assert.Equal(0, job(FreePort()))
            Finally
                StopProcess(proxy)
            End Try
        End Using
    End Sub

End Class
