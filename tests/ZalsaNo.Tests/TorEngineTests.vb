Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports ZalsaNo

''' <summary>
''' A temporary roaming folder for the Tor engine: under Mono the per-user data folder is XDG_CONFIG_HOME,
''' which must point there before TorManager first computes its paths. A run that already set it to a
''' temporary folder (e.g. .ci/run) keeps it; otherwise a fresh one is made and removed at the end.
''' </summary>
Public Class TorRoamingFixture
    Implements IDisposable
    Public ReadOnly Home As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly Made As Boolean

    Public Sub New()
        If String.IsNullOrEmpty(Home) OrElse Not Home.StartsWith(Path.GetTempPath().TrimEnd("/"c)) Then
            Home = Path.Combine(Path.GetTempPath(), "torengine-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(Home)
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home)
            Made = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        TorManager.StopAllTorInstances()
        Try
            If Made Then Directory.Delete(Home, True)
        Catch
        End Try
    End Sub
End Class

Public Class TorEngineTests
    Implements IClassFixture(Of TorRoamingFixture)

    Private ReadOnly Fx As TorRoamingFixture
    Private ReadOnly Log As New ConcurrentQueue(Of String)

    Public Sub New(fx As TorRoamingFixture)
        Me.Fx = fx
    End Sub

    Private Function Start(name As String, Optional password As String = "", Optional countries As String = "",
                           Optional bridges As String = "", Optional nodes As TorSettings.NodesType = TorSettings.NodesType.Auto,
                           Optional strict As Boolean = False) As TorInstance
        Dim ocx As New TorProxyOcx With {.meFriendlyName = name}
        Return TorManager.CreateTorInstance(ocx, Sub(s, r, e) Log.Enqueue(r), Sub(s, v, c)
                                                                              End Sub,
                                            TorSettings.LogMode.LogNotice, countries, bridges, nodes, password, True, strict)
    End Function

    Private Shared Function DataDir(name As String) As String
        Return Path.Combine(TorManager.TorRoamingPath, name, fs.appNames.data_directory)
    End Function

    <Fact>
    Public Sub CreateTorInstance_FromTempRoamingFolder_UnpacksStartsAndReportsReady()
        Assert.StartsWith(Fx.Home, TorManager.TorRoamingPath)
        Dim ti = Start(fs.appNames.tor1_browser, "secret")
        Try
            Assert.True(File.Exists(TorManager.TorRoamingPath & fs.appNames.tor_exe))
            Assert.True(ti.isTorControllerReady)
            Assert.False(ti.TorProcess.HasExited)
            Assert.Contains(Log, Function(l) l IsNot Nothing AndAlso l.Contains("Bootstrapped 100%"))
            Assert.True(TorManager.GetTORversion() > New Version(fs.appNames.lowest_tor_version))
        Finally
            TorManager.StopTorInstances(fs.appNames.tor1_browser)
        End Try
    End Sub

    <Fact>
    Public Sub SocksPort_CarriesRequestToLocalHttpServer()
        Dim web As New TcpListener(IPAddress.Loopback, 0)
        web.Start()
        Dim port = CType(web.LocalEndpoint, IPEndPoint).Port
        Dim served = Threading.Tasks.Task.Run(Sub()
                                                  Using c = web.AcceptTcpClient(), s = c.GetStream()
                                                      Dim b(4095) As Byte
                                                      s.Read(b, 0, b.Length)
                                                      Dim r = Encoding.ASCII.GetBytes("HTTP/1.0 200 OK" & vbCrLf & vbCrLf & "hello through tor")
                                                      s.Write(r, 0, r.Length)
                                                  End Using
                                              End Sub)
        Dim ti = Start(fs.appNames.tor2_browser)
        Try
            Using c As New TcpClient("127.0.0.1", ti.TorPort), s = c.GetStream()
                s.ReadTimeout = 10000
                ' SOCKS5: no authentication, then CONNECT to 127.0.0.1:port.
                s.Write({5, 1, 0}, 0, 3)
                Dim b(9) As Byte
                Assert.Equal(2, s.Read(b, 0, 2))
                s.Write({5, 1, 0, 1, 127, 0, 0, 1, CByte(port >> 8), CByte(port And 255)}, 0, 10)
                s.Read(b, 0, 10)
                Assert.Equal(0, CInt(b(1)))
                Dim req = Encoding.ASCII.GetBytes("GET / HTTP/1.0" & vbCrLf & vbCrLf)
                s.Write(req, 0, req.Length)
                Assert.Contains("hello through tor", New StreamReader(s).ReadToEnd())
            End Using
            Assert.True(served.Wait(5000))
        Finally
            web.Stop()
            TorManager.StopTorInstances(fs.appNames.tor2_browser)
        End Try
    End Sub

    <Fact>
    Public Sub NewIdentity_IsAcceptedByControlPort()
        Dim ti = Start(fs.appNames.tor3_browser, "secret")
        Try
            Dim resp As String = Nothing
            Assert.True(ti.NewIdentity(resp))
            Assert.Contains("250 OK", resp)
        Finally
            TorManager.StopTorInstances(fs.appNames.tor3_browser)
        End Try
    End Sub

    <Fact>
    Public Sub StopTorInstances_EndsTheTorProcess_AndItsDataFolderCanBeDeleted()
        Dim ti = Start(fs.appNames.tor4_browser)
        Dim p = ti.TorProcess
        TorManager.StopTorInstances(fs.appNames.tor4_browser)
        Assert.True(p.WaitForExit(5000))
        Assert.True(ti.isDisposed)
        TorManager.DeleteTorDataFolder(fs.appNames.tor4_browser)
        Assert.False(Directory.Exists(DataDir(fs.appNames.tor4_browser)))
    End Sub

    ' The torrc of a started instance holds the password hash; a controller with another password
    ' is refused and StartTor fails with the control port's refusal.
    <Fact>
    Public Sub WrongControlPassword_IsRefused()
        Start(fs.appNames.tor5_browser, "secret")
        TorManager.StopTorInstances(fs.appNames.tor5_browser)
        Dim dd = DataDir(fs.appNames.tor5_browser)
        Using wrong As New TorInstance(TorManager.TorRoamingPath, dd, New TorSettings With {.Password = "wrong", .TorrcFolder = dd})
            Assert.False(wrong.StartTor(TorManager.GetDefaultPorts(fs.appNames.tor5_browser).TorSocks5Port))
            Assert.Equal(MaskShared.LangHelper.aS, wrong.Err.Message)
        End Using
    End Sub

    ' Countries, bridges and custom settings end up in the instance's torrc; a custom line whose
    ' option the engine already writes, and Tor's internal __ options, are left out.
    <Fact>
    Public Sub Torrc_HoldsCountriesBridgesAndCustomSettings()
        Dim name = fs.appNames.tor6_browser
        File.WriteAllText(TorManager.Torrc_Custom_Settings_File_Path(name),
                          "MaxCircuitDirtiness 600" & vbCrLf & "Log debug stdout" & vbCrLf & "__DisablePredictedCircuits 1" & vbCrLf)
        Dim bridge = "obfs4 192.0.2.10:443 0123456789ABCDEF0123456789ABCDEF01234567 cert=abc iat-mode=0"
        Start(name, "", "{DE},{FR}", bridge & cu.CODE_push_Special_Split_String & "198.51.100.7:9001", TorSettings.NodesType.ExitNodes, True)
        TorManager.StopTorInstances(name)
        Dim torrc = File.ReadAllLines(Path.Combine(DataDir(name), fs.appNames.Temp_torrc_Filename))
        For Each l In {"ExitNodes {de},{fr}", "StrictNodes 1", "Bridge " & bridge, "Bridge 198.51.100.7:9001", "UseBridges 1",
                       "ClientTransportPlugin obfs4 exec PluggableTransports\obfs4proxy.exe", "MaxCircuitDirtiness 600",
                       "Log err notice stdout", "DataDirectory " & DataDir(name)}
            Assert.Contains(l, torrc)
        Next
        Assert.DoesNotContain("Log debug stdout", torrc)
        Assert.DoesNotContain(torrc, Function(l) l.StartsWith("__"))
        Assert.Contains(torrc, Function(l) l.StartsWith("HTTPTunnelPort "))
    End Sub

    <Fact>
    Public Sub ArrangeBridgeLines_KeepsValidLinesAndDropsInvalidOnes()
        Dim valid1 = "obfs4 192.0.2.10:443 0123456789ABCDEF0123456789ABCDEF01234567 cert=abc iat-mode=0"
        Dim valid2 = "198.51.100.7:9001 0123456789ABCDEF0123456789ABCDEF01234567"
        Dim input = String.Join(Environment.NewLine, {"Bridge " & valid1, "obfs4 no-address-here cert=abc", "", "# comment", valid2, "meek_lite url=x"})
        Dim kept = TorManager.ArrangeBridgeLines(input).Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({valid1, valid2}, kept)
        Assert.False(TorManager.isValidBridgeLine("obfs4 no-address-here cert=abc"))
    End Sub
End Class
