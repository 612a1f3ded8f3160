' Stands in for the server of the online proxy lists the proxy checker downloads
' (ProxyHubSettings.WorkingProxyListOnlineLocation, WorkingProxyListOnlineVersionFile,
' WorkingProxyByUsersListOnlineVersionFile): serves the files of a folder (the encrypted list and
' the version numbers) on 127.0.0.1.
' Usage: ProxyListServer <folder> [port]; prints its base URL (http://127.0.0.1:port/) and serves
' GET /<file name> until its standard input closes.
Imports System.IO
Imports System.Net

Module ProxyListServer
    Sub Main(args As String())
        Dim folder = Path.GetFullPath(args(0))
        Dim port As Integer
        If args.Length < 2 OrElse Not Integer.TryParse(args(1), port) Then
            Dim t As New Sockets.TcpListener(IPAddress.Loopback, 0)
            t.Start() : port = CType(t.LocalEndpoint, IPEndPoint).Port : t.Stop()
        End If
        Dim http As New HttpListener
        http.Prefixes.Add("http://127.0.0.1:" & port & "/")
        http.Start()
        Console.WriteLine("http://127.0.0.1:" & port & "/")
        Console.Out.Flush()
        Dim serve As New Threading.Thread(
            Sub()
                Try
                    Do
                        Dim c = http.GetContext()
                        Dim f = Path.Combine(folder, Path.GetFileName(Uri.UnescapeDataString(c.Request.Url.AbsolutePath)))
                        If File.Exists(f) Then
                            Dim b = File.ReadAllBytes(f)
                            c.Response.ContentLength64 = b.Length
                            c.Response.OutputStream.Write(b, 0, b.Length)
                        Else
                            c.Response.StatusCode = 404
                        End If
                        c.Response.Close()
                    Loop
                Catch ' stopped
                End Try
            End Sub) With {.IsBackground = True}
        serve.Start()
        Console.In.ReadToEnd()
        http.Stop()
    End Sub
End Module
