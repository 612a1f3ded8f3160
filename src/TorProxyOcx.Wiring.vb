''' <summary>
''' The members of TorProxyOcx its other parts call and no part declared: other names of the one
''' control per purpose, the handler joins, and the missing methods, written from their callers.
''' </summary>
Partial Public Class TorProxyOcx

#Region "Other names of one control (set in Sub New, TorProxyOcx.Wiring.Designer.vb)"
    Friend ReadOnly Property ButtonX1 As ButtonX
    Friend ReadOnly Property btnStartTor As ButtonX
    Friend ReadOnly Property btnStart1 As ButtonX
    Friend ReadOnly Property btnStart2 As ButtonX
    Friend ReadOnly Property btnStart3 As ButtonX
    Friend ReadOnly Property btnStart4 As ButtonX
    Friend ReadOnly Property btnStartMain As ButtonX
    Friend ReadOnly Property StartStopButton As ButtonX
    Friend ReadOnly Property btnTorStop As ButtonX
    Friend ReadOnly Property ButtonX7 As ButtonX
    Friend ReadOnly Property ProgressStatus As DevComponents.DotNetBar.Controls.CircularProgress
    Friend ReadOnly Property CircularProgressTor As DevComponents.DotNetBar.Controls.CircularProgress
    Friend ReadOnly Property ProgressBarTor As DevComponents.DotNetBar.Controls.ProgressBarX
    ''' <summary>The Tor bootstrap percentage (frmTorMulti waits for 100).</summary>
    Friend ReadOnly Property pbTorProgress As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend ReadOnly Property RichTextBoxEx2 As DevComponents.DotNetBar.Controls.RichTextBoxEx
    Friend ReadOnly Property tabSettings As SuperTabStrip
    Friend ReadOnly Property TabStripTorButtons As SuperTabStrip
    Friend ReadOnly Property dtcTor As ProcessTree
    Friend ReadOnly Property SelectedApplications As ProcessTree
    Friend ReadOnly Property BridgesCtrl1 As BridgeList
    Friend ReadOnly Property TorCustomBridges As BridgeList
    Friend ReadOnly Property txtBridgeLines As BridgeList
    ''' <summary>TorHub1.Tor.Bridges: the bridge list of this control's Tor.</summary>
    Friend ReadOnly Property TorHub1 As Object
        Get
            Return New With {.Tor = New With {.Bridges = BridgeList1}}
        End Get
    End Property
    Friend ReadOnly Property ONOFF_ENABLE_TORCONTROLPORT As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend ReadOnly Property chbEnableTorControlPort As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend ReadOnly Property torcontrolport As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend ReadOnly Property GetEnableTorBridge As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend ReadOnly Property tmrRegistryChanged As System.Windows.Forms.Timer
    Friend ReadOnly Property Flags As FlagsOcx
    ''' <summary>The chain of proxies behind the local listener.</summary>
    Friend ReadOnly Property LocalProxyChainSettings As ProxyChainingList
    Friend ReadOnly Property GetUpstreamProxy As ProxyHub.ProxyInfo
        Get
            Return igGetUpstreamStaticProxy()
        End Get
    End Property
    Friend ReadOnly Property GetTorBridges As List(Of TorBridge)
        Get
            Return BridgeList1.Bridges()
        End Get
    End Property

#End Region

    ''' <summary>Joins each handler of the parts to its control and event.</summary>
    Private Sub JoinHandlers()
        AddHandler StartTorProxy.Click, AddressOf ButtonX1_Click
        AddHandler btnStart.Click, AddressOf ButtonX1_Click
        AddHandler StopTorProxy.Click, AddressOf StopTorProxy_Click
        AddHandler btnStop.Click, AddressOf btnStop_Click1
        AddHandler btnCancel.Click, AddressOf ButtonX7_Click
        AddHandler ProxyStartStop.Click, AddressOf btnStartStopTor_Click
        AddHandler btnNewTorNetwork.Click, AddressOf RequestNewIdentity
        AddHandler ButtonX2.Click, AddressOf ButtonX2_Click
        AddHandler ButtonCallPage.Click, AddressOf CallButton_Click
        AddHandler btnSendCommand.Click, AddressOf btnSendCommand_Click
        AddHandler btnseeLogs.Click, AddressOf LogMessagesFrameItem_Click
        AddHandler btnDeleteTorDataFolder.Click, AddressOf LblRecyclingTruncatingStreamDebug_Click
        AddHandler btnClearDataDirectory.Click, Sub() TorManager.ClearDataDirectory()
        AddHandler CheckOpenTorControlPort.CheckedChanged, AddressOf OnKillSwitchImage
        AddHandler CheckBoxUseBridge.CheckedChanged, AddressOf OnTorBridgesCheckedChanged
        AddHandler ComboProxyTercihi.SelectedIndexChanged, AddressOf OnTorServerChanged
        AddHandler btnTorCustomSettings.Click, AddressOf Buttontorcustomsettings_Click
        AddHandler btnGetBridges.Click, AddressOf btnGetBridges_Click
        AddHandler ButtonItemGetBridgesWithProxy.Click, AddressOf btnLocalProxyStart_Click
        AddHandler ButtonItemGetBridgesWithWebProxy.Click, AddressOf btnGetUpstreamProxyBridge_Click
        AddHandler btnAddBridges.Click, AddressOf btnPasteBridgesFromClipboard_Click
        AddHandler btnExpandBridges.Click, AddressOf btnEditBridges_Click
        AddHandler btnCopyBrdiges.Click, AddressOf btnCopyBridgesToClipboard_Click
        AddHandler btnie.Click, AddressOf btnLaunchBrowserX_Click
        AddHandler btnWhatIsMyIP.Click, Sub() DISPLAY_ANNO_IP_MASKER()
        AddHandler btnAddProcess.Click, AddressOf lnkAddExe_Click
        AddHandler btnAddProcessFromFile.Click, AddressOf lnkNotListed_Click
        AddHandler btnSaveOptions.Click, AddressOf btnSaveOptions_Click
        AddHandler cmbTorProxyType.SelectedIndexChanged, AddressOf cmbProxyType_Changed
        AddHandler txtTorProxyUsername.TextChanged, AddressOf txtTorProxyUsername_Changed
        AddHandler txtTorProxyAddress.TextChanged, AddressOf txtTorProxyAddress_Changed
        AddHandler txtTorProxyPort.TextChanged, AddressOf txtTorProxyPort_Changed
        AddHandler txtTorProxyPassword.TextChanged, AddressOf txtTorProxyPassword_Changed
        AddHandler TorRegimeSelector.SelectedIndexChanged, AddressOf Tor_onSelectedIndexChanged
        AddHandler EnableProxyOrderChooserCheckBox.CheckedChanged, AddressOf EnableProxyOrderChooserCheckBox_CheckedChanged
        AddHandler ProxyOrderChooser.PreviewCheckChanged, AddressOf ProxyOrderChooser_PreviewCheckChanged
        AddHandler OrderChooserHttpTunnel.PreviewCheckChanged, AddressOf OrderChooserHttpTunnel_PreviewCheckChanged
        AddHandler cmbConfigs.SelectedIndexChanged, AddressOf cmbConfigs_SelectedIndexChanged
        AddHandler torProxyLst.AfterCheck, AddressOf torProxyLst_AfterCheck
        AddHandler pb1.Paint, AddressOf pb1_Paint
        AddHandler tmrStart.Tick, AddressOf StartClock
        AddHandler TimerRegChangedEvent.Tick, AddressOf RegWatcherRun
        AddHandler TimerTorProcessChecker.Tick, AddressOf vmTorProcessTimedOut
        AddHandler lblChangeCircuitCountry.MarkupLinkClick, AddressOf lblChangeCircuitCountry_MarkupLinkClick
        AddHandler lblTips.MarkupLinkClick, AddressOf vmCopyLink_MarkupLinkClick
        AddHandler HskTor.CheckedChanged, AddressOf Switch1_ValueChanged
        AddHandler SuperTabControl1.SelectedTabChanged, AddressOf SuperTabControlSelectedTabChanged
        AddHandler CONTAINER_TOR_SERVERS.SizeChanged, AddressOf CONTAINER_TOR_SERVERS_SizeChanged
        AddHandler grp_SmartproxyChains.SizeChanged, AddressOf grp_SmartproxyChains_SizeChanged
        AddHandler panelmaskIPtop.SizeChanged, AddressOf panelmaskIPtop_SizeChanged
        AddHandler cmbExitNodes.SelectedIndexChanged, AddressOf cmbExitNodes_SelectedIndexChanged
        AddHandler cmbExitNodes.SelectedIndexChanged, AddressOf cmbExitNodes_SelectedIndexChanged_1
        AddHandler txtTorQuery.TextChanged, AddressOf txtQuery_TextChanged
        AddHandler FORCE_STOP_TOR.Click, AddressOf FORCE_STOP_TOR_Click
        AddHandler SWITCH_TOR_SETTINGS.Click, AddressOf SWITCH_TOR_SETTINGS_Click
        AddHandler btnSaveRules.Click, AddressOf btnSaveRules_Click
        AddHandler btnLockSettings.Click, AddressOf btnLockSettings_Click
        AddHandler btnUnlockSettings.Click, AddressOf btnUnlockSettings_Click
        AddHandler clearLogMessages.Click, AddressOf clearLogMessages_Click
        AddHandler resetProxyChanges.Click, AddressOf resetProxyChanges_Click
        AddHandler ChkSetCustomExit.CheckedChanged, AddressOf ChkSetCustomExit_CheckedChanged
        AddHandler ChkEnablePrivateProxy.CheckedChanged, AddressOf ChkEnablePrivateProxy_CheckedChanged
        AddHandler sgcmbInterval.SelectedIndexChanged, AddressOf sgcmbInterval_SelectedIndexChanged
        AddHandler Timer1.Tick, AddressOf RequestNewIdentity
        AddHandler Me.DragDrop, AddressOf TorProxyOcx_DragDrop
        AddHandler Me.DragEnter, AddressOf TorProxyOcx_DragEnter
        AddHandler Me.DragOver, AddressOf TorProxyOcx_DragOver
    End Sub

#Region "Start, stop, new identity"
    ''' <summary>
    ''' Backs up the system proxy, starts the listener in front of Tor (the upstream proxy, or in Chain
    ''' Tor the previous Tor, then the proxies before Tor), then this profile's Tor through TorManager
    ''' (it returns once Tor has bootstrapped; the bridges only when they are on), then the local
    ''' listener that points the system proxy at Tor. The upstream proxy lines
    ''' (GetLocalProxyToUse_STRING) go into the torrc.
    ''' </summary>
    Private Sub StartTorInstances()
        Try
            isCancelRequested = False
            AeroCircleTorStatus.Value = 0
            If Not proxyWasSet Then proxyWasSet = ProxySettingsBackupRestore.BackUpProxySettingsToMemory()
            Dim logMode = TorSettings.LogMode.LogNotice Or If(CheckBoxLogInfo.Checked, TorSettings.LogMode.LogInfo, 0) Or If(CheckBoxLogDebug.Checked, TorSettings.LogMode.LogDebug, 0)
            SetupBeforeChainer()
            Dim ti = TorManager.CreateTorInstance(Me, AddressOf gotresponse, AddressOf vmSetProgreesBarByPass, logMode, mGetFilterList(), If(GetEnableTorBridge.Checked, BridgeList1.GetBridgeLines(), ""), TorSettings.NodesType.Auto, "", CheckBoxUseCustomSettings.Checked, Not CheckBoxNOTStrict.Checked, GetLocalProxyToUse_STRING())
            If ti Is Nothing OrElse ti.TorProcess Is Nothing OrElse ti.TorProcess.HasExited Then Throw New Exception(Form1.Text_Tor_Proxy_not_running)
            MyTorInstance = ti : mCurTorInstance = ti : dlk = ti : currentTor = ti
            AeroCircleTorStatus.Value = 100
            StartLocalTorProxy()
        Catch ex As Exception
            Logger.WriteLine(ex.Message, LoggerConsole.DebugCode.Error, True)
            StopTorProxy_Click(StopTorProxy, EventArgs.Empty)
        End Try
    End Sub

    ''' <summary>The thread-pool start of vmInitDialog: the start itself runs on the UI thread.</summary>
    Private Sub vmStartTorProcess(state As Object)
        BeginInvoke(New MethodInvoker(AddressOf StartTorInstances))
    End Sub

    ''' <summary>Tor's log lines and control replies: logged, kept for the log viewer, and the
    ''' bootstrap percentage shown. Raised on Tor's output threads while the UI thread may wait for
    ''' the bootstrap, so it is queued to the UI thread.</summary>
    Private Sub gotresponse(sender As Object, ResponseStr As String, e As EventArgs)
        If String.IsNullOrEmpty(ResponseStr) OrElse IsDisposed Then Return
        SyncLock logLines
            logLines.Add(New KeyValuePair(Of Date, String)(Date.Now, ResponseStr))
        End SyncLock
        If InvokeRequired Then
            BeginInvoke(Sub() gotresponse(sender, ResponseStr, e))
            Return
        End If
        Logger.WriteLine(ResponseStr, LoggerConsole.DebugCode.None, True)
        lblEventLog.Text = ResponseStr
        Dim m = System.Text.RegularExpressions.Regex.Match(ResponseStr, "Bootstrapped (\d+)%")
        If m.Success Then
            AeroCircleTorStatus.Value = CInt(m.Groups(1).Value)
            UpdateTorProgress()
        End If
    End Sub
    Private ReadOnly logLines As New List(Of KeyValuePair(Of Date, String))

    Private Function GetLogMessagesUpToTenSecondsAgo() As String
        SyncLock logLines
            Return String.Join(vbCrLf, From l In logLines Where l.Key >= Date.Now.AddSeconds(-10) Select l.Value)
        End SyncLock
    End Function

    ''' <summary>Stops this control's Tor and listener and gives the system proxy back.</summary>
    Private Sub StopTorProxy_Click(sender As Object, e As EventArgs)
        isCancelRequested = True
        StopTorInstances()
        AeroCircleTorStatus.Text = String.Empty
        UpdateProxyPathInfo()
    End Sub

    Private Sub btnTorStop_Click(sender As Object, e As EventArgs)
        StopTorProxy_Click(sender, e)
    End Sub

    ''' <summary>The stop after a forced close of all connections: every Tor and the system proxy.</summary>
    Private Sub btnStop_Click(sender As Object, e As EventArgs)
        StopTorProxy_Click(sender, e)
        btnStop_Click1(sender, e)
    End Sub

    Private Sub vmCancelAllStrategies()
        StopTorInstances()
    End Sub

    ''' <summary>Puts back the system proxy that was set before this control's listener, once.</summary>
    Private Sub RemoveThisTorProxyFromSharedSystemProxyConnection()
        If proxyWasSet Then vmRestoreWinInetSettings()
        proxyWasSet = False
    End Sub

    Private Sub SetProxyOffAtWinINET()
        ProxySettingsBackupRestore.SetToUseNoProxy()
    End Sub

    ''' <summary>Asks Tor for a new identity, waiting at most mRunTimeOutMiliSeconds (ButtonX2).</summary>
    Private Sub vmChangeIdentityThread(state As Object)
        Dim resp As String = Form1.Text_New_ID_initiated_Advise_to_wait
        Dim ok = False
        Dim t = Threading.Tasks.Task.Run(Function() MyTorInstance IsNot Nothing AndAlso MyTorInstance.NewIdentity(resp))
        If t.Wait(Math.Max(mRunTimeOutMiliSeconds, 1000)) Then ok = t.Result
        BeginInvoke(Sub()
                        If WaitDialog IsNot Nothing Then WaitDialog.Hide()
                        Logger.WriteLine(resp, If(ok, LoggerConsole.DebugCode.Good, LoggerConsole.DebugCode.Error), True)
                    End Sub)
    End Sub

    ''' <summary>New identity every N minutes: sgcmbInterval's last item turns it off.</summary>
    Private Sub sgcmbInterval_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim minutes = {1, 5, 10, 30}
        Timer1.Enabled = sgcmbInterval.SelectedIndex >= 0 AndAlso sgcmbInterval.SelectedIndex < minutes.Length
        If Timer1.Enabled Then Timer1.Interval = minutes(sgcmbInterval.SelectedIndex) * 60000
    End Sub

    Private Sub CallButton_Click(sender As Object, e As EventArgs)
        RequestNewIdentity(sender, e)
    End Sub

    ''' <summary>Copies the local listener's SOCKS address (127.0.0.1:port).</summary>
    Private Sub CopyTorSocksPort(sender As Object, e As EventArgs)
        CopyTorHttpPort(sender, e)
    End Sub

    Private Function IsAnyTorRunning() As Boolean
        Return MyTorInstance IsNot Nothing AndAlso Not MyTorInstance.isDisposed
    End Function

    Private Function CheckIfAnyProxiesAreRunning() As Boolean
        Return ProxyHubLocalProxy_ IsNot Nothing OrElse ProxyHubLocalProxyBeforechainer_ IsNot Nothing
    End Function

    Private Sub StopLastUsedProxyForWebRequest()
        StopTorInstances()
    End Sub

    ''' <summary>What the trial countdown hides once it has cancelled Tor: this control.</summary>
    Public Function HandleCanceling() As Control
        StopTorInstances()
        Return Me
    End Function

    ''' <summary>The proxy in front of Tor: the upstream proxy of the Tor network settings, if any.</summary>
    Private Function SetupBeforeTorProxyInfo() As ProxyHub.ProxyInfo
        Return igGetUpstreamStaticProxy()
    End Function

    ''' <summary>The listener's upstream chain always starts with Tor.</summary>
    Private Sub MakeSureHasHTTPTunnel()
        If ProxyHubLocalProxy_ IsNot Nothing AndAlso MyTorInstance IsNot Nothing Then MakeSureServerHostNameIsNotLocalHostAndSetHttpTunnelHostName()
    End Sub

    Private Function GetBridgeLines() As List(Of TorBridge)
        Return BridgeList1.Bridges()
    End Function
#End Region

#Region "Loading and state of the controls"
    Private Sub InitTorHub()
        TorManager.ENABLE_TOR_CONTROL_PORT = CheckOpenTorControlPort.Checked
        AddNewIdentityAndOtherButtonToTorTabs()
        SetMenuItems()
    End Sub

    Private Sub LoadBridgeSettings()
        CheckBoxUseBridge.Checked = BridgeList1.Bridges().Count > 0
    End Sub

    Private Sub LoadTorrcSettings()
        CheckBoxUseCustomSettings.Checked = IO.File.Exists(TorManager.Torrc_Custom_Settings_File_Path(meFriendlyName))
        igLoadTorNetWorkOptionsXML()
    End Sub

    Private Sub LoadCircuitSettings()
        intCircuitCount.MinValue = 1 : intCircuitCount.MaxValue = 8
    End Sub

    Private Sub LoadCountries()
        vmCreateFilterListCharactedSeperated()
    End Sub

    Private Sub LoadRelaySettings()
        ChkUseRelays.Checked = CheckBoxUseBridge.Checked
    End Sub

    Private Sub LoadProxyLists()
        ProxyChainingList1.MeLoad() : ProxyChainingList2.MeLoad()
    End Sub

    Private Sub RefreshControlsState()
        StopTorProxy.Enabled = IsAnyTorRunning()
        StartTorProxy.Enabled = Not StopTorProxy.Enabled
        NamedPipeInstantion = 1
        SetMenuItems()
    End Sub

    Private Sub InitTimers()
        TimerTorProcessChecker.Interval = 1000 : TimerTorProcessChecker.Start()
    End Sub

    Private Sub EnableConnectButton()
        StartTorProxy.Enabled = Not IsAnyTorRunning()
    End Sub

    Private Sub EnableConfigurationControls()
        For Each c As Control In {cmbProxyMode, cmbTorProxyType, txtTorProxyAddress, txtTorProxyPort, txtTorProxyUsername, txtTorProxyPassword, CombozListenerListenerHost}
            c.Enabled = True
        Next
    End Sub

    Private Sub enableOrDisableBridgeSelector()
        BridgeList1.Enabled = Not IsAnyTorRunning()
    End Sub

    Private Sub cmbConfigsOrChangeToDevolopper()
        cmbConfigs.Enabled = Not IsAnyTorRunning()
    End Sub

    Private Sub SetVidereTabItemsFromToUIElements()
        StopTorProxy.Enabled = IsAnyTorRunning()
        btnNewTorNetwork.Enabled = StopTorProxy.Enabled
    End Sub

    ''' <summary>The upstream proxy types and the saved Tor network proxy, back in their controls.</summary>
    Private Sub FillProxyChainTypesInGrid()
        igLoadTorNetWorkOptionsXML()
    End Sub

    Private Sub OptimizeFormCloseEvent()
        TimerTorProcessChecker.Stop()
    End Sub

    Private Sub SerializeAndSaveSettings()
        igSerializeSettingsWithCurrentValues()
    End Sub

    Private Function igGetSystemProxy() As ProxyHub.ProxyInfo
        Dim p = WinINETProxyInfo.CreateFromNamedConnection(Form1.Text_Tor_switched_back_to_direct_proxy)
        Dim u As Uri = Nothing
        If p.isProxiesSpecified AndAlso Uri.TryCreate("http://" & p.HttpProxy, UriKind.Absolute, u) Then Return New ProxyHub.ProxyInfo(u.Host, u.Port, ProxyHub.ProxyType.HTTP_CONNECT, False)
        Return Nothing
    End Function

    Private Sub SetIniValue(section As String, friendlyName As String, key As String, value As String)
        IniSettings.Write(My.Resources.SettingsFullPath, friendlyName & section, key, value)
    End Sub

    Private Function GetSetting_Long(section As String, friendlyName As String, key As String, low As Long, high As Long, def As Long) As Long
        Dim v As Long = IniSettings.Read(My.Resources.SettingsFullPath, friendlyName & section, key, def)
        Return If(v < low OrElse v > high, def, v)
    End Function

    Private Sub SaveSetting_String(section As String, friendlyName As String, key As String, value As String)
        IniSettings.Write(My.Resources.SettingsFullPath, friendlyName & section, key, value)
    End Sub
#End Region

#Region "Drawing"
    ''' <summary>Draws the proxy path, one picture and caption per hop, left to right, into pb1.</summary>
    Private Sub DrawProxyPathImages(items As List(Of KeyValuePair(Of String, Bitmap)))
        Const w = 90, h = 70
        Dim bmp As New Bitmap(Math.Max(1, items.Count * w), h)
        Using g = Graphics.FromImage(bmp)
            For i = 0 To items.Count - 1
                If items(i).Value IsNot Nothing Then g.DrawImage(items(i).Value, i * w + 21, 0, 48, 48)
                g.DrawString(items(i).Key, Font, Brushes.Black, New RectangleF(i * w, 50, w, 20))
            Next
        End Using
        pb1.Size = bmp.Size
        Dim oldImage As Image = pb1.Image
        pb1.Image = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
    End Sub

    Private Sub UpdateGroupConButtonImage()
        StartTorProxy.Image = If(CircularProgressTor.IsRunning, My.Resources.newidentityX32, Nothing)
    End Sub

    Private Sub vmCreateFilterLabel()
        lblExitNodes.Text = mGetFilterList()
    End Sub

    Private Sub vmUpdateNodeText(n As DevComponents.AdvTree.Node)
        Dim t = TryCast(n.Tag, MyNodeTag)
        If t IsNot Nothing Then n.Text = t.FullCountryName & " (" & t.TwoLetterIsoCountryCode & ")"
    End Sub

    Private Sub vmTextToRtb(s As String)
        Logger.WriteLine(s, LoggerConsole.DebugCode.None, True)
    End Sub

    ''' <summary>Shows the address the local listener gives the outside: the proxy path label.</summary>
    Private Sub DISPLAY_ANNO_IP_MASKER()
        AnnoMask.Text = LabelProxyPath.Text
    End Sub

    ''' <summary>Lays out the proxy chain tab again: the path picture after the two lists.</summary>
    Private Sub ReDoVidalia()
        DrawCurrentProxyPath()
    End Sub

    ''' <summary>The silent Tor update is over (info is Nothing when there was none): the wait box goes;
    ''' the downloaded latest.7z is unpacked on the next start.</summary>
    Private Sub Updating(info As MM.Updater.ProductInfo)
        m_Wait.Hide()
        If info IsNot Nothing Then Logger.WriteLine(info.ToString, LoggerConsole.DebugCode.Good, True)
    End Sub

    ''' <summary>Loads the country list of the web-site test browser.</summary>
    Private Sub igLoadAlexaRanksAndGeoLocationInfo()
        LoadCountries()
    End Sub

    Private Sub BridgeMenuItem_Click(sender As Object, e As EventArgs)
        btnBridgeLines.Text = CType(sender, BaseItem).Text
    End Sub
#End Region
End Class
