''' <summary>
''' The Proxy Chain tab of frmProxyChecker: a ProxyChainingList filled with the checker's saved
''' working proxies (more can be typed in) and a local ProxyHub listener on 127.0.0.1 that sends
''' every request through the list's proxies in order. Start/Stop runs the listener; its address is
''' shown for the user to copy into a program's proxy settings.
''' </summary>
Public Class ProxyChain
    Inherits UserControl

    Public ReadOnly ChainingList As New ProxyChainingList With {.Dock = DockStyle.Fill, .AllowLocalProxy = True}
    Public ReadOnly txtPort As New NumericUpDown With {.Minimum = 1, .Maximum = 65535, .Width = 80}
    Public ReadOnly btnStartStop As New ButtonX With {.Text = "Start", .Width = 100, .Height = 23}
    Public ReadOnly txtAddress As New TextBox With {.ReadOnly = True, .Width = 200}
    Private ReadOnly Bottom_ As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 32}
    Private Listener As ProxyHub.ProxyListener

    Public Sub New()
        Bottom_.Controls.AddRange({New Label With {.Text = "Port", .AutoSize = True, .Margin = New Padding(3, 8, 3, 0)}, txtPort, btnStartStop, txtAddress})
        Controls.AddRange({ChainingList, Bottom_})
        ' A free port of this machine to start with.
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        txtPort.Value = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        AddHandler btnStartStop.Click, Sub() If Listener Is Nothing Then StartChain() Else StopChain()
        ' A ticked proxy is left out of the chain, as TorProxyOcx does with its lists.
        AddHandler ChainingList.PreviewCheckChanged, Sub(sender, node) If node.Checked Then ChainingList.AddMustDisabledIndex(node) Else ChainingList.RemoveMustDisabledIndex(node)
        AddHandler HandleDestroyed, Sub() StopChain()
        FillFromWorkingProxies()
    End Sub

    ''' <summary>The working proxies of the checker's saved list, as list entries.</summary>
    Private Sub FillFromWorkingProxies()
        Try
            Dim items = MM.XMLx.DeserializeFromXMLString(Of ProxyItemsClass)(ProxyFileHelperClass.XMLiDeSifrele())
            For Each p In items.ProxiesItems.Where(Function(x) x.isWorking = 1)
                Dim t As ProxyHub.ProxyType
                Select Case CType(p.ProxyType, ProxyHelperClass.ProxyType)
                    Case ProxyHelperClass.ProxyType.SOCKS4, ProxyHelperClass.ProxyType.SOCKS4A : t = ProxyHub.ProxyType.SOCKS4
                    Case ProxyHelperClass.ProxyType.SOCKS5, ProxyHelperClass.ProxyType.SOCKS45, ProxyHelperClass.ProxyType.SOCKS4a5 : t = ProxyHub.ProxyType.SOCKS5
                    Case Else : t = ProxyHub.ProxyType.HTTP_CONNECT
                End Select
                AddProxy(New ProxyHub.ProxyInfo(p.IPaddress, p.Port, t, False))
            Next
        Catch ex As Exception ' no saved list yet
        End Try
    End Sub

    ''' <summary>One more proxy at the end of the chain (as typed in the list: type://host:port).</summary>
    Public Sub AddProxy(p As ProxyHub.ProxyInfo)
        Dim scheme = {"http", "https", "socks4", "socks5"}(CInt(p.ProxyType))
        ChainingList.Tree.Nodes.Add(New DevComponents.AdvTree.Node With {.Text = scheme & "://" & p.Hostname & ":" & p.Port, .CheckBoxVisible = True, .Tag = p})
    End Sub

    Private Sub StartChain()
        Listener = New ProxyHub.ProxyListener(Net.IPAddress.Loopback, CInt(txtPort.Value))
        AddHandler Listener.BeforeRequest, Sub(sender As ProxyHub.ProxyListener, ByRef r As ProxyHub.RequestInfo) r.Proxies = ChainingList.Proxies.ToList
        Try
            Listener.START_INTERNAL_SERVER()
        Catch ex As Exception
            Listener = Nothing
            txtAddress.Text = ex.Message
            Return
        End Try
        txtAddress.Text = Listener.ListenerHost & ":" & Listener.ListenerPort
        btnStartStop.Text = "Stop"
        txtPort.Enabled = False
    End Sub

    Private Sub StopChain()
        If Listener Is Nothing Then Return
        Listener.STOP_INTERNAL_SERVER()
        Listener = Nothing
        txtAddress.Text = ""
        btnStartStop.Text = "Start"
        txtPort.Enabled = True
    End Sub
End Class
