Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ZalsaNo

''' <summary>
''' The kill switch of the single Tor window as the program joins it: frmTorProxySwitcher puts a
''' TorProxyOcx and a KillSwitchOcx (mode TOR) on its first Timer1 tick. The firewall step runs the
''' Windows tool netsh; a script named netsh first on PATH stands in for it, writes down its
''' arguments and exits 0.
''' </summary>
Public Class KillSwitchTests
    Implements IClassFixture(Of TorRoamingFixture), IDisposable

    Private ReadOnly Form As New frmTorProxySwitcher
    Private ReadOnly Tor As TorProxyOcx
    Private ReadOnly Ks As KillSwitchOcx
    Private ReadOnly Changes As New List(Of Boolean)
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "killswitch-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly NetshLog As String = Path.Combine(Dir, "netsh.log")
    Private ReadOnly OldPath As String = Environment.GetEnvironmentVariable("PATH")

    Public Sub New(fx As TorRoamingFixture)
        Directory.CreateDirectory(Dir)
        File.WriteAllText(Path.Combine(Dir, "netsh"), "#!/bin/sh" & vbLf & "echo ""$*"" >> '" & NetshLog & "'" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(Dir, "netsh")).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & OldPath)
        Form.Show()
        Pump(Function() Field(Of KillSwitchOcx)("_KillSwitchOCX") IsNot Nothing)
        Tor = Field(Of TorProxyOcx)("TorOcx")
        Ks = Field(Of KillSwitchOcx)("_KillSwitchOCX")
        Pump(Function() Tor.isMeLoaded)
        AddHandler Ks.KillSwitchStatusChanged, Sub(s, flag) Changes.Add(flag)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PATH", OldPath)
        Form.Dispose()
        Directory.Delete(Dir, True)
    End Sub

    Private Function Field(Of T)(name As String) As T
        Return CType(GetType(frmTorProxySwitcher).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Form), T)
    End Function

    ''' <summary>A control of the Tor control or the kill switch by its (Friend) name.</summary>
    Private Shared Function C(owner As Object, name As String) As Object
        Return owner.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(owner)
    End Function

    Private Function NetshCalls() As String
        Return If(File.Exists(NetshLog), File.ReadAllText(NetshLog), String.Empty)
    End Function

    ''' <summary>The user's upstream proxy in the Tor control's settings.</summary>
    Private Sub SetUpstreamProxy(host As String, port As Integer)
        C(Tor, "cmbTorProxyType").SelectedIndex = TorNetworkProxy.TorProxyType.SOCKS5
        C(Tor, "txtTorProxyAddress").Text = host
        C(Tor, "txtTorProxyPort").Text = port.ToString()
    End Sub

    ' Start with an upstream proxy set: the rule handed to the firewall allows only that proxy.
    <Fact>
    Public Sub Start_AllowsTheUpstreamProxy()
        SetUpstreamProxy("203.0.113.5", 1080)
        C(Ks, "btnStartKillswitch").PerformClick()
        Dim calls = NetshCalls()
        Assert.Contains("advfirewall firewall add rule", calls)
        Assert.Contains("protocol=TCP remoteip=203.0.113.5 remoteport=1080", calls)
        Assert.Contains("advfirewall set allprofiles firewallpolicy blockinbound,blockoutbound", calls)
    End Sub

    ' Start with bridges and no upstream proxy: the bridges' addresses and ports are allowed.
    <Fact>
    Public Sub Start_AllowsTheBridges()
        C(Tor, "BridgeList1").AddBridge("obfs4 203.0.113.20:9001 0123456789ABCDEF0123456789ABCDEF01234567 cert=x iat-mode=0" & Environment.NewLine &
                                        "obfs4 198.51.100.7:443 76543210FEDCBA9876543210FEDCBA9876543210 cert=y iat-mode=0")
        C(Tor, "CheckBoxUseBridge").Checked = True
        C(Ks, "btnStartKillswitch").PerformClick()
        Assert.Contains("remoteip=203.0.113.20,198.51.100.7 remoteport=9001,443", NetshCalls())
    End Sub

    ' On and off: state, buttons, label and events follow; the Tor control refuses direct
    ' connections while it is on and allows them again after the user's stop.
    <Fact>
    Public Sub StartThenStop_ChangeStateLabelAndEvents()
        Dim direct = GetType(TorProxyOcx).GetField("DirectConnectionsIncluded", BindingFlags.Instance Or BindingFlags.NonPublic)
        C(Ks, "btnStartKillswitch").PerformClick()
        Assert.True(Ks.isKillSwitchOn)
        Assert.False(C(Ks, "btnStartKillswitch").Enabled)
        Assert.True(C(Ks, "BasKillSwitchButton").Enabled)
        Assert.Equal("TOR kill switch is ON", C(Ks, "killswitchText").Text)
        Assert.False(direct.GetValue(Tor))

        C(Ks, "BasKillSwitchButton").PerformClick()
        Assert.False(Ks.isKillSwitchOn)
        Assert.True(C(Ks, "btnStartKillswitch").Enabled)
        Assert.Equal("TOR kill switch is OFF", C(Ks, "killswitchText").Text)
        Assert.Equal({True, True}, Changes.ToArray())
        Assert.True(direct.GetValue(Tor))
        Assert.Contains("advfirewall set allprofiles firewallpolicy blockinbound,allowoutbound", NetshCalls())
    End Sub

    ' Closing while it is on asks first; closing the prompt (Cancel, its default) keeps the window open and the switch on.
    <Fact>
    Public Sub Close_WhileOn_AsksFirst()
        C(Ks, "btnStartKillswitch").PerformClick()
        Dim asked As Form = Nothing
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               asked = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot Form AndAlso f.Modal)
                               If asked IsNot Nothing Then t.Stop() : asked.Close()
                           End Sub
        t.Start()
        Form.Close()
        t.Stop()
        Assert.NotNull(asked)
        Assert.True(Form.Visible)
        Assert.True(Ks.isKillSwitchOn)
    End Sub

    ' Without the Windows firewall tool the switch stays off and its label says why.
    <Fact>
    Public Sub Start_WithoutNetsh_StaysOffAndReportsTheError()
        Environment.SetEnvironmentVariable("PATH", "/nonexistent")
        C(Ks, "btnStartKillswitch").PerformClick()
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & OldPath)
        Assert.False(Ks.isKillSwitchOn)
        Assert.True(C(Ks, "btnStartKillswitch").Enabled)
        Assert.False(C(Ks, "BasKillSwitchButton").Enabled)
        Assert.StartsWith("TOR kill switch is OFF: ApplicationName='netsh'", C(Ks, "killswitchText").Text)
        Assert.Equal({False}, Changes.ToArray())
    End Sub
End Class
