Imports System.IO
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

    Public Sub New(fx As TorRoamingFixture)
        Me.Fx = fx
    End Sub

    Private Function Start(name As String, Optional password As String = "", Optional countries As String = "",
                           Optional bridges As String = "", Optional nodes As TorSettings.NodesType = TorSettings.NodesType.Auto,
                           Optional strict As Boolean = False) As TorInstance
        Dim ocx As New TorProxyOcx With {.meFriendlyName = name}
        Return TorManager.CreateTorInstance(ocx, Sub(s, r, e)
                                                 End Sub,
                                            Sub(s, v, c)
                                            End Sub,
                                            TorSettings.LogMode.LogNotice, countries, bridges, nodes, password, True, strict)
    End Function

    Private Shared Function DataDir(name As String) As String
        Return Path.Combine(TorManager.TorRoamingPath, name, fs.appNames.data_directory)
    End Function

    ' CreateTorInstance unpacks Tor and writes the instance's torrc (password hash, countries, bridges and
    ' custom settings; a custom line whose option the engine already writes, and Tor's internal __ options,
    ' are left out), starts Tor and stops at the control connection, whose address is a hidden string.
    <Fact>
    Public Sub CreateTorInstance_WritesTheTorrc_AndStopsAtTheHiddenControlAddress()
        Assert.StartsWith(Fx.Home, TorManager.TorRoamingPath)
        Dim name = fs.appNames.tor6_browser
        File.WriteAllText(TorManager.Torrc_Custom_Settings_File_Path(name),
                          "MaxCircuitDirtiness 600" & vbCrLf & "Log debug stdout" & vbCrLf & "__DisablePredictedCircuits 1" & vbCrLf)
        Dim bridge = "obfs4 192.0.2.10:443 0123456789ABCDEF0123456789ABCDEF01234567 cert=abc iat-mode=0"
        Try
            Assert.Throws(Of FormatException)(Function() Start(name, "secret", "{DE},{FR}", bridge & cu.CODE_push_Special_Split_String & "198.51.100.7:9001", TorSettings.NodesType.ExitNodes, True))
        Finally
            TorManager.StopTorInstances(name)
        End Try
        Assert.True(File.Exists(TorManager.TorRoamingPath & fs.appNames.tor_exe))
        Assert.True(TorManager.GetTORversion() > New Version(fs.appNames.lowest_tor_version))
        Dim torrc = File.ReadAllLines(Path.Combine(DataDir(name), fs.appNames.Temp_torrc_Filename))
        For Each l In {"ExitNodes {de},{fr}", "StrictNodes 1", "Bridge " & bridge, "Bridge 198.51.100.7:9001", "UseBridges 1",
                       "ClientTransportPlugin obfs4 exec PluggableTransports\obfs4proxy.exe", "MaxCircuitDirtiness 600",
                       "Log err notice stdout", "DataDirectory " & DataDir(name)}
            Assert.Contains(l, torrc)
        Next
        Assert.Contains(torrc, Function(l) l.StartsWith("HashedControlPassword 16:"))
        Assert.DoesNotContain("Log debug stdout", torrc)
        Assert.DoesNotContain(torrc, Function(l) l.StartsWith("__"))
        Assert.Contains(torrc, Function(l) l.StartsWith("HTTPTunnelPort "))
    End Sub

    ' A profile whose start failed is stopped and its data folder deleted, so it can start again.
    ' Countries given as excluded nodes are only excluded, not also made the entry nodes.
    <Fact>
    Public Sub StopTorInstances_AfterAFailedStart_FreesTheProfileAndItsDataFolder()
        Dim name = fs.appNames.tor4_browser
        Assert.Throws(Of FormatException)(Function() Start(name, "", "{RU}", "", TorSettings.NodesType.ExcludeNodes))
        TorManager.StopTorInstances(name)
        Dim torrc = File.ReadAllLines(Path.Combine(DataDir(name), fs.appNames.Temp_torrc_Filename))
        Assert.Contains("ExcludeNodes {ru}", torrc)
        Assert.DoesNotContain(torrc, Function(l) l.StartsWith("EntryNodes"))
        TorManager.DeleteTorDataFolder(name)
        Assert.False(Directory.Exists(DataDir(name)))
        Assert.Throws(Of FormatException)(Function() Start(name))
        TorManager.StopTorInstances(name)
    End Sub

    <Fact>
    Public Sub ArrangeBridgeLines_KeepsValidLinesAndDropsInvalidOnes()
        Dim valid1 = "obfs4 192.0.2.10:443 0123456789ABCDEF0123456789ABCDEF01234567 cert=abc iat-mode=0"
        Dim valid2 = "198.51.100.7:9001 0123456789ABCDEF0123456789ABCDEF01234567"
        Dim input = String.Join(Environment.NewLine, {"Bridge " & valid1, "obfs4 no-address-here cert=abc", "", "# comment", valid2, "meek_lite url=x"})
        Dim kept = TorManager.ArrangeBridgeLines(input).Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal({valid1, valid2}, kept)
        Assert.False(TorManager.isValidBridgeLine("obfs4 no-address-here cert=abc"))
        Dim meek As New TorBridge("meek_lite 192.0.2.1:80 url=https://meek.example/?a=b,front=ajax.example")
        Assert.Equal("https://meek.example/?a=b", meek.URL)
        Assert.Equal("ajax.example", meek.front)
    End Sub
End Class
