' Stands in for the update server of MM.Updater.UpdateChecker (URltaslak, .../updater.ashx) and for
' the download it offers. Usage: UpdateServer <port> <version> <file> <certificate.pfx>
' It serves HTTPS on 127.0.0.1:<port> (0: a free port) with the certificate (PKCS#12, empty password;
' Mono reads only the legacy encryption, openssl pkcs12 -legacy) and first prints a line naming the port:
'   GET .../updater.ashx?p=<product>&v=<version>&... -> when <version> is newer than v, a ProductInfo
'     serialized with XmlSerializer as UTF-8 (the reply the checker looks for: "<ProductInfo");
'     otherwise an empty reply (no newer version).
'   GET /<file name> -> the bytes of <file> (ProductInfo.Download_URL points here).
' The program reaches it through curl's own settings, not its code (README: CURL_HOME with a .curlrc
' giving connect-to for the update host and the certificate as cacert).
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Threading

Module UpdateServer
    Dim Offered As Version, Download As IO.FileInfo, Cert As X509Certificate2

    Function Main(args As String()) As Integer
        If args.Length < 4 Then
            Console.Error.WriteLine("usage: UpdateServer <port> <version> <file> <certificate.pfx>")
            Return 2
        End If
        Offered = New Version(args(1))
        Download = New IO.FileInfo(args(2))
        Cert = New X509Certificate2(args(3), "")
        Dim l As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        l.Start()
        Console.WriteLine("Update server (stand-in) offers {0} ({1}) on https://127.0.0.1:{2}/", Offered, Download.Name, CType(l.LocalEndpoint, IPEndPoint).Port)
        Do
            Dim c = l.AcceptTcpClient()
            ThreadPool.QueueUserWorkItem(Sub() Serve(c))
        Loop
    End Function

    Sub Serve(c As TcpClient)
        Try
            Using s As New SslStream(c.GetStream())
                s.AuthenticateAsServer(Cert, False, SslProtocols.Tls12, False)
                ' The request head: request line and headers up to the empty line.
                Dim head As New StringBuilder, b(0) As Byte
                Do While Not head.ToString().EndsWith(vbCrLf & vbCrLf) AndAlso s.Read(b, 0, 1) = 1
                    head.Append(ChrW(b(0)))
                Loop
                Dim lines = head.ToString().Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                If lines.Length = 0 Then Return
                Console.WriteLine(lines(0))
                Dim target = lines(0).Split(" "c)(1)
                Dim host = (From h In lines Where h.StartsWith("Host:", StringComparison.OrdinalIgnoreCase) Select h.Substring(5).Trim()).FirstOrDefault()
                Dim path = target.Split("?"c)(0)
                If path.EndsWith("/updater.ashx", StringComparison.OrdinalIgnoreCase) Then
                    Dim q = Query(target)
                    Dim v As Version = Nothing
                    Dim body = If(q.ContainsKey("v") AndAlso Version.TryParse(q("v"), v) AndAlso Offered > v,
                                  Reply(If(q.ContainsKey("p"), q("p"), ""), "https://" & host & "/"), New Byte() {})
                    Send(s, "200 OK", "text/xml; charset=utf-8", body)
                ElseIf Uri.UnescapeDataString(path.TrimStart("/"c)) = Download.Name Then
                    Send(s, "200 OK", "application/octet-stream", IO.File.ReadAllBytes(Download.FullName))
                Else
                    Send(s, "404 Not Found", "text/plain", Encoding.ASCII.GetBytes("not found"))
                End If
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
        Finally
            c.Close()
        End Try
    End Sub

    Function Query(target As String) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim i = target.IndexOf("?"c)
        If i < 0 Then Return d
        For Each kv In target.Substring(i + 1).Split("&"c)
            Dim p = kv.Split({"="c}, 2)
            d(Uri.UnescapeDataString(p(0))) = If(p.Length > 1, Uri.UnescapeDataString(p(1).Replace("+", " ")), "")
        Next
        Return d
    End Function

    ''' <summary>The ProductInfo of the offered version and file, as XmlSerializer writes it in UTF-8.</summary>
    Function Reply(product As String, root As String) As Byte()
        Dim pi As New ProductInfo With {.Product_Name = product, .Version = Offered.ToString(),
            .UpdatedDate = Download.LastWriteTimeUtc.ToString("yyyy-MM-dd"),
            .Download_URL = root & Uri.EscapeDataString(Download.Name), .Product_Updatemode = 0,
            .WhatIsNew = New List(Of DataHolder) From {New DataHolder With {.Lang = "en", .Data = String.Format("{0} {1}: {2} ({3} bytes)", product, Offered, Download.Name, Download.Length)}},
            .HomePage = New List(Of DataHolder) From {New DataHolder With {.Lang = "en", .Data = root}}}
        Using ms As New IO.MemoryStream, w As New IO.StreamWriter(ms, New UTF8Encoding(False))
            Dim ser As New Xml.Serialization.XmlSerializer(GetType(ProductInfo))
            ser.Serialize(w, pi)
            Return ms.ToArray()
        End Using
    End Function

    Sub Send(s As IO.Stream, status As String, type As String, body As Byte())
        Dim h = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf &
            "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        s.Write(h, 0, h.Length)
        s.Write(body, 0, body.Length)
        s.Flush()
    End Sub
End Module

''' <summary>The fields of MM.Updater.ProductInfo (src/MM/Updater/Updater.vb), in its order.</summary>
Public Class ProductInfo
    Public Product_Name As String
    Public Version As String
    Public UpdatedDate As String
    Public Download_URL As String
    Public Product_Updatemode As Integer
    Public WhatIsNew As List(Of DataHolder)
    Public HomePage As List(Of DataHolder)
End Class

Public Class DataHolder
    Public Lang As String
    Public Data As String
End Class
