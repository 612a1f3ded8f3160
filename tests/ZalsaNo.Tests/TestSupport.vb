Imports System.IO
Imports System.Windows.Forms

''' <summary>What several test classes need: pumping the UI thread, free ports, helper processes.</summary>
Friend Module TestSupport
    ''' <summary>Pumps the UI thread for ms milliseconds, or until until() is true.</summary>
    Sub Pump(ms As Integer, Optional until As Func(Of Boolean) = Nothing)
        Dim sw = Stopwatch.StartNew()
        While sw.ElapsedMilliseconds < ms AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>Pumps the UI thread until done() is true, at most seconds.</summary>
    Sub Pump(done As Func(Of Boolean), Optional seconds As Integer = 20)
        Pump(seconds * 1000, done)
        Application.DoEvents()
    End Sub

    Function FindAll(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(FindAll(x)))
    End Function

    Function FreePort() As Integer
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
    End Function

    Function StartProcess(exe As String, args As String) As Process
        Dim p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .RedirectStandardInput = True})
        Threading.Thread.Sleep(500)
        Return p
    End Function

    Sub StopProcess(p As Process)
        Try
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(3000)
        Catch
        End Try
    End Sub

    ''' <summary>tinyproxy on 127.0.0.1:port in the foreground.</summary>
    Function StartTinyproxy(port As Integer) As Process
        Dim conf = Path.GetTempFileName
        File.WriteAllText(conf, "Port " & port & vbLf & "Listen 127.0.0.1" & vbLf & "Timeout 30" & vbLf & "Allow 127.0.0.1" & vbLf)
        Return StartProcess("tinyproxy", "-d -c " & conf)
    End Function

    Function StartMicrosocks(port As Integer) As Process
        Return StartProcess("microsocks", "-i 127.0.0.1 -p " & port)
    End Function

    ''' <summary>A page of twelve links to the server, the Normal test's custom test URL.</summary>
    Function LinksPage(server As TestHttpServer) As Byte()
        Return Text.Encoding.ASCII.GetBytes("<html>" & String.Concat(Enumerable.Range(1, 12).Select(Function(i) "<a href=""" & server.Url & "p" & i & """>p" & i & "</a>")) & "</html>")
    End Function
End Module
