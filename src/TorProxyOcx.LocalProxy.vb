' Runs the local proxy layer that sits in front of a Tor instance for this control and keeps the
' menu in step with it. StartLocalTorProxy creates the main ProxyHubLocalProxy listener on the
' friendly name's default global port. TorRegimeSelectedChanged then copies the UI choices onto
' that listener, and MakeSureServerHostNameIsNotLocalHostAndSetHttpTunnelHostName installs a chain
' whose first hop is the Tor SOCKS port. SetupBeforeChainer creates a second listener on a random
' port that accepts only whitelisted processes, and ReoderBeforeChainer fills its chain. The
' listener fields, MyTorInstance and DirectConnectionsIncluded are shared state, and the settings
' methods skip the listeners that are still Nothing. StopTorInstances tears everything down and
' resets the UI through SetMenuItems.
Option Compare Text
Imports ZalsaNo.MM

Partial Public Class TorProxyOcx
    Inherits MyOcxBase

    ''' <summary>
    ''' Passed as the second argument to Localization.GetLocalString whenever the new-identity
    ''' button and menu texts are built.
    ''' </summary>
    Private lcname As String

    ''' <summary>
    ''' Holds the localized text that RequestNewIdentity writes to the log before asking Tor for a
    ''' new identity.
    ''' </summary>
    Private NewIdentityString As String

    ''' <summary>
    ''' The running Tor instance; its TorPort is the first chain hop and the DNS proxy target, and
    ''' SetupTorProxyInfo and the chain setup read it without a Nothing check, so it must be set
    ''' before they run.
    ''' </summary>
    Private MyTorInstance As TorInstance

    ''' <summary>
    ''' Must be above zero for SetMenuItems to enable the start/stop button, show the info button
    ''' and enable the exit-country tree.
    ''' </summary>
    Private NamedPipeInstantion As Integer

    ''' <summary>
    ''' These three flags are written only by KillSwitchStatusChanged; DirectConnectionsIncluded
    ''' becomes the main listener's AllowDirectConnection unless only-Tor routing is chosen.
    ''' </summary>
    Dim ProxyKillswitchEnabled As Boolean
    Dim KillSwitchStopRequestedByUser As Boolean
    Dim DirectConnectionsIncluded As Boolean

    ''' <summary>
    ''' Created by AddNewIdentityAndOtherButtonToTorTabs as sub-items of ButtonNewIdentity; itmInfo
    ''' starts disabled and SetMenuItems disables it again whenever StopTorProxy is disabled.
    ''' </summary>
    Private itmHttpRequest As DevComponents.DotNetBar.ButtonItem
    Private itmInfo As DevComponents.DotNetBar.ButtonItem
    Private itmCopySocksPort As DevComponents.DotNetBar.ButtonItem

    ''' <summary>
    ''' On Error Resume Next means a failing assignment is skipped and the remaining controls are
    ''' still updated.
    ''' </summary>
    Private Sub SetMenuItems()
        On Error Resume Next
        ' Starting is offered only while no progress is running and at least one pipe instance
        ' exists.
        Me.StartStopButton.Enabled = (Not Me.ProgressStatus.IsRunning AndAlso Me.NamedPipeInstantion > 0)
        Me.ButtonInfo.Visible = (Me.NamedPipeInstantion > 0)
        Me.ButtonCallPage.Enabled = (Not Me.ProgressStatus.IsRunning)
        Me.ButtonCallPage.Enabled = (Not Me.ProgressStatus.IsRunning)

        ' Most settings follow StartTorProxy.Enabled, which StopTorInstances sets to True, so
        ' settings can be edited only while the start button is available.
        Me.EnableProxyOrderChooserCheckBox.Enabled = Me.StartTorProxy.Enabled
        Me.DelayNewIdentity.SendToBack()
        ' itmInfo is only ever disabled here; this method never enables it again.
        If Not Me.StopTorProxy.Enabled Then
            Me.itmInfo.Enabled = False
        End If
        Me.txtTorPort.Enabled = Me.StartTorProxy.Enabled
        Me.ExitCountryTree.Enabled = (Me.StartTorProxy.Enabled AndAlso Me.NamedPipeInstantion > 0)

        Me.ChkUseRelays.Enabled = Me.StartTorProxy.Enabled

        Me.ProxyOrderChooserPanel.Enabled = (Me.StartTorProxy.Enabled AndAlso Me.EnableProxyOrderChooserCheckBox.Checked)
        Me.txtTorDns.Enabled = Me.StartTorProxy.Enabled

        ' Each node copies the tree's enabled state, so a disabled tree also shows disabled nodes.
        For Each vv As DevComponents.AdvTree.Node In Me.ExitCountryTree.Nodes
            vv.Enabled = Me.ExitCountryTree.Enabled
        Next

        ' The loop skips the first and last tab; with 5 tabs it toggles indexes 1 to 3, and with
        ' fewer than 3 tabs it does nothing.
        For v As Integer = 1 To Me.TabStripTorButtons.Tabs.Count - 2
            Dim dsd As DevComponents.DotNetBar.BaseItem = Me.TabStripTorButtons.Tabs(v)
            dsd.Visible = Me.StartTorProxy.Enabled
        Next

        Me.SetVidereTabItemsFromToUIElements()
    End Sub

    ''' <summary>
    ''' Disabling the button first stops a second click from starting another instance while
    ''' StartTorInstances runs.
    ''' </summary>
    Private Sub ButtonX1_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Me.ButtonX1.Enabled = False
        Me.ProgressStatus.IsRunning = True
        Me.ProgressStatus.ProgressColor = Color.DarkRed
        Me.StartTorInstances()
        GF.Delay(2000)
        Me.StopTorProxy.Enabled = True

        ' SetMenuItems runs after IsRunning was set True, so the start/stop and call-page buttons
        ' end up disabled.
        SetMenuItems()
    End Sub

    Private Sub Tor_onSelectedIndexChanged(sender As Object, e As EventArgs)
        On Error Resume Next

        ' Option Compare Text makes this = comparison of friendly names case-insensitive.
        If Me.TorMode = TorModes.SingleTor OrElse Me.meFriendlyName = Form1.TorNamedConnectionName_Original Then
            ' The alert fires only for the last regime item; with 3 items that is index 2.
            If Me.TorRegimeSelector.SelectedIndex = Me.TorRegimeSelector.Items.Count - 1 Then
                Dim mess As String = Form1.Text_Tor_switched_back_to_direct_proxy
                If GF.isReadableLanguage Then
                    mess = Form1.Text_Proxy_include_both_user_requested__direct_and_proxy_TOR_exit_only_connections
                Else
                    mess = Form1.Text_Proxy_include_both_user_requested__direct_and_proxy_TOR_exit_only_connections_TECH
                End If

                AlertX.Alert(mess, True, 10, LocationNew.BotomRight)
            End If

        End If

        ' Settings are reapplied whether or not the alert was shown.
        Me.TorRegimeSelectedChanged()
    End Sub

    ''' <summary>
    ''' Computes the routing flags from the two listener-host combos and the regime selector, then
    ''' pushes them onto whichever listeners exist.
    ''' </summary>
    Private Sub TorRegimeSelectedChanged()
        On Error Resume Next

        Dim onlyTor As Boolean = False

        Dim userIndex0 As Boolean = Me.CombozListenerListenerHost.SelectedIndex = 0
        Dim userIndex1 As Boolean = Me.CombozListenerListenerHost.SelectedIndex = 1

        Dim devIndex0 As Boolean = Me.CombozListenerListenerHostDev.SelectedIndex = 0
        Dim devIndex1 As Boolean = Me.CombozListenerListenerHostDev.SelectedIndex = 1

        ' Only-Tor routing applies when the user combo is at index 1, or else when the dev combo
        ' is at index 0; user 0 with dev 0 gives True, and user 0 with dev 1 gives False.
        If userIndex1 Then
            onlyTor = True
        Else
            If devIndex0 Then
                onlyTor = True
            End If
        End If

        ' Regime index 0 gives ForceToHTTPS True and includeDirect False, index 1 gives both True,
        ' and index 2 gives ForceToHTTPS False with includeDirect True.
        Dim includeOnlyProxy As Boolean = Me.TorRegimeSelector.SelectedIndex = 0 OrElse Me.TorRegimeSelector.SelectedIndex = 1
        Dim includeDirect As Boolean = Me.TorRegimeSelector.SelectedIndex <> 0

        Dim includeTorWhenDev As Boolean = devIndex1


        ' Everything in this block waits for the main listener; StartLocalTorProxy calls this
        ' method again right after creating it.
        If Me.ProxyHubLocalProxy_ IsNot Nothing Then
            ' Block_OCSP_Requests receives the negation of the checkbox state.
            Me.ProxyHubLocalProxy_.ProxyListener.Block_OCSP_Requests = Not Me.chkBlockOCSP.Checked
            Me.ProxyHubLocalProxy_.ProxyListener.DoNotForceToHTTPSFor_OCSP_Requests = True
            Me.ProxyHubLocalProxy_.ProxyListener.DoNotForceToHTTPSFor_ONION_Requests = Me.chkForceToHTTPS_notprocessONION.Checked

            ' Only-Tor routing clears the process filter, otherwise the listener is limited to the
            ' applications picked in SelectedApplications.
            If onlyTor Then
                Me.ProxyHubLocalProxy_.SelectedProcesses = Nothing
            Else
                Me.ProxyHubLocalProxy_.SelectedProcesses = Me.SelectedApplications.SelectedProcesses

            End If

            ' Of the three modes, only a ChainTor control whose name differs from the original one
            ' changes anything here: it forces path matching and sets the selected processes even
            ' when onlyTor had cleared them.
            If Me.TorMode = TorModes.SingleTor Then

            ElseIf Me.TorMode = TorModes.MultipleTor Then

            ElseIf Me.TorMode = TorModes.ChainTor Then

                If Me.meFriendlyName = Form1.TorNamedConnectionName_Original Then

                Else
                    Me.ProxyHubLocalProxy_.ProcessPathMustBeMatch = True
                    Me.ProxyHubLocalProxy_.SelectedProcesses = Me.SelectedApplications.SelectedProcesses


                End If

            End If


            ' Only-Tor always forbids direct connections; otherwise the kill-switch result from
            ' KillSwitchStatusChanged decides.
            If onlyTor Then
                Me.ProxyHubLocalProxy_.AllowDirectConnection = False
            Else
                Me.ProxyHubLocalProxy_.AllowDirectConnection = Me.DirectConnectionsIncluded

            End If

            ' The SOCKS4 listener is switched off on every call, whatever the regime.
            Me.ProxyHubLocalProxy_.ProxyListener.Socks4ListenerEnabled = False

            Me.ProxyHubLocalProxy_.ProxyListener.ForceToHTTPS = includeOnlyProxy
            Me.ProxyHubLocalProxy_.ProxyListener.DoNotForceToHTTPSForDirectConnections = includeTorWhenDev
            Me.ProxyHubLocalProxy_.ProxyListener.Do_not_ForceToHTTPS_for_CONNECT_requests_to_IP_addresses = includeDirect
        End If

        ' The before-chainer takes only the onion setting here; its other listener options are
        ' fixed when SetupBeforeChainer creates it.
        If Me.ProxyHubLocalProxyBeforechainer_ IsNot Nothing Then
            Me.ProxyHubLocalProxyBeforechainer_.ProxyListener.DoNotForceToHTTPSFor_ONION_Requests = Me.chkForceToHTTPS_notprocessONION.Checked

        End If

    End Sub

    ''' <summary>
    ''' Direct connections are included only when the kill switch is off and the stop was requested
    ''' by the user; enabled gives False, disabled plus user stop gives True, and disabled otherwise
    ''' gives False.
    ''' </summary>
    Public Sub KillSwitchStatusChanged(is_Kill_Switch_Enabled As Boolean, StopRequestedByUser As Boolean)
        Me.KillSwitchStopRequestedByUser = StopRequestedByUser
        Me.ProxyKillswitchEnabled = is_Kill_Switch_Enabled

        If Me.ProxyKillswitchEnabled Then
            Me.DirectConnectionsIncluded = False
        Else
            If StopRequestedByUser Then
                Me.DirectConnectionsIncluded = True
            Else
                Me.DirectConnectionsIncluded = False
            End If
        End If

        ' Reapplying at once lets a running main listener pick up the new AllowDirectConnection.
        Me.TorRegimeSelectedChanged()
    End Sub

    Private Sub EnableProxyOrderChooserCheckBox_CheckedChanged(sender As Object, e As EventArgs)
        On Error Resume Next

        ' SetMenuItems reads this checkbox for the panel state, but only the listener settings are
        ' refreshed here.
        Me.TorRegimeSelectedChanged()
    End Sub

    ''' <summary>
    ''' A checked node is added to the chooser's must-disabled set and an unchecked node is removed.
    ''' This chooser feeds the before-chainer, so its list is reordered before the path is redrawn.
    ''' </summary>
    Private Sub ProxyOrderChooser_PreviewCheckChanged(sender As Object, node As DevComponents.AdvTree.Node)
        On Error Resume Next

        If node.Checked Then
            Me.ProxyOrderChooser.AddMustDisabledIndex(node)

        Else
            Me.ProxyOrderChooser.RemoveMustDisabledIndex(node)
        End If

        Me.ReoderBeforeChainer()

        Me.DrawCurrentProxyPath()
    End Sub

    ''' <summary>
    ''' This chooser feeds the main listener, so its proxy list is rebuilt before the path is redrawn.
    ''' </summary>
    Private Sub OrderChooserHttpTunnel_PreviewCheckChanged(sender As Object, node As DevComponents.AdvTree.Node)
        On Error Resume Next

        If node.Checked Then
            Me.OrderChooserHttpTunnel.AddMustDisabledIndex(node)

        Else
            Me.OrderChooserHttpTunnel.RemoveMustDisabledIndex(node)
        End If

        ' The rebuild returns early while the main listener is Nothing, so before a start only the
        ' chooser's set changes.
        Me.MakeSureServerHostNameIsNotLocalHostAndSetHttpTunnelHostName()
        Me.DrawCurrentProxyPath()
    End Sub

    Private Sub ChkSetCustomExit_CheckedChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        ' Forwards the toggle by clicking the chooser's own checkbox, so the chooser's handler
        ' does the actual work.
        Me.ProxyOrderChooser.EnableIPCheckBox.PerformClick()
    End Sub

    Private Sub ChkEnablePrivateProxy_CheckedChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        ' Same forwarding as above, for the tunnel chooser that feeds the main listener.
        Me.OrderChooserHttpTunnel.EnableIPCheckBox.PerformClick()
    End Sub


    ''' <summary>
    ''' Builds the before-chainer chain: the entry from SetupBeforeTorProxyInfo first, when there is
    ''' one, then the ProxyOrderChooser proxies in order.
    ''' </summary>
    Private Sub ReoderBeforeChainer()
        Dim Proxies As New List(Of ProxyHub.ProxyInfo)

        Dim TorServer As ProxyHub.ProxyInfo = Me.SetupBeforeTorProxyInfo()
        Dim BeforeChainHostIsPrivate As Boolean = False
        Dim BeforeChainHostIsPrivateNoErrors As Boolean = True

        If TorServer IsNot Nothing Then
            Proxies.Add(TorServer)
            Try
                ' The flag receives isRemotelyAccessibleIPv4's result; when True, local proxies
                ' are disallowed in the chooser.
                BeforeChainHostIsPrivate = IPhelper.isRemotelyAccessibleIPv4(TorServer.Hostname, False)
            Catch ex As Exception
                ' On a lookup failure AllowLocalProxy is left as it was; with no Tor entry at all
                ' the flag stays False and the mode rules decide.
                BeforeChainHostIsPrivateNoErrors = False
            End Try

        End If

        If BeforeChainHostIsPrivateNoErrors Then
            If BeforeChainHostIsPrivate Then
                Me.ProxyOrderChooser.AllowLocalProxy = False
            Else

                ' SingleTor and MultipleTor always allow a local proxy, while ChainTor allows it
                ' only for the chained named connection; any other mode leaves the setting
                ' unchanged.
                If Me.TorMode = TorModes.SingleTor Then
                    Me.ProxyOrderChooser.AllowLocalProxy = True
                ElseIf Me.TorMode = TorModes.MultipleTor Then
                    Me.ProxyOrderChooser.AllowLocalProxy = True
                ElseIf Me.TorMode = TorModes.ChainTor Then

                    If Me.meFriendlyName = Form1.TorNamedConnectionName_Chained Then
                        Me.ProxyOrderChooser.AllowLocalProxy = True
                    Else
                        Me.ProxyOrderChooser.AllowLocalProxy = False

                    End If


                End If
            End If
        End If

        Proxies.AddRange(Me.ProxyOrderChooser.Proxies)

        ' Every HTTP_CONNECT entry in the combined list is set to resolve hostnames locally before
        ' the list is handed over.
        For Each pr As ProxyHub.ProxyInfo In Proxies
            If pr.ProxyType = ProxyHub.ProxyType.HTTP_CONNECT Then
                pr.ResolveHostnamesLocally = True
            End If

        Next

        ' The chooser setting and the list are prepared even when the before-chainer does not
        ' exist; only the assignment is skipped.
        If Me.ProxyHubLocalProxyBeforechainer_ IsNot Nothing Then
            Me.ProxyHubLocalProxyBeforechainer_.Proxies = Proxies
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the main listener's chain from the tunnel chooser with the Tor hop in front, and
    ''' points its DNS proxy at the Tor port.
    ''' </summary>
    Private Sub MakeSureServerHostNameIsNotLocalHostAndSetHttpTunnelHostName()
        Dim lSysProxy As New List(Of ProxyHub.ProxyInfo)

        If Me.OrderChooserHttpTunnel.Proxies.Length > 0 Then
            lSysProxy.AddRange(Me.OrderChooserHttpTunnel.Proxies)
        End If

        ' The early exit comes before any access to MyTorInstance, so an unstarted listener never
        ' needs a Tor port.
        If Me.ProxyHubLocalProxy_ Is Nothing Then
            Exit Sub
        End If


        ' Index 0 keeps Tor as the first hop; a chooser list of A and B becomes Tor, A, B.
        lSysProxy.Insert(0, Me.SetupTorProxyInfo)

        For Each pr As ProxyHub.ProxyInfo In lSysProxy
            If pr.ProxyType = ProxyHub.ProxyType.HTTP_CONNECT Then
                pr.ResolveHostnamesLocally = True
            End If

        Next

        Me.ProxyHubLocalProxy_.Proxies = lSysProxy
        ' The DNS proxy string is formatted from the loopback address and the Tor port, and needs
        ' a non-Nothing MyTorInstance.
        Me.ProxyHubLocalProxy_.DNSproxy = String.Format(RM.SocksOnlyPatternExtended, Net.IPAddress.Loopback.ToString(), Me.MyTorInstance.TorPort)
    End Sub


    Private Sub SetupBeforeChainer()
        Try


            ' The listener is created only once; later calls just rebuild its chain through
            ' ReoderBeforeChainer.
            If Me.ProxyHubLocalProxyBeforechainer_ Is Nothing Then

                Dim processHolders As New List(Of ProcessTree.ProcessHolder)

                Dim hasBridges As Integer = 0
                Dim ObfsBridges As Integer = 0
                If Me.ChkUseRelays.Checked Then
                    Dim TBL = Me.GetBridgeLines()
                    If TBL IsNot Nothing AndAlso TBL.Count > 0 Then

                        For Each br As TorBridge In TBL

                            If Not br.IsObfuscated Then
                                hasBridges += 1

                            Else
                                ObfsBridges += 1

                            End If

                        Next
                    End If

                End If
                Dim includeVanillaTor As Boolean = True
                ' With any bridge counted, the pluggable transport executable is whitelisted; with
                ' none, the Tor executable under TorRoamingPath is whitelisted instead.
                If hasBridges + ObfsBridges > 0 Then
                    If includeVanillaTor Then

                        Dim vanillaTorprocessHolders1 As New ProcessTree.ProcessHolder
                        vanillaTorprocessHolders1.ProcessName = TorManager.PluggableTransportExeName
                        vanillaTorprocessHolders1.path = IO.Path.Combine(TorManager.PluggableTransportsPath, TorManager.PluggableTransportExeName & GF.ExeExtension)


                        processHolders.Add(vanillaTorprocessHolders1)
                    Else
                        If hasBridges > 0 Then
                            Dim vanillaTorprocessHolders As New ProcessTree.ProcessHolder
                            vanillaTorprocessHolders.ProcessName = GF.TorExeName
                            vanillaTorprocessHolders.path = IO.Path.Combine(TorManager.TorRoamingPath, GF.TorProxyExeNameWrapped)
                            processHolders.Add(vanillaTorprocessHolders)
                        End If

                        Dim torTrnsportprocessHolders1 As New ProcessTree.ProcessHolder
                        torTrnsportprocessHolders1.ProcessName = TorManager.PluggableTransportExeName
                        torTrnsportprocessHolders1.path = IO.Path.Combine(TorManager.PluggableTransportsPath, TorManager.PluggableTransportExeName & GF.ExeExtension)


                        processHolders.Add(torTrnsportprocessHolders1)
                    End If
                Else
                    Dim torTrnsportprocessHolders As New ProcessTree.ProcessHolder
                    torTrnsportprocessHolders.ProcessName = GF.TorExeName
                    torTrnsportprocessHolders.path = IO.Path.Combine(TorManager.TorRoamingPath, GF.TorProxyExeNameWrapped)
                    processHolders.Add(torTrnsportprocessHolders)
                End If


                ' Every branch whitelists the current process's name and executable path, and the
                ' debug branch also adds the launcher executable from the startup path.
                If GF.isDebug Then
                    Dim gotyouxxx As New ProcessTree.ProcessHolder
                    gotyouxxx.ProcessName = Process.GetCurrentProcess.ProcessName
                    gotyouxxx.path = GF.ApplicationExecutablePath

                    processHolders.Add(gotyouxxx)

                    Dim gotyyouxxx As New ProcessTree.ProcessHolder
                    gotyyouxxx.ProcessName = GF.LauncherEXEName
                    gotyyouxxx.path = IO.Path.Combine(GF.ApplicationStartupPath(), GF.ProxyDefaultLunchExe)


                    processHolders.Add(gotyyouxxx)
                Else
                    Dim gotyouxxx As New ProcessTree.ProcessHolder
                    gotyouxxx.ProcessName = Process.GetCurrentProcess.ProcessName
                    gotyouxxx.path = GF.ApplicationExecutablePath
                    processHolders.Add(gotyouxxx)
                End If
                Dim gotyouxxxnew As New ProcessTree.ProcessHolder
                gotyouxxxnew.ProcessName = Process.GetCurrentProcess.ProcessName
                gotyouxxxnew.path = GF.ApplicationExecutablePath
                processHolders.Add(gotyouxxxnew)




                Dim ran As New Random()
                ' Random.Next excludes its upper bound, so the port falls between 13100 and 18099.
                Dim portrandom As Integer = ran.Next(13100, 18100)
                Me.ProxyHubLocalProxyBeforechainer_ = New ProxyHubLocalProxy(portrandom)
                ' The before-chainer forces HTTPS except for CONNECT to IP addresses, forbids
                ' direct connections, and serves only processes whose path matches the whitelist.
                Me.ProxyHubLocalProxyBeforechainer_.BeforeDNSResolveHandlerEnabled = False
                Me.ProxyHubLocalProxyBeforechainer_.ProxyListener.ForceToHTTPS = True
                Me.ProxyHubLocalProxyBeforechainer_.ProxyListener.Do_not_ForceToHTTPS_for_CONNECT_requests_to_IP_addresses = True
                Me.ProxyHubLocalProxyBeforechainer_.ProxyListener.DoNotForceToHTTPSForDirectConnections = False
                Me.ProxyHubLocalProxyBeforechainer_.AllowDirectConnection = False
                Me.ProxyHubLocalProxyBeforechainer_.ProcessPathMustBeMatch = True
                Me.ProxyHubLocalProxyBeforechainer_.SelectedProcesses = processHolders.ToArray()


                Me.ProxyHubLocalProxyBeforechainer_.ProxyListener.Block_OCSP_Requests = Not Me.chkBlockOCSP.Checked

                Me.ProxyHubLocalProxyBeforechainer_.ProxyListener.DoNotForceToHTTPSFor_OCSP_Requests = True
                Me.ProxyHubLocalProxyBeforechainer_.ProxyListener.DoNotForceToHTTPSFor_ONION_Requests = Me.chkForceToHTTPS_notprocessONION.Checked

                ' The onion setting and the chain are applied before StartLocalProxy, so the
                ' listener starts with both in place.
                TorRegimeSelectedChanged()
                ReoderBeforeChainer()
                Me.ProxyHubLocalProxyBeforechainer_.StartLocalProxy()
            Else

                Me.ReoderBeforeChainer()
            End If
        Catch ex As Exception
            ' If a failure comes after the listener was assigned, the field stays set, and the
            ' next call takes the reorder-only path.
            AlertX.Alert(ex, True, 10, LocationNew.BotomRight)

        End Try

    End Sub
    ''' <summary>
    ''' Writes an HTTP proxy entry for the main listener's host and port, with the bypass list, into
    ''' the named WinINET connection, but only when the user host combo is at index 0.
    ''' </summary>
    Private Sub AddToSystemProxySettings()
        If Me.ProxyHubLocalProxy_ IsNot Nothing Then
            If Me.CombozListenerListenerHost.SelectedIndex = 0 Then

                Dim system_proxy_bypass_List As String = RM.ProxyBypassList

                Dim proxyfor As String = String.Format(RM.HTTPProxyFor, Me.ProxyHubLocalProxy_.ProxyListener.ListenerHost, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort)
                Dim NewWinInetsettings As WinINETProxyInfo = WinINETProxyInfo.CreateFromStrings(proxyfor, system_proxy_bypass_List)
                Dim et = NewWinInetsettings.SetNamedConnection(Form1.Text_Tor_switched_back_to_direct_proxy)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the named connection back and returns True only when its HttpsProxy equals the
    ''' expected string; the call is ordinal and case-sensitive despite Option Compare Text.
    ''' </summary>
    Private Function CheckDoesOutSystemProxySettings() As Boolean
        If Me.ProxyHubLocalProxy_ IsNot Nothing Then
            Dim proxyfor As String = String.Format(RM.HTTPProxyFor, Me.ProxyHubLocalProxy_.ProxyListener.ListenerHost, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort)

            Dim OldWinInetsettings As WinINETProxyInfo = WinINETProxyInfo.CreateFromNamedConnection(Form1.Text_Tor_switched_back_to_direct_proxy)

            If OldWinInetsettings.isProxiesSpecified Then
                Return String.CompareOrdinal(OldWinInetsettings.HttpsProxy, proxyfor) = 0

            End If

        End If
        ' False also covers a missing main listener and a connection with no proxies specified.
        Return False
    End Function
    Private Sub StartLocalTorProxy()
        Try
            Dim pt As TorManager.DefaultPorts = TorManager.GetDefaultPorts(Me.meFriendlyName)

            ' The main listener is created and started once per run on the default port for this
            ' friendly name; the settings are applied after it starts.
            If Me.ProxyHubLocalProxy_ Is Nothing Then

                Me.ProxyHubLocalProxy_ = New ProxyHubLocalProxy(pt.GlobalProxyPort)
                Me.ProxyHubLocalProxy_.BeforeDNSResolveHandlerEnabled = True
                Me.ProxyHubLocalProxy_.StartLocalProxy()
            End If

            TorRegimeSelectedChanged()
            MakeSureServerHostNameIsNotLocalHostAndSetHttpTunnelHostName()

            If Me.CombozListenerListenerHost.SelectedIndex = 0 Then
                AddToSystemProxySettings()
            End If

            Me.UpdateProxyPathInfo()
            Me.DrawCurrentProxyPath()

            Dim mmm As String = Form1.Text_Tor_switched_back_to_direct_proxy


            mmm = String.Format(Form1.LocalSocks4AndsocksPatternNotOnReady, Me.MyTorInstance.TorPort, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort, Me.MyTorInstance.HTTPTunnelPort)

            mmm = String.Format(Form1.SocksOnly, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort)
            ' The message is split into lines, and each nonempty line is logged as Good.
            Dim lineSplit = Split(mmm.Replace(GF.EMCase, GF.EMNewLine), GF.EMNewLine)
            For Each löl In lineSplit
                If String.IsNullOrEmpty(löl) Then Continue For

                Me.Logger.WriteLine(GF.removeHtmlTags(löl), LoggerConsole.DebugCode.Good, True)

            Next

            ' After a short wait the system proxy entry is read back; because useKillSwitch is
            ' True, a mismatch throws, and the catch below stops the proxy.
            If Me.CombozListenerListenerHost.SelectedIndex = 0 Then

                GF.Delay(100)

                Dim useKillSwitch As Boolean = True
                If useKillSwitch Then
                    If Not Me.CheckDoesOutSystemProxySettings Then
                        Dim mess As String = Form1.Text_Tor_switched_back_to_direct_proxy
                        If GF.isReadableLanguage Then
                            mess = Form1.Text_TorNamedConnectionNamIsDead
                        Else
                            mess = Form1.Text_TorNamedConnectionNamIsDead_TECH
                        End If

                        Throw New Exception(mess)

                    End If
                Else

                    If Not Me.CheckDoesOutSystemProxySettings Then
                        Dim lüolüo As String = Form1.Text_Tor_switched_back_to_direct_proxy

                        Dim ou As String = String.Format(RM.HTTPProxyFor, Me.ProxyHubLocalProxy_.ProxyListener.ListenerHost, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort)
                        If GF.isReadableLanguage Then
                            lüolüo = Form1.Text_Tor_switched_back_to_direct_proxy_human
                            lüolüo = lüolüo & Form1.Text_user_friendlyTorproxyChangedAddress & ou

                        Else
                            lüolüo = Form1.Text_Tor_switched_back_to_direct_proxy_TECH
                            lüolüo = lüolüo & Form1.Text_user_friendlyTorproxyChangedAddress & ou
                        End If
                        Me.Logger.WriteLine(lüolüo, LoggerConsole.DebugCode.Warning, True)

                        AlertX.Alert(lüolüo, True, 10, LocationNew.BotomRight)
                    End If
                End If

            End If

        Catch ex As Exception
            ' Any failure in the start sequence logs the error, stops the proxy through the stop
            ' button's handler, alerts, redraws the path and then checks for the required service.
            Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.[Error], True)
            Me.StopTorProxy_Click(Me.StopTorProxy, New EventArgs())
            AlertX.Alert(ex, True, 10, LocationNew.BotomRight)
            Me.UpdateProxyPathInfo()
            Me.DrawCurrentProxyPath()
            Me.FixForException(ex)
        End Try

    End Sub

    Private Sub FixForException(ex As Exception)
        Try
            ' Nothing is asked when the required service is already available.
            If Requirements.WINHTTPAUTOPROXYSVC.Available Then
                Exit Sub
            End If


            ' Only a status other than Running leads to the prompt; the confirm dialog then offers
            ' to start the service.
            Dim bfefba = Services.GetServiceStatus(Form1.WinHttpAutoProxyString)

            If bfefba <> ServiceProcess.ServiceControllerStatus.Running Then
                Dim tex As String = Form1.Text_Tor_switched_back_to_direct_proxy
                If GF.isReadableLanguage Then
                    tex = tex & Form1.Text_Tor_error_popup1 & Requirements.WINHTTPAUTOPROXYSVC.Title & Form1.Text_Tor_error_popup1Normal & GF.EMNewLine
                    tex = tex & Form1.Text_Tor_errorpopup2Normal
                Else
                    tex = tex & Requirements.WINHTTPAUTOPROXYSVC.Title & Form1.Text_Tor_error_popup1ProffOfIdeaInfoNotFriendly & GF.EMNewLine
                    tex = tex & Form1.Text_Tor_error_popupProfOfIdea
                End If


                ' Only a Yes answer runs this application's executable with the service-start
                ' argument.
                If MessageBox.Show(Me, tex, Language.Button_Confirm, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then


                    ProcessH.RunCommandWithCMD(Application.ExecutablePath, Form1.cmdArgument_StartWinHttpAutoproxySvc, True, True, -1, True)

                End If


                ' After the wait the method returns if the service became available; any exception
                ' inside it is swallowed.
                GF.Delay(1000)

                If Requirements.WINHTTPAUTOPROXYSVC.Available Then
                    Exit Sub
                End If
            End If

            Me.BeginInvoke(Sub()

                           End Sub)
        Catch ex2 As Exception

        End Try

    End Sub

    Private Function SetupTorProxyInfo() As ProxyHub.ProxyInfo
        ' A new SOCKS4 entry on the loopback address at the Tor port is created on each call, and
        ' it needs MyTorInstance to be set.
        Dim prf As New ProxyHub.ProxyInfo(Net.IPAddress.Loopback.ToString, Me.MyTorInstance.TorPort, ProxyHub.ProxyType.SOCKS4, False)

        Return prf
    End Function
    Private Sub CopyTorHttpPort(sender As Object, e As EventArgs)
        Try



            ' The copied value is the main listener's port rather than the Tor port, and nothing
            ' is copied unless both the listener and Tor exist.
            If Me.ProxyHubLocalProxy_ IsNot Nothing AndAlso Me.MyTorInstance IsNot Nothing Then

                Dim output As String = String.Format(RM.LocalHostPortPattern, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort)

                Clipboard.SetText(output)

                Dim mmm As String = Form1.Text_SocksPortCopiedClipboardExtended
                If GF.isReadableLanguage Then
                    mmm = mmm & output & Form1.Text_HttpPortCopiedClipboardExtended
                Else
                    mmm = mmm & output & Form1.Text_HttpPortCopiedClipboardExtendedFORTECH
                End If

                AlertX.Alert(LabelX.GetText(mmm, Color.Empty, RM.DefaultLabelStyle), AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
            End If
        Catch ex As Exception
            AlertX.Alert(ex, True, 10, LocationNew.BotomRight)

        End Try
    End Sub


    ''' <summary>
    ''' Raised by UpdateProxyPathInfo on every call made while the status circle is at 100 or more,
    ''' so it can fire more than once per run.
    ''' </summary>
    Public Event TorCennected As EventHandler

    Private Sub UpdateProxyPathInfo()
        On Error Resume Next

        Dim newProxPath As String = Form1.Text_Tor_switched_back_to_direct_proxy

        If Me.ProxyHubLocalProxy_ IsNot Nothing AndAlso Me.MyTorInstance IsNot Nothing Then

            newProxPath = LabelX.FormatText(LabelX.GetText(String.Format(RM.LocalHostPortPattern, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort), Color.DarkRed))
            newProxPath = String.Format(Form1.Text_Tor_Proxy_operating, newProxPath)

            Dim torip As String = Net.IPAddress.Loopback.ToString()
            Dim torpo As Integer = Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort
            ' FinalTorProxy advertises the main listener as a SOCKS5 endpoint on loopback, not the
            ' raw Tor port.
            Me.FinalTorProxy = New ProxyHub.ProxyInfo(torip, torpo, ProxyHub.ProxyType.SOCKS5, False)


            Me.LabelProxyPath.Text = newProxPath
            ' A value of 100 or more counts as ready; below that the path label updates but the
            ' event is not raised.
            If Me.AeroCircleTorStatus.Value >= 100 Then
                If GF.isReadableLanguage Then
                    AeroCircleTorStatus.Text = Form1.Text_Ready_to_use
                Else
                    AeroCircleTorStatus.Text = Form1.Text_Ready_to_use2
                End If

                RaiseEvent TorCennected(Me, New EventArgs())
                If Not AeroCircleTorStatus.TextVisible Then
                    AeroCircleTorStatus.TextVisible = True
                End If

            End If

            Me.TorInfo.Text = String.Format(Form1.SocksHttpPortExtended, Me.MyTorInstance.TorPort, Me.ProxyHubLocalProxy_.ProxyListener.ListenerPort, Me.MyTorInstance.HTTPTunnelPort)
        Else
            ' With either the listener or Tor missing, FinalTorProxy is cleared so no stale
            ' endpoint stays published.
            Me.FinalTorProxy = Nothing

            Me.LabelProxyPath.Text = Form1.Text_Tor_Proxy_not_running

        End If
    End Sub
    Private Sub StopTorInstances()
        On Error Resume Next

        ' Teardown runs in order: the main listener, then the before-chainer, then Tor; each field
        ' is set to Nothing so the next start creates new listeners.
        If Me.ProxyHubLocalProxy_ IsNot Nothing Then

            Me.ProxyHubLocalProxy_.StopLocalProxy()
            Debug.WriteLine(Form1.Text_PROXY_STOPPED_debug)
            Me.ProxyHubLocalProxy_ = Nothing


        End If

        If Me.ProxyHubLocalProxyBeforechainer_ IsNot Nothing Then
            Me.ProxyHubLocalProxyBeforechainer_.StopLocalProxy()
            Debug.WriteLine(Form1.Text_PROXY_BEFORE_TOR_STOPPED)

            Me.ProxyHubLocalProxyBeforechainer_ = Nothing
        End If

        If Me.MyTorInstance IsNot Nothing Then
            ' The handler is removed before Stop, so no GotResponse reaches this control during
            ' shutdown.
            RemoveHandler Me.MyTorInstance.GotResponse, AddressOf Me.gotresponse
            Me.MyTorInstance.Stop()
            Application.DoEvents()

            Me.MyTorInstance = Nothing
        End If

        ' TorManager is also asked to stop instances by friendly name, even when MyTorInstance was
        ' already Nothing.
        TorManager.StopTorInstances(Me.meFriendlyName)

        Application.DoEvents()

        Me.ProgressStatus.IsRunning = False
        Me.ProgressStatus.ProgressColor = System.Drawing.Color.LightGray

        Me.StartTorProxy.Enabled = True
        Me.StartTorProxy.BringToFront()

        Me.RemoveThisTorProxyFromSharedSystemProxyConnection()
        ' The host combo is re-enabled only in SingleTor mode or for the original connection in
        ' ChainTor; MultipleTor and the other chain members keep it disabled.
        If Me.TorMode = TorModes.SingleTor Then
            Me.CombozListenerListenerHost.Enabled = Me.StartTorProxy.Enabled
        ElseIf Me.TorMode = TorModes.MultipleTor Then
            Me.CombozListenerListenerHost.Enabled = False
        ElseIf Me.TorMode = TorModes.ChainTor Then

            If Me.meFriendlyName = Form1.TorNamedConnectionName_Original Then
                Me.CombozListenerListenerHost.Enabled = Me.StartTorProxy.Enabled
            Else
                Me.CombozListenerListenerHost.Enabled = False
            End If

        End If


        Me.IPNetwork_InputCountry.Enabled = Me.StartTorProxy.Enabled
        Me.AeroCircleTorStatus.Value = 0
        Me.TorInfo.Text = Form1.Text_Tor_Operating_Lib
        Me.LabelProxyPath.Text = Form1.Text_Tor_Proxy_not_running

        Me.StopTorProxy.Enabled = False
        Me.DelayNewIdentity.Value = 0
        ' SetMenuItems runs after StartTorProxy is enabled and StopTorProxy disabled, so the
        ' settings controls unlock.
        Me.SetMenuItems()
        Me.DrawCurrentProxyPath()
    End Sub
    Private Sub AddNewIdentityAndOtherButtonToTorTabs()
        On Error Resume Next

        Me.ButtonNewIdentity.SplitButton = False

        Me.ButtonNewIdentity.ShowSubItems = False


        Me.ButtonNewIdentity.AutoExpandOnClick = True
        ' Clearing first and creating new items lets a repeated call rebuild the menu without
        ' duplicate entries.
        Me.ButtonNewIdentity.SubItems.Clear()
        Me.itmHttpRequest = New DevComponents.DotNetBar.ButtonItem
        Me.itmInfo = New DevComponents.DotNetBar.ButtonItem
        Me.itmInfo.BeginGroup = True


        Me.itmCopySocksPort = New DevComponents.DotNetBar.ButtonItem

        Me.itmHttpRequest.BeginGroup = True

        ' Sub-items appear in this order: copy port, info, HTTP request, and the group flags place
        ' separators before the last two.
        Me.ButtonNewIdentity.SubItems.Add(Me.itmCopySocksPort)
        Me.ButtonNewIdentity.SubItems.Add(Me.itmInfo)
        Me.ButtonNewIdentity.SubItems.Add(Me.itmHttpRequest)




        ' A click on itmInfo calls RequestNewIdentity, itmHttpRequest calls CallButton_Click, and
        ' itmCopySocksPort calls CopyTorSocksPort.
        AddHandler Me.itmInfo.Click, AddressOf Me.RequestNewIdentity
        AddHandler Me.itmHttpRequest.Click, AddressOf Me.CallButton_Click
        AddHandler Me.itmCopySocksPort.Click, AddressOf Me.CopyTorSocksPort

        Me.itmInfo.Enabled = False
        Me.itmHttpRequest.Image = My.Resources.buttonhttprequestX32

        If GF.isReadableLanguage Then
            Me.itmHttpRequest.Text = Form1.Text_Make_http_request
            Me.itmCopySocksPort.Text = Form1.Text_Button_copy_port


        Else
            Me.itmHttpRequest.Text = Form1.Text_Make_http_requestPROFOFIDEA
            Me.itmCopySocksPort.Text = Form1.Text_CopySocksPortPROFOFIDEA


        End If

        Me.ButtonNewIdentity.Image = My.Resources.changeIPaddressX32
        Me.itmCopySocksPort.Image = My.Resources.copyportX32
        Me.itmInfo.Image = My.Resources.newidentityX32

        Me.ButtonNewIdentity.Text = Form1.Text_Proxy_RadioButton3Text
        Me.ButtonNewIdentity.Tooltip = Localization.GetLocalString(Form1.Text_Tor_requesting_NewIP_Tootip, lcname, Nothing)
        Me.itmInfo.Text = Localization.GetLocalString(Form1.text_Open_info_page_couner, lcname, Nothing)

        Me.ButtonNewIdentity.Refresh()

        ' The HTTP request item is built but hidden.
        Me.itmHttpRequest.Visible = False
        Me.MakeSureHasHTTPTunnel()
    End Sub

    Private Sub RequestNewIdentity(sender As Object, e As EventArgs)
        Try
            Me.Cursor = Cursors.WaitCursor
            If Me.MyTorInstance IsNot Nothing Then
                Me.NewIdentityString = Localization.GetLocalString(Form1.text_Connecting_to_Proxy_server_register, lcname, Nothing)
                Me.Logger.WriteLine(Me.NewIdentityString, LoggerConsole.DebugCode.Warning, True)
                Application.DoEvents()

                Dim er As String = Form1.Text_New_ID_initiated_Advise_to_wait
                ' er starts as the advise text and is logged as Good or as Error, depending on
                ' NewIdentity's result.
                If Me.MyTorInstance.NewIdentity(er) Then
                    Me.Logger.WriteLine(er, LoggerConsole.DebugCode.Good, True)
                Else
                    Me.Logger.WriteLine(er, LoggerConsole.DebugCode.[Error], True)
                End If

                Application.DoEvents()
                GF.Delay(1000)

            End If
        Catch ex As Exception
            Me.Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.[Error], True)
        End Try

        ' The cursor is reset outside the Try, so it is restored even after an exception.
        Me.Cursor = Cursors.[Default]
    End Sub

End Class
