Imports System.IO
Imports ZalsaNo
Imports ZalsaNo.MM.Updater

''' <summary>
''' The update-server stand-in on 127.0.0.1 offering version 9.9.9; curl reaches it for updates.example
''' through a .curlrc in CURL_HOME (connect-to and the test certificate), as README describes.
''' </summary>
Public NotInheritable Class UpdateServerFixture
    Implements IDisposable
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N"))
    Private ReadOnly server As Process
    Private ReadOnly oldCurlHome As String = Environment.GetEnvironmentVariable("CURL_HOME")

    Private Sub Run(exe As String, args As String)
        Dim p = Process.Start(New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardError = True, .WorkingDirectory = Dir})
        p.WaitForExit()
        If p.ExitCode <> 0 Then Throw New Exception(exe & ": " & p.StandardError.ReadToEnd())
    End Sub

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Run("openssl", "req -x509 -newkey rsa:2048 -nodes -keyout key.pem -out cert.pem -days 1 -subj /CN=updates.example -addext subjectAltName=DNS:updates.example")
        Run("openssl", "pkcs12 -export -legacy -inkey key.pem -in cert.pem -out cert.pfx -passout pass:")
        File.WriteAllText(Path.Combine(Dir, "ProxyMask-9.9.9.zip"), "update")
        Dim exe = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs", "UpdateServer", "bin", "Debug", "net48", "UpdateServer.exe"))
        server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ 0 9.9.9 ProxyMask-9.9.9.zip cert.pfx") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Dir})
        Dim port = server.StandardOutput.ReadLine().Split(":"c).Last().TrimEnd("/"c)
        File.WriteAllText(Path.Combine(Dir, ".curlrc"), "connect-to = updates.example:443:127.0.0.1:" & port & vbLf & "cacert = " & Path.Combine(Dir, "cert.pem") & vbLf)
        Environment.SetEnvironmentVariable("CURL_HOME", Dir)
    End Sub

    Public Sub StopServer()
        Try
            server.Kill()
            server.WaitForExit()
        Catch
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("CURL_HOME", oldCurlHome)
        StopServer()
    End Sub
End Class

Public Class UpdaterTests
    Implements IClassFixture(Of UpdateServerFixture)
    Private ReadOnly server As UpdateServerFixture

    Public Sub New(f As UpdateServerFixture)
        server = f
    End Sub

    ' The check the update menu makes (product name H.cor) against a server offering a newer version reads
    ' its product info; the new-version dialog then stops at a hidden string (GlobalNames.aneresinote).
    <Fact>
    Public Sub CheckForUpdates_NewerVersion_ReadsTheProductInfo()
        Dim err As Exception = Nothing
        Dim pi = New UpdateChecker(Nothing, H.cor, "1.0.0").TryGetNewProductInfo(err)
        Assert.Null(err)
        Assert.Equal("9.9.9", pi.Version)
        Assert.Equal("https://updates.example/ProxyMask-9.9.9.zip", pi.Download_URL)
    End Sub

    ' The same version on the server is no update: no product info and no error.
    <Fact>
    Public Sub CheckForUpdates_SameVersion_FindsNoUpdate()
        Dim err As Exception = Nothing
        Dim pi = New UpdateChecker(Nothing, "Proxy Mask", "9.9.9").TryGetNewProductInfo(err)
        Assert.Null(err)
        Assert.Null(pi)
    End Sub

    ' With the server gone, curl fails, the fallback download fails too, and the check reports the error.
    <Fact>
    Public Sub CheckForUpdates_ServerStopped_ReportsTheError()
        Dim other As New UpdateServerFixture()
        other.StopServer()
        Try
            Dim err As Exception = Nothing
            Dim pi = New UpdateChecker(Nothing, "Proxy Mask", "1.0.0").TryGetNewProductInfo(err)
            Assert.Null(pi)
            Assert.NotNull(err)
        Finally
            other.Dispose()
            Environment.SetEnvironmentVariable("CURL_HOME", server.Dir)
        End Try
    End Sub
End Class
