' Builds the list of remote addresses and ports that a kill switch should allow, and lays out the
' panels of the Tor proxy control. The sources are the upstream proxy, the split proxy lists and,
' when bridges are enabled, the Tor bridges. Host names are resolved through DNS after passing
' through toPunycodeIDN. The function overload stores each result in hHostnameResolvedCache and
' files addresses and ports into separate categories of an IPandPortsForKillswith. The Sub
' overload resolves fresh each time and returns two flat, de-duplicated lists. The remaining
' handlers resize, center and show panels when the selected tab or a container size changes.
Imports System.Net

Partial Public Class TorProxyOcx
    Inherits MyOcxBase

    Private dmk As DevComponents.DotNetBar.ButtonItem
    ''' <summary>
    ''' Maps a host name to the address strings it resolved to. Only the function overload reads or
    ''' writes it. Once a key is present, the function reuses its list for the life of the object
    ''' and never resolves that name again.
    ''' </summary>
    Private hHostnameResolvedCache As Dictionary(Of String, List(Of String))

    ''' <summary>
    ''' Fills the result in three independent passes, each with its own Try: upstream proxy, then
    ''' split proxies, then Tor bridges. A failure in one pass is logged, and the later passes still
    ''' run on the same RetVal. Only addresses accepted by IPhelper.isRemotelyAccessibleIPv4 are
    ''' added.
    ''' </summary>
    Public Function GetKillSwitchIPandPorts() As IPandPortsForKillswith
        Dim RetVal As New IPandPortsForKillswith
        Try

            ' When no upstream proxy is configured, this pass adds nothing and the proxy pass
            ' still runs.
            Dim up = Me.GetUpstreamProxy
            If Not up Is Nothing Then

                Dim addr As System.Net.IPAddress = Nothing
                ' TryParse succeeds for IPv4 and IPv6 literals, which go straight to the literal
                ' branch below. Only strings that do not parse are treated as names to look up.
                If Not System.Net.IPAddress.TryParse(up.Hostname, addr) Then
                    'CHECK IF HOSTNAME IS IP OR DOMAIN.
                    Try
                        'HOSTNAME IS DOMAIN SO GET A CACHED LIST OF IP's , OR IF NOT AVAILABLE RESOLVE ALL IP also check IPv6
                        If Me.hHostnameResolvedCache.ContainsKey(up.Hostname) Then
                            'AlreadyResovles is True
                            Dim _ips = Me.hHostnameResolvedCache(up.Hostname)
                            ' A cached entry is used as is, with no new DNS query, even if the
                            ' name now resolves to other addresses.
                            If Not _ips Is Nothing Then
                                For Each item In _ips
                                    If (IPhelper.isRemotelyAccessibleIPv4(item, False)) Then
                                        'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL

                                        RetVal.IPS_UpstreamProxy.Add(item)
                                        ' The port is added once per accepted address, so
                                        ' IPS_UpstreamProxy and Ports_UpstreamProxy stay
                                        ' index-aligned. Port 0 is replaced by 80. For example, a
                                        ' name with two public addresses and port 0 gives two IPs
                                        ' and the ports [80, 80].
                                        If up.Port = 0 Then
                                            RetVal.Ports_UpstreamProxy.Add(80)
                                        Else
                                            RetVal.Ports_UpstreamProxy.Add(up.Port)
                                        End If
                                    End If
                                Next
                            End If
                        Else
                            Dim listerinos As New List(Of String)
                            ' If this call throws, the inner Catch logs it and nothing is cached.
                            ' The next call then tries to resolve again.
                            Dim addresses() As IPAddress = System.Net.Dns.GetHostAddresses(ZalsaNo.MM.GF.toPunycodeIDN(up.Hostname))
                            If Not addresses Is Nothing Then
                                For Each foundip As IPAddress In addresses
                                    listerinos.Add(foundip.ToString)
                                Next

                                Dim lst_internal As New List(Of String)

                                ' If an entry already exists, the new addresses are appended and
                                ' Distinct drops repeats before the entry is stored back.
                                ' Otherwise the fresh list becomes the entry.
                                If (Me.hHostnameResolvedCache.TryGetValue(up.Hostname, lst_internal) = True) Then
                                    'UPDATE
                                    lst_internal.AddRange(listerinos)
                                    lst_internal = lst_internal.Distinct.ToList
                                    Me.hHostnameResolvedCache(up.Hostname) = lst_internal
                                Else
                                    'ADD
                                    Me.hHostnameResolvedCache.Add(up.Hostname, listerinos)
                                End If


                                ' The whole resolved list is cached unfiltered, and filtering
                                ' happens only here. A later cached read therefore re-applies the
                                ' same filter to the same list.
                                For Each listerino In listerinos
                                    If (IPhelper.isRemotelyAccessibleIPv4(listerino, False)) Then
                                        'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL
                                        If (True) Then
                                            RetVal.IPS_UpstreamProxy.Add(listerino)
                                            If up.Port = 0 Then
                                                RetVal.Ports_UpstreamProxy.Add(80)
                                            Else
                                                RetVal.Ports_UpstreamProxy.Add(up.Port)
                                            End If
                                        End If
                                    End If

                                Next
                            End If

                        End If
                    Catch ex As Exception
                        ' A lookup failure for the upstream name ends only this pass. RetVal may
                        ' still be empty of upstream entries.
                        Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
                    End Try
                Else
                    'IS IP
                    'CHECK IF LOCALADRESS
                    If (IPhelper.isRemotelyAccessibleIPv4(up.Hostname, False)) Then
                        'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL
                        If (True) Then
                            RetVal.IPS_UpstreamProxy.Add(up.Hostname)
                            If up.Port = 0 Then
                                RetVal.Ports_UpstreamProxy.Add(80)
                            Else
                                RetVal.Ports_UpstreamProxy.Add(up.Port)
                            End If
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
        End Try


        Try

            ' x = 0 reads splitProxy.ProxiesAll into the *All lists, and x = 1 reads
            ' splitProxy.Proxies into the plain lists. An address that appears in both sources is
            ' therefore added to both categories.
            For x = 0 To 1
                Dim proxies As New List(Of ProxyHub.ProxyInfo)
                If x = 0 Then
                    If Not Me.splitProxy.ProxiesAll Is Nothing AndAlso Me.splitProxy.ProxiesAll.Length > 0 Then
                        proxies.AddRange(Me.splitProxy.ProxiesAll)
                    End If
                Else
                    If Not Me.splitProxy.Proxies Is Nothing AndAlso Me.splitProxy.Proxies.Length > 0 Then
                        proxies.AddRange(Me.splitProxy.Proxies)
                    End If
                End If


                For Each proxy In proxies

                    Dim addr As System.Net.IPAddress = Nothing
                    ' Same three-way handling as the upstream pass: a cached name, a freshly
                    ' resolved name, or an IP literal. The only difference is that x selects which
                    ' pair of lists receives the result.
                    If Not System.Net.IPAddress.TryParse(proxy.Hostname, addr) Then
                        'CHECK IF HOSTNAME IS IP OR DOMAIN.
                        Try
                            'HOSTNAME IS DOMAIN SO GET A CACHED LIST OF IP's , OR IF NOT AVAILABLE RESOLVE ALL IP also check IPv6
                            If Me.hHostnameResolvedCache.ContainsKey(proxy.Hostname) Then
                                'AlreadyResovles is True
                                Dim _ips = Me.hHostnameResolvedCache(proxy.Hostname)
                                If Not _ips Is Nothing Then

                                    ' Each accepted IP is paired with one port. Port 0 becomes 80,
                                    ' which keeps each IPS_/Ports_ pair index-aligned.
                                    For Each ip In Me.hHostnameResolvedCache(proxy.Hostname)
                                        If (IPhelper.isRemotelyAccessibleIPv4(ip, False)) Then
                                            'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL
                                            If (True) Then
                                                If (x = 0) Then
                                                    RetVal.IPS_BeforeChaninProxyAll.Add(ip)
                                                    If proxy.Port = 0 Then
                                                        RetVal.Ports_BeforeChaninAll.Add(80)
                                                    Else
                                                        RetVal.Ports_BeforeChaninAll.Add(proxy.Port)
                                                    End If
                                                Else
                                                    RetVal.IPS_BeforeChaninProxy.Add(ip)
                                                    If proxy.Port = 0 Then
                                                        RetVal.Ports_BeforeChanin.Add(80)
                                                    Else
                                                        RetVal.Ports_BeforeChanin.Add(proxy.Port)
                                                    End If
                                                End If

                                            End If
                                        End If
                                    Next
                                End If
                            Else
                                Dim listerinos As New List(Of String)
                                ' If resolution throws here, the empty Catch below drops the error
                                ' without logging. Only that proxy is skipped, and the loop
                                ' continues with the next one.
                                Dim addresses() As IPAddress = System.Net.Dns.GetHostAddresses(ZalsaNo.MM.GF.toPunycodeIDN(proxy.Hostname))
                                If Not addresses Is Nothing Then
                                    For Each foundip As IPAddress In addresses
                                        listerinos.Add(foundip.ToString)
                                    Next

                                    Dim lst_internal As New List(Of String)

                                    If (Me.hHostnameResolvedCache.TryGetValue(proxy.Hostname, lst_internal) = True) Then
                                        'UPDATE
                                        lst_internal.AddRange(listerinos)
                                        lst_internal = lst_internal.Distinct.ToList
                                        Me.hHostnameResolvedCache(proxy.Hostname) = lst_internal
                                    Else
                                        'ADD
                                        Me.hHostnameResolvedCache.Add(proxy.Hostname, listerinos)
                                    End If

                                    For Each listerino In listerinos
                                        If (IPhelper.isRemotelyAccessibleIPv4(listerino, False)) Then
                                            'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL
                                            If (True) Then

                                                If (x = 0) Then
                                                    RetVal.IPS_BeforeChaninProxyAll.Add(listerino)
                                                    If proxy.Port = 0 Then
                                                        RetVal.Ports_BeforeChaninAll.Add(80)
                                                    Else
                                                        RetVal.Ports_BeforeChaninAll.Add(proxy.Port)
                                                    End If
                                                Else
                                                    RetVal.IPS_BeforeChaninProxy.Add(listerino)
                                                    If proxy.Port = 0 Then
                                                        RetVal.Ports_BeforeChanin.Add(80)
                                                    Else
                                                        RetVal.Ports_BeforeChanin.Add(proxy.Port)
                                                    End If
                                                End If

                                            End If
                                        End If

                                    Next
                                End If

                            End If
                        Catch ex As Exception

                        End Try
                    Else
                        'IS IP
                        'CHECK IF LOCALADRESS
                        If (IPhelper.isRemotelyAccessibleIPv4(proxy.Hostname, False)) Then
                            'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL
                            If (True) Then
                                If (x = 0) Then
                                    RetVal.IPS_BeforeChaninProxyAll.Add(proxy.Hostname)
                                    If proxy.Port = 0 Then
                                        RetVal.Ports_BeforeChaninAll.Add(80)
                                    Else
                                        RetVal.Ports_BeforeChaninAll.Add(proxy.Port)
                                    End If
                                Else
                                    RetVal.IPS_BeforeChaninProxy.Add(proxy.Hostname)
                                    If proxy.Port = 0 Then
                                        RetVal.Ports_BeforeChanin.Add(80)
                                    Else
                                        RetVal.Ports_BeforeChanin.Add(proxy.Port)
                                    End If
                                End If

                            End If
                        End If
                    End If

                Next
            Next
        Catch ex As Exception
            ' Reached only for errors outside the per-proxy Try, such as reading splitProxy
            ' itself. An error here ends both x iterations.
            Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
        End Try


        'BRIDGE PORT
        If Me.GetEnableTorBridge.Checked = True Then
            ' Bridges are considered only while the enable-bridge checkbox is checked. An empty or
            ' Nothing list adds nothing.
            Dim lstTorBridges = Me.GetTorBridges
            If Not lstTorBridges Is Nothing AndAlso lstTorBridges.Count > 0 Then
                For Each bridge In lstTorBridges
                    Try
                        ' Each bridge has its own Try, so one unresolved front name does not stop
                        ' the remaining bridges.
                        Dim addr As System.Net.IPAddress = Nothing

                        'CHECK BRIDGE METHOD
                        If bridge.isMeek Then


                            'HOSTNAME IS DOMAIN SO GET A CACHED LIST OF IP's , OR IF NOT AVAILABLE RESOLVE ALL IP also check IPv6
                            If Me.hHostnameResolvedCache.ContainsKey(bridge.front) Then

                                'AlreadyResovles is True
                                Dim _ips = Me.hHostnameResolvedCache(bridge.front)
                                ' Meek bridges are reached through their front name. The bridge's
                                ' own IP and Port fields are not used in this branch.
                                If Not _ips Is Nothing Then

                                    For Each ip In _ips
                                        If (IPhelper.isRemotelyAccessibleIPv4(ip, False)) Then
                                            'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL
                                            If (True) Then
                                                RetVal.IPS_TorBridges.Add(ip)
                                                ' Each accepted meek address adds two ports, 443 and
                                                ' 80, so Ports_TorBridges is not index-aligned with
                                                ' IPS_TorBridges. For example, two meek addresses
                                                ' give two IPs and the ports [443, 80, 443, 80].
                                                RetVal.Ports_TorBridges.Add(443)
                                                RetVal.Ports_TorBridges.Add(80)
                                            End If
                                        End If
                                    Next
                                End If
                            Else
                                Dim listerinos As New List(Of String)
                                Dim addresses() As IPAddress = System.Net.Dns.GetHostAddresses(ZalsaNo.MM.GF.toPunycodeIDN(bridge.front))
                                If Not addresses Is Nothing Then
                                    For Each foundip As IPAddress In addresses
                                        listerinos.Add(foundip.ToString)
                                    Next
                                    Dim lst_internal As New List(Of String)

                                    If (Me.hHostnameResolvedCache.TryGetValue(bridge.front, lst_internal) = True) Then
                                        'UPDATE
                                        lst_internal.AddRange(listerinos)
                                        lst_internal = lst_internal.Distinct.ToList
                                        Me.hHostnameResolvedCache(bridge.front) = lst_internal
                                    Else
                                        'ADD
                                        Me.hHostnameResolvedCache.Add(bridge.front, listerinos)
                                    End If

                                    For Each listerino In listerinos
                                        If (IPhelper.isRemotelyAccessibleIPv4(listerino, False)) Then
                                            'THIS IS A PUBLIC/REMOTE IP WHICH WE CAN SAFELY UNBLOCK ON FIREWALL
                                            If (True) Then
                                                RetVal.IPS_TorBridges.Add(listerino)
                                                RetVal.Ports_TorBridges.Add(443)
                                                RetVal.Ports_TorBridges.Add(80)
                                            End If
                                        End If

                                    Next
                                End If
                            End If
                        Else
                            ' A non-meek bridge contributes only when its IP field parses as an
                            ' address. Its configured Port is added as given, with no 0-to-80
                            ' substitution.
                            If System.Net.IPAddress.TryParse(bridge.IP, addr) Then
                                If (IPhelper.isRemotelyAccessibleIPv4(addr.ToString, False)) Then
                                    RetVal.IPS_TorBridges.Add(addr.ToString)
                                    RetVal.Ports_TorBridges.Add(bridge.Port)
                                End If
                            End If
                        End If
                    Catch ex As Exception
                        ' The error is logged and the loop moves to the next bridge.
                        Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
                    End Try
                Next
            End If
        End If
        ' The lists are returned without de-duplication. The same address can appear several
        ' times, for example once from ProxiesAll and once from Proxies.
        Return RetVal
    End Function


    ''' <summary>
    ''' Both arguments are replaced with new lists, so whatever the caller passed in is discarded.
    ''' Unlike the function overload, this one never uses hHostnameResolvedCache and resolves every
    ''' name on each call.
    ''' </summary>
    Public Sub GetKillSwitchIPandPorts(ByRef ipList As List(Of String), ByRef Portlist As List(Of Integer))

        ipList = New List(Of String)
        Portlist = New List(Of Integer)


        ' When bridges are disabled, the method returns here with both lists empty. Upstream proxy
        ' and split proxy addresses are then not collected either.
        If Not Me.GetEnableTorBridge.Checked = True Then
            Return
        End If

        ' Ports 80 and 443 are always present once bridges are enabled, even when the bridge list
        ' is empty.
        Portlist.Add(80)
        Portlist.Add(443)
        Dim lstTorBridges = Me.GetTorBridges


        If Not lstTorBridges Is Nothing AndAlso lstTorBridges.Count > 0 Then
            For Each bridge In lstTorBridges
                Try
                    Dim addr As System.Net.IPAddress = Nothing



                    'CHECK BRIDGE METHOD
                    If bridge.isMeek Then
                        ' All resolved front addresses are added without the
                        ' isRemotelyAccessibleIPv4 check, and no port is added for a meek bridge
                        ' beyond the 80 and 443 above.
                        Dim addresses() As IPAddress = System.Net.Dns.GetHostAddresses(ZalsaNo.MM.GF.toPunycodeIDN(bridge.front))
                        If Not addresses Is Nothing AndAlso addresses.Count > 0 Then
                            For Each foundip As IPAddress In addresses
                                ipList.Add(foundip.ToString)
                            Next
                        End If
                    Else

                        ' A bridge whose IP does not parse adds neither an address nor a port.
                        If System.Net.IPAddress.TryParse(bridge.IP, addr) Then
                            ipList.Add(addr.ToString)
                            Portlist.Add(bridge.Port)
                        End If

                    End If
                Catch ex As Exception
                    Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
                End Try
            Next
        End If


        Try

            Dim upstreamproxy = Me.GetUpstreamProxy
            If Not upstreamproxy Is Nothing Then


                Dim lstips_upstream As New List(Of String)

                Dim foundipup As System.Net.IPAddress = Nothing
                ' A name is resolved and filtered here. A literal IP skips the lookup and is
                ' filtered only by the second loop below.
                If Not System.Net.IPAddress.TryParse(upstreamproxy.Hostname, foundipup) Then


                    Try

                        Dim addresses() As IPAddress = System.Net.Dns.GetHostAddresses(ZalsaNo.MM.GF.toPunycodeIDN(upstreamproxy.Hostname))
                        If Not addresses Is Nothing Then
                            For Each foundip As IPAddress In addresses
                                If IPhelper.isRemotelyAccessibleIPv4(foundip.ToString, False) Then
                                    lstips_upstream.Add(foundip.ToString)
                                End If
                            Next
                        End If


                    Catch ex As Exception
                        Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
                    End Try


                Else
                    lstips_upstream.Add(foundipup.ToString)
                End If
                If Not lstips_upstream Is Nothing Then
                    For Each ip In lstips_upstream
                        ' Resolved addresses have already passed the same filter, so for them this
                        ' second check changes nothing. It matters only for the literal-IP case.
                        If IPhelper.isRemotelyAccessibleIPv4(ip, False) Then
                            ipList.Add(ip.ToString())

                        End If

                    Next
                    ' The upstream port is added once, whether or not any address passed the
                    ' filter. Port 0 is added as 0.
                    Portlist.Add(upstreamproxy.Port)
                End If
            End If
        Catch ex As Exception
            Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
        End Try
        Try

            'PROXIES
            Dim proxies As New List(Of ProxyHub.ProxyInfo)

            ' This overload combines splitProxy.ProxiesAll and splitProxyChain.ProxiesAll into one
            ' list. It does not read splitProxy.Proxies.
            If Not Me.splitProxy.ProxiesAll Is Nothing AndAlso Me.splitProxy.ProxiesAll.Length > 0 Then
                proxies.AddRange(Me.splitProxy.ProxiesAll)
            End If
            If Not Me.splitProxyChain.ProxiesAll Is Nothing AndAlso Me.splitProxyChain.ProxiesAll.Length > 0 Then
                proxies.AddRange(Me.splitProxyChain.ProxiesAll)
            End If

            For Each proxy In proxies

                Try
                    If Not proxy Is Nothing Then

                        Dim lstips_proxy As New List(Of String)

                        Dim foundip As System.Net.IPAddress = Nothing
                        ' Each proxy has its own Try, and a lookup failure inside the inner Try is
                        ' dropped silently. In that case the proxy still adds its port through the
                        ' code below, with no address.
                        If Not System.Net.IPAddress.TryParse(proxy.Hostname, foundip) Then


                            Try

                                Dim addresses() As IPAddress = System.Net.Dns.GetHostAddresses(ZalsaNo.MM.GF.toPunycodeIDN(proxy.Hostname))
                                If Not addresses Is Nothing Then
                                    For Each ip In addresses
                                        If IPhelper.isRemotelyAccessibleIPv4(ip.ToString, False) Then
                                            lstips_proxy.Add(ip.ToString)
                                        End If
                                    Next
                                End If


                            Catch ex As Exception

                            End Try


                        Else
                            lstips_proxy.Add(foundip.ToString)
                        End If
                        If Not lstips_proxy Is Nothing Then
                            For Each ip In lstips_proxy
                                If IPhelper.isRemotelyAccessibleIPv4(ip, False) Then
                                    ipList.Add(ip.ToString())

                                End If

                            Next
                            ' As with the upstream proxy, the port is added once per proxy, even
                            ' when none of its addresses passed.
                            Portlist.Add(proxy.Port)
                        End If

                    End If
                Catch ex As Exception
                    Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
                End Try
            Next
        Catch ex As Exception
            Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
        End Try

        Dim vpnEndpoints As New List(Of String)

        For Each vpnEndpoint In vpnEndpoints
            Try
                For Each address In KillSwitchHelper.GetIPAddressFromDomainName(New Uri(vpnEndpoint))
                    ipList.Add(address.ToString)
                Next
            Catch ex As Exception
            End Try
        Next

        ' Ports and addresses are de-duplicated separately, so no pairing between them survives.
        ' For example, two bridges on 9001 with different IPs give two IPs but a single 9001.
        Portlist = Portlist.Distinct.ToList
        ipList = ipList.Distinct.ToList

    End Sub

    ''' <summary>
    ''' On Error Resume Next means any failing statement is skipped and the next one still runs. In
    ''' particular, the control-port flag below is always assigned unless the checkbox itself cannot
    ''' be read.
    ''' </summary>
    Private Sub OnKillSwitchImage(sender As Object, e As EventArgs)

        On Error Resume Next

        If Not dmk Is Nothing Then
            If dmk.Enabled Then

                ' This only ever turns dmk off. It stays enabled only while the control-port
                ' checkbox is checked and torcontrolport is enabled, and nothing here re-enables
                ' it.
                dmk.Enabled = (ONOFF_ENABLE_TORCONTROLPORT.Checked AndAlso Me.torcontrolport.Enabled)
            End If
        End If


        ' Copies the checkbox state into the shared TorManager flag every time the handler runs,
        ' whatever happened to dmk.
        TorManager.ENABLE_TOR_CONTROL_PORT = Me.ONOFF_ENABLE_TORCONTROLPORT.Checked


    End Sub
    Private Sub OnTorServerChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub


    Private Sub OnTorBridgesCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub



    Private Sub SuperTabControlSelectedTabChanged(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.SuperTabStripSelectedTabChangedEventArgs)


        ' Delegates so that the same layout can be applied when the tab index changes.
        Me.SyncGuiToSelectedTab()


    End Sub
    ''' <summary>
    ''' Tab 0 hides all six panels. Tabs 1 to 6 each size one panel to fill the area below the tab
    ''' strip and bring it to the front. Other panels are not hidden, so they stay visible behind
    ''' it. Any other index changes nothing.
    ''' </summary>
    Private Sub SyncGuiToSelectedTab()

        On Error Resume Next

        If SuperTabControl1.SelectedTabIndex = 0 Then

            CONTAINER_TORINSTALLER.Visible = False
            CONTAINER_TOR_SERVERS.Visible = False
            TOR_CUSTOM_SETTINGS_CONTAINER.Visible = False
            panelTorSupport.Visible = False
            panelIPinfo.Visible = False
            grp_SmartproxyChains.Visible = False
        ElseIf SuperTabControl1.SelectedTabIndex = 1 Then

            ' The geometry puts the panel directly under the tab strip and stretches it to the
            ' right and bottom edges of this control. For example, with a strip at Left 0, Top 0
            ' and Height 30 in an 800x600 control, the panel is 800x570 at (0, 30). AnchorAll then
            ' keeps it stretched on resize.
            CONTAINER_TOR_SERVERS.BorderStyle = System.Windows.Forms.BorderStyle.None
            CONTAINER_TOR_SERVERS.Left = Me.SuperTabControl1.Left
            CONTAINER_TOR_SERVERS.Top = Me.SuperTabControl1.Top + Me.SuperTabControl1.Height
            CONTAINER_TOR_SERVERS.Width = Me.Width - CONTAINER_TOR_SERVERS.Left
            CONTAINER_TOR_SERVERS.Height = Me.Height - CONTAINER_TOR_SERVERS.Top
            CONTAINER_TOR_SERVERS.Anchor = MM.Devcomponent.AnchorAll()

            CONTAINER_TOR_SERVERS.Visible = True
            CONTAINER_TOR_SERVERS.BringToFront()

        ElseIf SuperTabControl1.SelectedTabIndex = 2 Then

            panelIPinfo.BorderStyle = System.Windows.Forms.BorderStyle.None
            panelIPinfo.Left = Me.SuperTabControl1.Left
            panelIPinfo.Top = Me.SuperTabControl1.Top + Me.SuperTabControl1.Height
            panelIPinfo.Width = Me.Width - panelIPinfo.Left
            panelIPinfo.Height = Me.Height - panelIPinfo.Top
            panelIPinfo.Anchor = MM.Devcomponent.AnchorAll()

            panelIPinfo.Visible = True
            panelIPinfo.BringToFront()


        ElseIf SuperTabControl1.SelectedTabIndex = 3 Then

            CONTAINER_TORINSTALLER.BorderStyle = System.Windows.Forms.BorderStyle.None
            CONTAINER_TORINSTALLER.Left = Me.SuperTabControl1.Left
            CONTAINER_TORINSTALLER.Top = Me.SuperTabControl1.Top + Me.SuperTabControl1.Height
            CONTAINER_TORINSTALLER.Width = Me.Width - CONTAINER_TORINSTALLER.Left
            CONTAINER_TORINSTALLER.Height = Me.Height - CONTAINER_TORINSTALLER.Top
            CONTAINER_TORINSTALLER.Anchor = MM.Devcomponent.AnchorAll()

            CONTAINER_TORINSTALLER.Visible = True
            CONTAINER_TORINSTALLER.BringToFront()

        ElseIf SuperTabControl1.SelectedTabIndex = 4 Then

            panelTorSupport.BorderStyle = System.Windows.Forms.BorderStyle.None
            panelTorSupport.Left = Me.SuperTabControl1.Left
            panelTorSupport.Top = Me.SuperTabControl1.Top + Me.SuperTabControl1.Height
            panelTorSupport.Width = Me.Width - panelTorSupport.Left
            panelTorSupport.Height = Me.Height - panelTorSupport.Top
            panelTorSupport.Anchor = MM.Devcomponent.AnchorAll()

            panelTorSupport.Visible = True

            panelTorSupport.BringToFront()

        ElseIf SuperTabControl1.SelectedTabIndex = 5 Then

            TOR_CUSTOM_SETTINGS_CONTAINER.BorderStyle = System.Windows.Forms.BorderStyle.None
            TOR_CUSTOM_SETTINGS_CONTAINER.Left = Me.SuperTabControl1.Left
            TOR_CUSTOM_SETTINGS_CONTAINER.Top = Me.SuperTabControl1.Top + Me.SuperTabControl1.Height
            TOR_CUSTOM_SETTINGS_CONTAINER.Width = Me.Width - TOR_CUSTOM_SETTINGS_CONTAINER.Left
            TOR_CUSTOM_SETTINGS_CONTAINER.Height = Me.Height - TOR_CUSTOM_SETTINGS_CONTAINER.Top
            TOR_CUSTOM_SETTINGS_CONTAINER.Anchor = MM.Devcomponent.AnchorAll()

            TOR_CUSTOM_SETTINGS_CONTAINER.Visible = True

            TOR_CUSTOM_SETTINGS_CONTAINER.BringToFront()


            ' Pumps pending messages so the panel is painted before the settings form is built.
            Application.DoEvents()
            ' The form is embedded only the first time the container is empty, so later visits to
            ' tab 5 reuse the same instance.
            If TOR_CUSTOM_SETTINGS_CONTAINER.Controls.Count = 0 Then

                Dim ins As New frmTORcustomsettings()
                ins.meFriendlyName = Me.meFriendlyName
                ' A form must have TopLevel set to False before it can be added as a child
                ' control. Docking it with Fill and no border makes it fill the container like a
                ' panel.
                ins.TopLevel = False
                ins.MinimumSize = New System.Drawing.Size(10, 10)
                ins.AutoScroll = False
                ins.Dock = DockStyle.Fill
                ins.ControlBox = False
                ins.FormBorderStyle = FormBorderStyle.None

                TOR_CUSTOM_SETTINGS_CONTAINER.Controls.Add(ins)

                ins.Show()
            End If
        ElseIf SuperTabControl1.SelectedTabIndex = 6 Then

            grp_SmartproxyChains.BorderStyle = System.Windows.Forms.BorderStyle.None
            grp_SmartproxyChains.Left = Me.SuperTabControl1.Left
            grp_SmartproxyChains.Top = Me.SuperTabControl1.Top + Me.SuperTabControl1.Height
            grp_SmartproxyChains.Width = Me.Width - grp_SmartproxyChains.Left
            grp_SmartproxyChains.Height = Me.Height - grp_SmartproxyChains.Top
            grp_SmartproxyChains.Anchor = MM.Devcomponent.AnchorAll()

            grp_SmartproxyChains.Visible = True

            grp_SmartproxyChains.BringToFront()
            Application.DoEvents()

            ' Runs after DoEvents so that the chain panel is already shown at its new size.
            ReDoVidalia()
        End If


    End Sub

    ''' <summary>
    ''' Centers the detail panel inside the servers container using integer division. For example, a
    ''' container width of 800 with a detail width of 500 gives Left = 150.
    ''' </summary>
    Private Sub CONTAINER_TOR_SERVERS_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next
        CONTAINER_PROXY_DETAIL.Left = (Me.CONTAINER_TOR_SERVERS.Width - Me.CONTAINER_PROXY_DETAIL.Width) \ 2
        CONTAINER_PROXY_DETAIL.Top = (Me.CONTAINER_TOR_SERVERS.Height - Me.CONTAINER_PROXY_DETAIL.Height) \ 2


        CONTAINER_PROXY_DETAIL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    End Sub

    ''' <summary>
    ''' Places splitProxy and splitProxyChain side by side with 5-pixel margins on the left, in the
    ''' middle and on the right.
    ''' </summary>
    Private Sub grp_SmartproxyChains_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        ' The 15 pixels cover the three 5-pixel margins. For example, a group width of 615 gives
        ' two panels 300 wide at Left 5 and Left 310, ending at 610.
        Me.splitProxy.Width = (Me.grp_SmartproxyChains.Width - 15) \ 2

        Me.splitProxy.Left = 5
        ' Extends both panels down to 5 pixels above btnApplyProxy. A button placed above
        ' splitProxy.Top would give a negative height, which On Error Resume Next would skip.
        Me.splitProxy.Height = Me.btnApplyProxy.Top - 5 - Me.splitProxy.Top

        Me.splitProxyChain.Width = Me.splitProxy.Width
        Me.splitProxyChain.Height = Me.splitProxy.Height

        Me.splitProxyChain.Left = Me.splitProxy.Left + Me.splitProxy.Width + 5

    End Sub
    ''' <summary>
    ''' Setting Width raises SizeChanged again only when the width actually changes. The nested call
    ''' finds it already at 600, so the re-entry stops after one level.
    ''' </summary>
    Private Sub panelmaskIPtop_SizeChanged(ByVal sender As Object, ByVal e As EventArgs)

        On Error Resume Next
        Me.panelmaskIPtop.Width = 600
        ' Centers the fixed-width panel in panelIPinfo. For example, a panelIPinfo width of 1000
        ' gives Left = (1000 - 600) \ 2 = 200.
        Me.panelmaskIPtop.Left = (Me.panelIPinfo.Width - Me.panelmaskIPtop.Width) \ 2
        Me.panelmaskIPtop.Top = (Me.panelIPinfo.Height - Me.panelmaskIPtop.Height) \ 2
        Me.AnnoMask.Left = (Me.panelmaskIPtop.Width - Me.AnnoMask.Width) \ 2
        Me.panelmaskIPtop.BorderStyle = System.Windows.Forms.BorderStyle.None
        ' Runs after every resize, once the panel and AnnoMask have been repositioned.
        DISPLAY_ANNO_IP_MASKER()
    End Sub


End Class
