''' <summary>
''' The kill switch panel at the bottom of the Tor, multi-Tor and VPN windows. Start asks the host
''' for the allowed endpoints (StartingKillswitch, the host calls AddKilswitchRules), then has the
''' Windows Firewall (netsh advfirewall) block every outbound connection but those; Stop removes its
''' rules. The start button is enabled while it is off, the stop button while it is on.
''' </summary>
Public Class KillSwitchOcx

    Public Enum KillswitchModes
        TOR
        VPN
    End Enum

    ''' <summary>Raised before the firewall step; the host calls AddKilswitchRules. Cancel stops the start.</summary>
    Public Event StartingKillswitch(sender As Object, ByRef Cancel As Boolean)
    ''' <summary>
    ''' Raised after every start or stop. ByUser is True when the user's click changed the state,
    ''' False when the attempt failed and the state stayed as it was (so a stop by the user lets
    ''' TorProxyOcx allow direct connections again).
    ''' </summary>
    Public Event KillSwitchStatusChanged(sender As Object, ByUser As Boolean)
    ''' <summary>VPN mode: asked before starting; the kill switch starts only on a connected VPN.</summary>
    Public Event GetVPNStatus(sender As Object, ByRef IsVpnConnected As Boolean)

    ''' <summary>The consoles the kill switch writes to (the Tor or VPN loggers of the host).</summary>
    Public ReadOnly Property Loggers As New List(Of LoggerConsole)
    Public ReadOnly Property isKillSwitchOn As Boolean

    Private _Mode As KillswitchModes
    Private AllowedPorts As Integer() = {}
    Private AllowedIPs As String() = {}
    Private Const RuleName As String = pp_AppName & " Killswitch"

    Public Property KillswitchMode As KillswitchModes
        Get
            Return _Mode
        End Get
        Set(value As KillswitchModes)
            _Mode = value
            ShowState(String.Empty)
        End Set
    End Property

    ''' <summary>The stop button under the hosts' other names.</summary>
    Friend ReadOnly Property BasKillSwitchButton As DevComponents.DotNetBar.ButtonX
        Get
            Return btnStopKillswitch
        End Get
    End Property
    Friend ReadOnly Property btnKillSwitch As DevComponents.DotNetBar.ButtonX
        Get
            Return btnStopKillswitch
        End Get
    End Property
    Friend ReadOnly Property lblKillSwitch As DevComponents.DotNetBar.LabelX
        Get
            Return killswitchText
        End Get
    End Property

    ''' <summary>Sets the endpoints the next start allows (remote IPs, and the remote ports to them).</summary>
    Public Sub AddKilswitchRules(ports As Integer(), ips As String())
        AllowedPorts = If(ports, {})
        AllowedIPs = If(ips, {})
    End Sub

    Private Sub btnStartKillswitch_Click(sender As Object, e As EventArgs) Handles btnStartKillswitch.Click
        If KillswitchMode = KillswitchModes.VPN Then
            Dim connected As Boolean
            RaiseEvent GetVPNStatus(Me, connected)
            If Not connected Then
                ShowState("connect the VPN first")
                Exit Sub
            End If
        End If
        AllowedPorts = {}
        AllowedIPs = {}
        Dim cancel As Boolean
        RaiseEvent StartingKillswitch(Me, cancel)
        If cancel Then Exit Sub

        Dim msg = String.Format("Kill switch allows {0} on ports {1}", String.Join(", ", AllowedIPs), If(AllowedPorts.Length = 0, "(all)", String.Join(", ", AllowedPorts)))
        If AllowedIPs.Length = 0 Then msg = "Kill switch: no allowed endpoints, every outbound connection is blocked"
        Dim err = RunFirewall(True)
        _isKillSwitchOn = (err Is Nothing)
        ShowState(err)
        ' The event comes before the log lines: frmVpn adds its logger on the first change.
        RaiseEvent KillSwitchStatusChanged(Me, isKillSwitchOn)
        Log(msg, LoggerConsole.DebugCode.None)
        Log(If(err, "Kill switch is ON"), If(err Is Nothing, LoggerConsole.DebugCode.Good, LoggerConsole.DebugCode.Error))
    End Sub

    Private Sub btnStopKillswitch_Click(sender As Object, e As EventArgs) Handles btnStopKillswitch.Click
        Dim err = RunFirewall(False)
        If err Is Nothing Then _isKillSwitchOn = False
        ShowState(err)
        RaiseEvent KillSwitchStatusChanged(Me, err Is Nothing)
        Log(If(err, "Kill switch is OFF"), If(err Is Nothing, LoggerConsole.DebugCode.Warning, LoggerConsole.DebugCode.Error))
    End Sub

    ''' <summary>
    ''' The netsh advfirewall calls: on = allow rules for the endpoints, then firewall on with
    ''' outbound blocked; off = rules deleted, outbound allowed. Returns the error text, or Nothing.
    ''' </summary>
    Private Function RunFirewall(turnOn As Boolean) As String
        Try
            Netsh(String.Format("advfirewall firewall delete rule name=""{0}""", RuleName), False)
            If turnOn Then
                For Each rule In FirewallRules()
                    Netsh(rule, True)
                Next
                Netsh("advfirewall set allprofiles state on", True)
                Netsh("advfirewall set allprofiles firewallpolicy blockinbound,blockoutbound", True)
            Else
                Netsh("advfirewall set allprofiles firewallpolicy blockinbound,allowoutbound", True)
            End If
            Return Nothing
        Catch ex As Exception
            If turnOn Then RunFirewall(False)
            Return ex.Message
        End Try
    End Function

    ''' <summary>One allow rule per protocol: remote IPs, and the allowed ports when there are any.</summary>
    Private Function FirewallRules() As List(Of String)
        Dim rules As New List(Of String)
        If AllowedIPs.Length = 0 Then Return rules
        Dim ports = String.Join(",", AllowedPorts)
        For Each proto In If(AllowedPorts.Length = 0, {"any"}, {"TCP", "UDP"})
            rules.Add(String.Format("advfirewall firewall add rule name=""{0}"" dir=out action=allow protocol={1} remoteip={2}{3}",
                                    RuleName, proto, String.Join(",", AllowedIPs), If(ports.Length = 0, "", " remoteport=" & ports)))
        Next
        Return rules
    End Function

    Private Shared Sub Netsh(args As String, mustSucceed As Boolean)
        Dim output As String = String.Empty
        If Not MM.ProcessH.CmdHelper.RunSingleCommand("netsh", args, output, 20000) AndAlso mustSucceed Then
            Throw New Exception(String.Format("netsh {0}: {1}", args, output).Trim())
        End If
    End Sub

    Private Sub ShowState(err As String)
        btnStartKillswitch.Enabled = Not isKillSwitchOn
        btnStopKillswitch.Enabled = isKillSwitchOn
        killswitchText.Text = String.Format("{0} kill switch is {1}", KillswitchMode, If(isKillSwitchOn, "ON", "OFF")) &
            If(String.IsNullOrEmpty(err), "", ": " & err)
    End Sub

    Private Sub Log(text As String, code As LoggerConsole.DebugCode)
        For Each l In Loggers
            If l IsNot Nothing Then l.WriteLine(text, code, True)
        Next
    End Sub

End Class
