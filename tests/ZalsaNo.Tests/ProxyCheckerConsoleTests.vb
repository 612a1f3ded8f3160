Imports System.IO
Imports ZalsaNo

' The proxy checker's console tester (tools/ProxyTester, built beside ZalsaNo), through a live
' tinyproxy to a local page. (ProxyCheckerTests.vb holds the tests through frmProxyChecker.)
Public Class ProxyCheckerConsoleTests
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
