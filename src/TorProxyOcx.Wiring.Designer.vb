Partial Class TorProxyOcx
    ' Controls InitializeComponent (TorProxyOcx.Designer.vb) creates, declared here.
    Friend WithEvents ButtonItem2 As ButtonItem, ButtonItem4 As ButtonItem, piBtnFilter As ButtonItem
    Friend WithEvents ButtonX8 As ButtonX, ProcessesRunningIcon As ButtonX, ProxyStartStop As ButtonX, btnApply As ButtonX, btnChangePw As ButtonX, btnDownloadBridges As ButtonX
    Friend WithEvents btnExpandProcTree As ButtonX, btnFind As ButtonX, btnListenNC As ButtonX, btnNewAuth As ButtonX, btnNewBridge As ButtonX, btnOK As ButtonX
    Friend WithEvents btnPING As ButtonX, btnProgramInfo As ButtonX, btnPurgeAll As ButtonX, btnRefreshProcs As ButtonX, btnRestart As ButtonX, btnRestore As ButtonX
    Friend WithEvents btnRuleInfo As ButtonX, btnRun As ButtonX, btnSetListeningPort As ButtonX, btnStart As ButtonX, btnStop As ButtonX, btnViewPortTracker As ButtonX
    Friend WithEvents btnViewProc As ButtonX, pnOsVersion As ButtonX
    Friend WithEvents CheckBoxX10 As LabelX, CheckBoxX11 As LabelX, CheckBoxX3 As LabelX, CheckBoxX9 As LabelX, LabelX13 As LabelX, LabelX9 As LabelX, OSIcon As LabelX
    Friend WithEvents btnAddedProcs As LabelX, btnBrowseAuth As LabelX, chkAutoMaskRunBridges As LabelX, lblControlPass As LabelX, lblCreationTime As LabelX
    Friend WithEvents lblCustomSettingsInfo As LabelX, lblDescription As LabelX, lblLeak As LabelX, lblPassword As LabelX, lblPingStatus As LabelX, lblTimeBetwPowerChanges As LabelX
    Friend WithEvents lblViewTor As LabelX, pbRequestingNewBridge As LabelX, pnInitial As LabelX, pnPassword As LabelX, pnRunningCmdLine As LabelX, pnTaskManagerCmdLine As LabelX
    Friend WithEvents pv As LabelX
    Friend WithEvents LabelX1 As System.Windows.Forms.Panel, lblDownloadingBridges As System.Windows.Forms.Panel, lblMsgInPanel As System.Windows.Forms.Panel
    Friend WithEvents p1 As System.Windows.Forms.Panel, pnAppPanel As System.Windows.Forms.Panel, pnBridges As System.Windows.Forms.Panel, pnPanelSetup As System.Windows.Forms.Panel
    Friend WithEvents pnProcessSelect As System.Windows.Forms.Panel, pnProcsConfigMain As System.Windows.Forms.Panel, pnProgramSettings As System.Windows.Forms.Panel
    Friend WithEvents pnTaskRunDesc As System.Windows.Forms.Panel, pnTorInfo As System.Windows.Forms.Panel, pnTrafficPanel As System.Windows.Forms.Panel, procTreePanel As System.Windows.Forms.Panel
    Friend WithEvents treePanel As System.Windows.Forms.Panel
    Friend WithEvents LabelX10 As Controls.ComboBoxEx, cbLeakTypeFilter As Controls.ComboBoxEx, cbLeakTypeTracker As Controls.ComboBoxEx
    Friend WithEvents cbPasswordType As Controls.ComboBoxEx, cbVerifyRunTime As Controls.ComboBoxEx, txtBridge As Controls.ComboBoxEx
    Friend WithEvents LabelX3 As Controls.ProgressBarX, btnEnableDisable As Controls.ProgressBarX
    Friend WithEvents LabelX7 As Controls.TextBoxX, lblVerifyRunTime As Controls.TextBoxX, txtControlPassword As Controls.TextBoxX
    Friend WithEvents txtCtrlAddress As Controls.TextBoxX, txtCtrlPort As Controls.TextBoxX, txtPassword As Controls.TextBoxX
    Friend WithEvents PanelEx7 As PanelEx
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox, PictureBox3 As System.Windows.Forms.PictureBox, PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox, Picturebox2 As System.Windows.Forms.PictureBox, pbCheckingBridges As System.Windows.Forms.PictureBox
    Friend WithEvents pnTrafficSummary As System.Windows.Forms.PictureBox
    Friend WithEvents TabApp As SuperTabItem, TabBridge As SuperTabItem, TabGeneral As SuperTabItem, TabLogging As SuperTabItem, TabPerf As SuperTabItem, tpHiddenServices As SuperTabItem
    Friend WithEvents tpTraffic As SuperTabItem
    Friend WithEvents chkCancelUpgrade As Controls.CheckBoxX, chkDisplayCountries As Controls.CheckBoxX, chkDontShowAgain As Controls.CheckBoxX
    Friend WithEvents chkDownloadBridges As Controls.CheckBoxX, chkEnsureAllTrafficGoesViaTOR As Controls.CheckBoxX
    Friend WithEvents chkForceExit As Controls.CheckBoxX, chkIgnoreAllErrors As Controls.CheckBoxX, chkListen As Controls.CheckBoxX
    Friend WithEvents chkShowProgress As Controls.CheckBoxX
    Friend WithEvents lbBridges As ZalsaNo.BridgeList
    Friend WithEvents lblSendRequestForNewBridge As DevComponents.AdvTree.AdvTree
    Friend WithEvents pbOperation As Controls.CircularProgress
    Friend WithEvents pnProcTree As System.Windows.Forms.GroupBox, pnSysInfo As System.Windows.Forms.GroupBox
    Friend WithEvents pnProgDesc As ZalsaNo.ProxyChainingList, pnServiceCnt As ZalsaNo.ProxyChainingList
    Friend WithEvents stTabControl As SuperTabStrip
    Friend WithEvents timerAlertSendCheck As System.Windows.Forms.Timer, timerEnableDisable As System.Windows.Forms.Timer, timerErrorLabel As System.Windows.Forms.Timer
    Friend WithEvents timerGraph As System.Windows.Forms.Timer, timerPacketFilter As System.Windows.Forms.Timer
    Friend WithEvents tv As ZalsaNo.ProcessTree
    Friend WithEvents udTimeBetwPowerChanges As DevComponents.Editors.IntegerInput
    ' Controls the code uses that no part declared; InitializeComponent2 creates them together with
    ' the fields of TorProxyOcx.vb that InitializeComponent does not create.
    Friend WithEvents StartTorProxy As ButtonX, StopTorProxy As ButtonX, ButtonNewIdentity As ButtonX, btnBridgeLines As ButtonX, ButtonCallPage As ButtonX, ButtonInfo As ButtonX
    Friend WithEvents ButtonX5 As ButtonX, BtnCombo As ButtonX, ButtonCustom1 As ButtonX, ButtonCustom2 As ButtonX, ButtonCustom12 As ButtonX, btnSaveOptions As ButtonX
    Friend WithEvents btnSocksPort As ButtonX, btnSwitchTorSettings As ButtonX, btnTor1 As ButtonX, btnHelp1 As ButtonX, btnHelp2 As ButtonX, btnHelp3 As ButtonX
    Friend WithEvents btnInfo1 As ButtonX, btnInfo2 As ButtonX, btnInfo3 As ButtonX, btnDiagnoseBridges As ButtonX, btnApplyProxy As ButtonX, btnAddExe As ButtonX
    Friend WithEvents Tsc As ButtonX, cmdGenerate_PackageProxies As ButtonX
    Friend WithEvents cmbPortGenerators As Controls.ComboBoxEx, cmbThreadNumber As Controls.ComboBoxEx, cmbRelayMode As Controls.ComboBoxEx, cmbStartMode As Controls.ComboBoxEx, cmbTorProxyType As Controls.ComboBoxEx, cmbProxyMode As Controls.ComboBoxEx
    Friend WithEvents cmbExitNodes As Controls.ComboBoxEx, CombozListenerListenerHost As Controls.ComboBoxEx, CombozListenerListenerHostDev As Controls.ComboBoxEx, TorRegimeSelector As Controls.ComboBoxEx, ComboBoxEx2 As Controls.ComboBoxEx, sgcmbInterval As Controls.ComboBoxEx
    Friend WithEvents cmbConfigs As Controls.ComboBoxEx, cmb_Torrc_TransportUDP_Selector As Controls.ComboBoxEx, cmbGetTorNodestoGetMethods As Controls.ComboBoxEx, cmbChainMode As Controls.ComboBoxEx, cmbHowManyProxies As Controls.ComboBoxEx
    Friend WithEvents txtTorProxyAddress As Controls.TextBoxX, txtTorProxyUsername As Controls.TextBoxX, txtTorProxyPassword As Controls.TextBoxX, txtTorProxyPort As Controls.TextBoxX, txtTorQuery As Controls.TextBoxX, txtCurrentSystProxy As Controls.TextBoxX
    Friend WithEvents txtTorPort As Controls.TextBoxX, txtTorDns As Controls.TextBoxX, TextBoxAdv2 As Controls.TextBoxX, TextBoxAdv14 As Controls.TextBoxX, IPNetwork_InputCountry As Controls.TextBoxX
    Friend WithEvents chkUseForclosedAccessibility As Controls.CheckBoxX, chkHideInfoCloser As Controls.CheckBoxX, chkOption1 As Controls.CheckBoxX, chkOption2 As Controls.CheckBoxX, chkOption3 As Controls.CheckBoxX, chkOption4 As Controls.CheckBoxX
    Friend WithEvents chkOption5 As Controls.CheckBoxX, chkAdvancedSettings As Controls.CheckBoxX, chkForceToHTTPS_notprocessONION As Controls.CheckBoxX, chkBlockOCSP As Controls.CheckBoxX, ChkUseRelays As Controls.CheckBoxX, EnableProxyOrderChooserCheckBox As Controls.CheckBoxX
    Friend WithEvents chkEnableTranslatedSearch As Controls.CheckBoxX, chkAllowLocalHostProxy As Controls.CheckBoxX, chbPasswordIsCaseSensitive As Controls.CheckBoxX, FxCustomMode As Controls.CheckBoxX, HskTor As Controls.CheckBoxX, tglUseBridge As Controls.CheckBoxX
    Friend WithEvents chkAutostartup As Controls.CheckBoxX, chkBringBackOnClosing As Controls.CheckBoxX, chkAutostartupWithWindows As Controls.CheckBoxX, chkBridgeWithBrowserForUser As Controls.CheckBoxX, chkPreserveNodesBetweenSessions As Controls.CheckBoxX, chkPrivoxyPreserve As Controls.CheckBoxX
    Friend WithEvents chkHtmlProxyPreserve As Controls.CheckBoxX, pnlClearOnClose As Controls.CheckBoxX
    Friend WithEvents lblTitle1 As LabelX, lblTitle2 As LabelX, lblTitle3 As LabelX, lblTitle4 As LabelX, lblCaption1 As LabelX, lblCaption2 As LabelX
    Friend WithEvents lblCaption3 As LabelX, lblCaption4 As LabelX, lblThreadNote As LabelX, lblThreadInfo As LabelX, lblRelayMode As LabelX, lblOption6 As LabelX
    Friend WithEvents lblOption7 As LabelX, lblTranslatedSearch As LabelX, lblBridgeInfo As LabelX, LabelProxyPath As LabelX, TorInfo As LabelX, lblEventLog As LabelX
    Friend WithEvents lblCustomFile As LabelX, lblHint As LabelX, lblSystemProxy As LabelX, lblTorProxyType As LabelX, lblIPoraddress As LabelX, lblLoginUsername As LabelX
    Friend WithEvents lblChangeCircuitCountry As LabelX, lblVerbose_Keyword_Countries As LabelX, pnlKeywordExitNodes As LabelX, pnlEnableClosedAccessibilityFilter As LabelX, AnnoMask As LabelX
    Friend WithEvents CONTAINER_TOR_SERVERS As Panel, panelIPinfo As Panel, CONTAINER_TORINSTALLER As Panel, panelTorSupport As Panel, TOR_CUSTOM_SETTINGS_CONTAINER As Panel, grp_SmartproxyChains As Panel
    Friend WithEvents CONTAINER_PROXY_DETAIL As Panel, panelmaskIPtop As Panel, pnlApplications As Panel, pnlSystemProxy As Panel, pnlTorrcAdvanced As Panel, ProxyOrderChooserPanel As Panel
    Friend WithEvents UcProxySettings As Panel, GroupPanel1 As Panel, GroupPanel4 As Panel, TbFts As Panel, pnlMainPage As Panel
    Friend WithEvents CountrySuperGridControl1 As DevComponents.AdvTree.AdvTree, ExitCountryTree As DevComponents.AdvTree.AdvTree, torProxyLst As DevComponents.AdvTree.AdvTree, treeBridgesOrTorrcOptions As DevComponents.AdvTree.AdvTree
    Friend WithEvents ProxyOrderChooser As ProxyChainingList, OrderChooserHttpTunnel As ProxyChainingList, ProxyListOcx1 As ProxyChainingList, ProxyListOcx2 As ProxyChainingList, splitProxy As ProxyChainingList, splitProxyChain As ProxyChainingList
    Friend WithEvents intCircuitCount As DevComponents.Editors.IntegerInput, DelayNewIdentity As DevComponents.Editors.IntegerInput, spinnerPortNumber As DevComponents.Editors.IntegerInput, udBridgeUpdateFrequency As DevComponents.Editors.IntegerInput
    Friend WithEvents AeroCircleTorStatus As Controls.ProgressBarX
    Friend WithEvents SuperTabControl1 As SuperTabStrip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer, tmrStart As System.Windows.Forms.Timer
    Friend WithEvents CheckBoxItem1 As ButtonItem, SwitchButtonItem4 As ButtonItem, superTooltip2 As ButtonItem
    Friend WithEvents LabelItem1 As LabelItem, LabelItem8 As LabelItem
    Friend WithEvents pb1 As PictureBox
    Friend WithEvents ccBrowserHost As ControlContainerItem
    Friend WithEvents wwwTestWebSitesInteg As WebBrowser

    Friend WithEvents FORCE_STOP_TOR As ButtonX, SWITCH_TOR_SETTINGS As ButtonX, btnSaveRules As ButtonX, btnLockSettings As ButtonX, btnUnlockSettings As ButtonX
    Friend WithEvents clearLogMessages As ButtonX, resetProxyChanges As ButtonX, ChkSetCustomExit As Controls.CheckBoxX, ChkEnablePrivateProxy As Controls.CheckBoxX

    Public Sub New()
        InitializeComponent()
        InitializeComponent2()
        ' The other names of one control (TorProxyOcx.Wiring.vb).
        ButtonX1 = StartTorProxy : btnStartTor = StartTorProxy : btnStart1 = StartTorProxy : btnStart2 = StartTorProxy : btnStart3 = StartTorProxy
        btnStart4 = StartTorProxy : btnStartMain = StartTorProxy : StartStopButton = StartTorProxy : btnTorStop = StopTorProxy
        ButtonX7 = btnCancel : ProgressStatus = CircularProgress3 : CircularProgressTor = CircularProgress3 : ProgressBarTor = AeroCircleTorStatus
        pbTorProgress = AeroCircleTorStatus : RichTextBoxEx2 = RichTextBoxEx1 : tabSettings = SuperTabControl1 : TabStripTorButtons = SuperTabStrip1
        dtcTor = ProcessTree1 : SelectedApplications = ProcessTree1 : BridgesCtrl1 = BridgeList1 : TorCustomBridges = BridgeList1
        txtBridgeLines = BridgeList1 : ONOFF_ENABLE_TORCONTROLPORT = CheckOpenTorControlPort : chbEnableTorControlPort = CheckOpenTorControlPort
        torcontrolport = CheckOpenTorControlPort : GetEnableTorBridge = CheckBoxUseBridge : tmrRegistryChanged = TimerRegChangedEvent
        Flags = FlagsOcx1 : LocalProxyChainSettings = ProxyChainingList2
        InitLoggerConsole()
        JoinHandlers()
    End Sub

    ''' <summary>
    ''' The control as the code lays it out: SuperTabControl1 on top, its tab 0 the main page, tabs 1
    ''' to 6 the containers SyncGuiToSelectedTab (TorProxyOcx.KillSwitch.vb) sizes and brings to front.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent2()
        Me.Panel1 = New Panel : Me.TimerStatrUp = New System.Windows.Forms.Timer(Me.components) : Me.btnWhatIsMyIP = New ButtonX : Me.lblTips = New LabelX
        Me.lblRealCountry = New LabelX : Me.btnRealCountry = New ButtonX : Me.lblRealIP = New LabelX : Me.btnRealIP = New ButtonX
        Me.lblVivibleCountry = New LabelX : Me.btnVivibleCountry = New ButtonX : Me.lblVisibleIP = New LabelX : Me.btnVisibleIP = New ButtonX
        Me.btnNewTorNetwork = New ButtonX : Me.ProgressBarX1 = New Controls.ProgressBarX : Me.PanelEx1 = New PanelEx : Me.AdvTree1 = New DevComponents.AdvTree.AdvTree
        Me.panelStatus = New Panel : Me.lblStatus = New LabelX : Me.btnCancel = New ButtonX : Me.CircularProgress3 = New Controls.CircularProgress
        Me.TimerTorProcessChecker = New System.Windows.Forms.Timer(Me.components) : Me.PicShowThumbs = New PictureBox : Me.PicHideThumbs = New PictureBox
        Me.btnUncheckAll = New ButtonX : Me.btnCurProxyStatus = New ButtonX : Me.TimerFlicker = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRegChangedEvent = New System.Windows.Forms.Timer(Me.components) : Me.CheckBoxUseBridge = New Controls.CheckBoxX : Me.picFlags = New PictureBox
        Me.lblExitNodes = New LabelX : Me.btnseeLogs = New ButtonX : Me.ComboPreferredCountryOptions = New Controls.ComboBoxEx
        Me.lblIPoptions = New LabelX : Me.txtcommand = New Controls.TextBoxX : Me.btnSendCommand = New ButtonX : Me.btnClearDataDirectory = New ButtonX
        Me.btnTorCustomSettings = New ButtonX : Me.CheckBoxUseCustomSettings = New Controls.CheckBoxX : Me.Picchecked = New PictureBox
        Me.btnGetBridges = New ButtonX : Me.PanelLogSettings = New Panel : Me.btnDeleteTorDataFolder = New ButtonX : Me.ButtonItemGetBridgesWithProxy = New ButtonItem
        Me.ButtonItemGetBridgesWithWebProxy = New ButtonItem : Me.PicElite = New PictureBox : Me.btnie = New ButtonX : Me.lblProxyAddress = New LabelX
        Me.CheckBoxLogInfo = New Controls.CheckBoxX : Me.CheckBoxLogDebug = New Controls.CheckBoxX : Me.btnExpandBridges = New ButtonX
        Me.btnAddBridges = New ButtonX : Me.btnCopyBrdiges = New ButtonX : Me.TimerKillSwitchStatus = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBarTimeOutnew = New Controls.ProgressBarX : Me.btnCheckTorBridges = New ButtonX : Me.BridgeTestTimeout = New DevComponents.Editors.IntegerInput
        Me.lblBridgeTimeout = New LabelX : Me.picFirewallOn = New PictureBox : Me.picExclamation = New PictureBox : Me.CheckOpenTorControlPort = New Controls.CheckBoxX
        Me.BridgeList1 = New BridgeList : Me.btnChooseExitNodes = New ButtonX : Me.ButtonX2 = New ButtonX : Me.SuperTabStrip1 = New SuperTabStrip
        Me.tabTorConnection = New SuperTabItem : Me.TabBridges = New SuperTabItem : Me.TabProxySettings = New SuperTabItem
        Me.panelBridges = New Panel : Me.lblTisBridges = New LabelX : Me.Panel3 = New Panel : Me.PanelProxy = New Panel
        Me.lblProxyPassword = New LabelX : Me.txtProxyPassword = New Controls.TextBoxX : Me.lblProxyUserName = New LabelX
        Me.txtProxyUserName = New Controls.TextBoxX : Me.lblPort = New LabelX : Me.txtProxyPort = New Controls.TextBoxX
        Me.lblProxyAddress1 = New LabelX : Me.txtIPaddressOrHostName = New Controls.TextBoxX : Me.ComboProxyType = New Controls.ComboBoxEx
        Me.tabManualTORSettings = New SuperTabItem : Me.PanelCustomTorSettings = New Panel : Me.PanelProxySettings = New Panel
        Me.btnSaveTorProxySettings = New ButtonX : Me.lblProxyTips = New LabelX : Me.lblCurrentsystemProxy = New LabelX
        Me.TabCountry = New SuperTabItem : Me.PanelIPcountry = New Panel : Me.lblCountryIPTips = New LabelX : Me.CheckBoxNOTStrict = New Controls.CheckBoxX
        Me.PanelFascistFirewallSettings = New Panel : Me.PanelFascistFirewall = New Panel : Me.bntSaveFascistFirewall = New ButtonX
        Me.TabFirewallPorts = New SuperTabItem : Me.PanelFascistFirewallTips = New LabelX : Me.lblReachableAddresses = New LabelX
        Me.ComboReachableAddresses = New Controls.ComboBoxEx : Me.txtReachableAddresses = New Controls.TextBoxX : Me.CheckboxCloneBridges = New Controls.CheckBoxX
        Me.ComboProxyTercihi = New Controls.ComboBoxEx : Me.ComboForceToHTTPS = New Controls.ComboBoxEx : Me.lblProxyOption = New LabelX
        Me.lblSecurityOption = New LabelX : Me.lblusetor = New LabelX : Me.ComboProxifierChoice = New Controls.ComboBoxEx
        Me.ProcessTree1 = New ProcessTree : Me.btnAddProcessFromFile = New ButtonX : Me.panelProcessHolder = New Panel : Me.panelProcesses = New Panel
        Me.btnAddProcess = New ButtonX : Me.PanelStop = New Panel : Me.ProxyChainingList1 = New ProxyChainingList : Me.tabProxyChain = New SuperTabItem
        Me.PanelProxyChainner = New Panel : Me.ProxyChainingList2 = New ProxyChainingList : Me.lblPanelProxyChainnerTips = New LabelX
        Me.lblafterchainwarning = New LabelX : Me.ButtonItem1 = New ButtonItem : Me.CheckAllowOCSPRequests = New Controls.CheckBoxX
        Me.GroupBox1 = New GroupBox : Me.GroupBox2 = New GroupBox : Me.CheckBoxDoNotForceToHTTPS4OnionConnections = New Controls.CheckBoxX
        Me.StartTorProxy = New ButtonX : Me.StopTorProxy = New ButtonX : Me.ButtonNewIdentity = New ButtonX : Me.btnBridgeLines = New ButtonX
        Me.ButtonCallPage = New ButtonX : Me.ButtonInfo = New ButtonX : Me.ButtonX5 = New ButtonX : Me.BtnCombo = New ButtonX
        Me.ButtonCustom1 = New ButtonX : Me.ButtonCustom2 = New ButtonX : Me.ButtonCustom12 = New ButtonX : Me.btnSaveOptions = New ButtonX
        Me.btnSocksPort = New ButtonX : Me.btnSwitchTorSettings = New ButtonX : Me.btnTor1 = New ButtonX : Me.btnHelp1 = New ButtonX
        Me.btnHelp2 = New ButtonX : Me.btnHelp3 = New ButtonX : Me.btnInfo1 = New ButtonX : Me.btnInfo2 = New ButtonX : Me.btnInfo3 = New ButtonX
        Me.btnDiagnoseBridges = New ButtonX : Me.btnApplyProxy = New ButtonX : Me.btnAddExe = New ButtonX : Me.Tsc = New ButtonX
        Me.cmdGenerate_PackageProxies = New ButtonX : Me.cmbPortGenerators = New Controls.ComboBoxEx : Me.cmbThreadNumber = New Controls.ComboBoxEx
        Me.cmbRelayMode = New Controls.ComboBoxEx : Me.cmbStartMode = New Controls.ComboBoxEx : Me.cmbTorProxyType = New Controls.ComboBoxEx
        Me.cmbProxyMode = New Controls.ComboBoxEx : Me.cmbExitNodes = New Controls.ComboBoxEx : Me.CombozListenerListenerHost = New Controls.ComboBoxEx
        Me.CombozListenerListenerHostDev = Me.ComboProxifierChoice : Me.TorRegimeSelector = Me.ComboForceToHTTPS : Me.ComboBoxEx2 = New Controls.ComboBoxEx
        Me.sgcmbInterval = New Controls.ComboBoxEx : Me.cmbConfigs = New Controls.ComboBoxEx : Me.cmb_Torrc_TransportUDP_Selector = New Controls.ComboBoxEx
        Me.cmbGetTorNodestoGetMethods = New Controls.ComboBoxEx : Me.cmbChainMode = New Controls.ComboBoxEx : Me.cmbHowManyProxies = New Controls.ComboBoxEx
        Me.txtTorProxyAddress = New Controls.TextBoxX : Me.txtTorProxyUsername = New Controls.TextBoxX : Me.txtTorProxyPassword = New Controls.TextBoxX
        Me.txtTorProxyPort = New Controls.TextBoxX : Me.txtTorQuery = New Controls.TextBoxX : Me.txtCurrentSystProxy = New Controls.TextBoxX
        Me.txtTorPort = New Controls.TextBoxX : Me.txtTorDns = New Controls.TextBoxX : Me.TextBoxAdv2 = New Controls.TextBoxX
        Me.TextBoxAdv14 = New Controls.TextBoxX : Me.IPNetwork_InputCountry = New Controls.TextBoxX : Me.chkUseForclosedAccessibility = New Controls.CheckBoxX
        Me.chkHideInfoCloser = New Controls.CheckBoxX : Me.chkOption1 = New Controls.CheckBoxX : Me.chkOption2 = New Controls.CheckBoxX
        Me.chkOption3 = New Controls.CheckBoxX : Me.chkOption4 = New Controls.CheckBoxX : Me.chkOption5 = New Controls.CheckBoxX
        Me.chkAdvancedSettings = New Controls.CheckBoxX : Me.chkForceToHTTPS_notprocessONION = Me.CheckBoxDoNotForceToHTTPS4OnionConnections : Me.chkBlockOCSP = Me.CheckAllowOCSPRequests
        Me.ChkUseRelays = New Controls.CheckBoxX : Me.EnableProxyOrderChooserCheckBox = New Controls.CheckBoxX : Me.chkEnableTranslatedSearch = New Controls.CheckBoxX
        Me.chkAllowLocalHostProxy = New Controls.CheckBoxX : Me.chbPasswordIsCaseSensitive = New Controls.CheckBoxX : Me.FxCustomMode = New Controls.CheckBoxX
        Me.HskTor = New Controls.CheckBoxX : Me.tglUseBridge = Me.CheckBoxUseBridge : Me.chkAutostartup = New Controls.CheckBoxX
        Me.chkBringBackOnClosing = New Controls.CheckBoxX : Me.chkAutostartupWithWindows = New Controls.CheckBoxX : Me.chkBridgeWithBrowserForUser = New Controls.CheckBoxX
        Me.chkPreserveNodesBetweenSessions = New Controls.CheckBoxX : Me.chkPrivoxyPreserve = New Controls.CheckBoxX : Me.chkHtmlProxyPreserve = New Controls.CheckBoxX
        Me.pnlClearOnClose = New Controls.CheckBoxX : Me.lblTitle1 = New LabelX : Me.lblTitle2 = New LabelX : Me.lblTitle3 = New LabelX
        Me.lblTitle4 = New LabelX : Me.lblCaption1 = New LabelX : Me.lblCaption2 = New LabelX : Me.lblCaption3 = New LabelX
        Me.lblCaption4 = New LabelX : Me.lblThreadNote = New LabelX : Me.lblThreadInfo = New LabelX : Me.lblRelayMode = New LabelX
        Me.lblOption6 = New LabelX : Me.lblOption7 = New LabelX : Me.lblTranslatedSearch = New LabelX : Me.lblBridgeInfo = New LabelX
        Me.LabelProxyPath = New LabelX : Me.TorInfo = New LabelX : Me.lblEventLog = New LabelX : Me.lblCustomFile = New LabelX
        Me.lblHint = New LabelX : Me.lblSystemProxy = New LabelX : Me.lblTorProxyType = New LabelX : Me.lblIPoraddress = New LabelX
        Me.lblLoginUsername = New LabelX : Me.lblChangeCircuitCountry = New LabelX : Me.lblVerbose_Keyword_Countries = New LabelX
        Me.pnlKeywordExitNodes = New LabelX : Me.pnlEnableClosedAccessibilityFilter = New LabelX : Me.AnnoMask = New LabelX
        Me.CONTAINER_TOR_SERVERS = New Panel : Me.panelIPinfo = New Panel : Me.CONTAINER_TORINSTALLER = New Panel : Me.panelTorSupport = New Panel
        Me.TOR_CUSTOM_SETTINGS_CONTAINER = New Panel : Me.grp_SmartproxyChains = New Panel : Me.CONTAINER_PROXY_DETAIL = New Panel
        Me.panelmaskIPtop = New Panel : Me.pnlApplications = New Panel : Me.pnlSystemProxy = New Panel : Me.pnlTorrcAdvanced = New Panel
        Me.ProxyOrderChooserPanel = New Panel : Me.UcProxySettings = New Panel : Me.GroupPanel1 = New Panel : Me.GroupPanel4 = New Panel
        Me.TbFts = New Panel : Me.pnlMainPage = New Panel : Me.CountrySuperGridControl1 = New DevComponents.AdvTree.AdvTree
        Me.ExitCountryTree = New DevComponents.AdvTree.AdvTree : Me.torProxyLst = New DevComponents.AdvTree.AdvTree : Me.treeBridgesOrTorrcOptions = New DevComponents.AdvTree.AdvTree
        Me.ProxyOrderChooser = Me.ProxyChainingList1 : Me.OrderChooserHttpTunnel = Me.ProxyChainingList2 : Me.ProxyListOcx1 = New ProxyChainingList
        Me.ProxyListOcx2 = New ProxyChainingList : Me.splitProxy = New ProxyChainingList : Me.splitProxyChain = New ProxyChainingList
        Me.intCircuitCount = New DevComponents.Editors.IntegerInput : Me.DelayNewIdentity = New DevComponents.Editors.IntegerInput
        Me.spinnerPortNumber = New DevComponents.Editors.IntegerInput : Me.udBridgeUpdateFrequency = New DevComponents.Editors.IntegerInput
        Me.AeroCircleTorStatus = New Controls.ProgressBarX : Me.SuperTabControl1 = New SuperTabStrip : Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStart = New System.Windows.Forms.Timer(Me.components) : Me.CheckBoxItem1 = New ButtonItem : Me.SwitchButtonItem4 = New ButtonItem
        Me.superTooltip2 = New ButtonItem : Me.LabelItem1 = New LabelItem : Me.LabelItem8 = New LabelItem : Me.pb1 = New PictureBox
        Me.ccBrowserHost = New ControlContainerItem : Me.wwwTestWebSitesInteg = New WebBrowser
        Me.FORCE_STOP_TOR = New ButtonX : Me.SWITCH_TOR_SETTINGS = New ButtonX : Me.btnSaveRules = New ButtonX : Me.btnLockSettings = New ButtonX
        Me.btnUnlockSettings = New ButtonX : Me.clearLogMessages = New ButtonX : Me.resetProxyChanges = New ButtonX
        Me.ChkSetCustomExit = New Controls.CheckBoxX : Me.ChkEnablePrivateProxy = New Controls.CheckBoxX
        Me.SuspendLayout()
        For Each t In {"Tor", "Exit countries", "IP", "Bridges", "Log and control", "Custom torrc", "Proxy chains"}
            Me.SuperTabControl1.Tabs.Add(New SuperTabItem With {.Text = t})
        Next
        Me.SuperTabStrip1.Tabs.AddRange(New BaseItem() {Me.tabTorConnection, Me.TabBridges, Me.TabProxySettings, Me.tabManualTORSettings, Me.TabCountry, Me.TabFirewallPorts, Me.tabProxyChain})
        Me.CombozListenerListenerHost.Items.AddRange({"This computer (system proxy)", "Tor only (no system proxy)"})
        Me.CombozListenerListenerHost.SelectedIndex = 0
        Me.CombozListenerListenerHostDev.Items.AddRange({"All applications", "Selected applications"})
        Me.CombozListenerListenerHostDev.SelectedIndex = 0
        Me.TorRegimeSelector.Items.AddRange({"Force HTTPS", "Force HTTPS, not for IP addresses", "Do not force HTTPS"})
        Me.TorRegimeSelector.SelectedIndex = 0
        Me.ComboBoxEx2.Items.AddRange({"Restore the system proxy on cancel", "Keep the system proxy"})
        Me.ComboBoxEx2.SelectedIndex = 0
        Me.CheckOpenTorControlPort.Checked = True
        Me.sgcmbInterval.Items.AddRange({"New identity every minute", "every 5 minutes", "every 10 minutes", "every 30 minutes", "No automatic new identity"})
        Me.FORCE_STOP_TOR.Text = "Force stop" : Me.SWITCH_TOR_SETTINGS.Text = "Tor settings" : Me.btnSaveRules.Text = "Save rules"
        Me.btnLockSettings.Text = "Lock" : Me.btnUnlockSettings.Text = "Unlock" : Me.clearLogMessages.Text = "Clear log" : Me.resetProxyChanges.Text = "Reset"
        Me.ChkSetCustomExit.Text = "Custom exit proxy" : Me.ChkEnablePrivateProxy.Text = "Private HTTP tunnel proxy"
        Me.StartTorProxy.Text = "Start" : Me.StopTorProxy.Text = "Stop" : Me.btnCancel.Text = "Cancel"
        Me.btnNewTorNetwork.Text = "New identity" : Me.btnSendCommand.Text = "Send" : Me.btnseeLogs.Text = "Log"
        Me.btnDeleteTorDataFolder.Text = "Delete Tor data" : Me.btnClearDataDirectory.Text = "Clear data folder"
        Me.AeroCircleTorStatus.Width = 150 : Me.LabelProxyPath.AutoSize = True : Me.TorInfo.AutoSize = True
        Me.CheckOpenTorControlPort.Text = "Tor control port"
        Me.CheckBoxUseBridge.Text = "Use bridges" : Me.CheckAllowOCSPRequests.Text = "Allow OCSP requests" : Me.CheckBoxDoNotForceToHTTPS4OnionConnections.Text = "Do not force HTTPS for .onion"
        Me.ProxyChainingList1.TitleLabel.Text = "Proxies before Tor" : Me.ProxyChainingList2.TitleLabel.Text = "Proxies after Tor"
        Me.SuperTabControl1.Dock = DockStyle.Top
        Me.pnlMainPage.Dock = DockStyle.Fill
        Me.RichTextBoxEx1.Dock = DockStyle.Fill
        Me.pnlMainPage.Controls.Add(Me.RichTextBoxEx1)
        For Each c As Control In {Me.CONTAINER_TOR_SERVERS, Me.panelIPinfo, Me.CONTAINER_TORINSTALLER, Me.panelTorSupport, Me.TOR_CUSTOM_SETTINGS_CONTAINER, Me.grp_SmartproxyChains}
            c.Visible = False
            Me.Controls.Add(c)
        Next
        Me.CONTAINER_PROXY_DETAIL.Size = New Size(500, 300)
        Me.CONTAINER_TOR_SERVERS.Controls.Add(Me.CONTAINER_PROXY_DETAIL)
        Me.panelmaskIPtop.Size = New Size(600, 200)
        Me.AnnoMask.Size = New Size(400, 60)
        Me.panelmaskIPtop.Controls.Add(Me.AnnoMask)
        Me.panelIPinfo.Controls.Add(Me.panelmaskIPtop)
        Me.splitProxy.Top = 5 : Me.btnApplyProxy.Top = 400
        Me.grp_SmartproxyChains.Controls.AddRange({Me.splitProxy, Me.splitProxyChain, Me.btnApplyProxy})
        Place(Me.CONTAINER_TOR_SERVERS, Me.btnSaveRules,
            Me.picFlags, Me.lblExitNodes, Me.ComboPreferredCountryOptions, Me.btnChooseExitNodes, Me.PanelIPcountry,
            Me.lblCountryIPTips, Me.CheckBoxNOTStrict, Me.cmbRelayMode, Me.cmbExitNodes, Me.cmbGetTorNodestoGetMethods,
            Me.txtTorQuery, Me.IPNetwork_InputCountry, Me.ChkUseRelays, Me.chkPreserveNodesBetweenSessions, Me.lblRelayMode,
            Me.lblChangeCircuitCountry, Me.lblVerbose_Keyword_Countries, Me.pnlKeywordExitNodes, Me.CountrySuperGridControl1,
            Me.ExitCountryTree, Me.intCircuitCount)
        Place(Me.panelIPinfo, Me.lblRealCountry, Me.btnRealCountry, Me.lblVivibleCountry, Me.btnVivibleCountry, Me.btnWhatIsMyIP, Me.lblRealIP, Me.btnRealIP, Me.lblVisibleIP, Me.btnVisibleIP)
        Place(Me.CONTAINER_TORINSTALLER, Me.CheckBoxUseBridge, Me.btnGetBridges, Me.btnExpandBridges, Me.btnAddBridges,
            Me.btnCheckTorBridges, Me.BridgeTestTimeout, Me.lblBridgeTimeout, Me.BridgeList1, Me.panelBridges, Me.lblTisBridges,
            Me.CheckboxCloneBridges, Me.btnBridgeLines, Me.btnDiagnoseBridges, Me.cmb_Torrc_TransportUDP_Selector,
            Me.chkBridgeWithBrowserForUser, Me.lblBridgeInfo, Me.treeBridgesOrTorrcOptions, Me.udBridgeUpdateFrequency)
        Place(Me.panelTorSupport, Me.txtcommand, Me.btnSendCommand, Me.btnseeLogs, Me.clearLogMessages, Me.btnLockSettings, Me.btnUnlockSettings, Me.CheckBoxLogInfo, Me.CheckBoxLogDebug,
            Me.CheckOpenTorControlPort, Me.btnDeleteTorDataFolder, Me.btnClearDataDirectory, Me.Panel1, Me.lblTips,
            Me.PanelEx1, Me.AdvTree1, Me.panelStatus, Me.PicShowThumbs, Me.PicHideThumbs, Me.btnUncheckAll, Me.lblIPoptions,
            Me.btnTorCustomSettings, Me.CheckBoxUseCustomSettings, Me.Picchecked, Me.PanelLogSettings, Me.PicElite,
            Me.btnie, Me.btnCopyBrdiges, Me.ProgressBarTimeOutnew, Me.picExclamation, Me.ButtonX2, Me.SuperTabStrip1,
            Me.Panel3, Me.lblPort, Me.txtIPaddressOrHostName, Me.PanelCustomTorSettings, Me.lblSecurityOption, Me.lblusetor,
            Me.PanelStop, Me.GroupBox1, Me.GroupBox2, Me.ButtonCallPage, Me.ButtonInfo,
            Me.ButtonX5, Me.BtnCombo, Me.ButtonCustom1, Me.ButtonCustom2, Me.ButtonCustom12, Me.btnSaveOptions, Me.btnSocksPort,
            Me.btnSwitchTorSettings, Me.btnTor1, Me.btnHelp1, Me.btnHelp2, Me.btnHelp3, Me.btnInfo1, Me.btnInfo2,
            Me.btnInfo3, Me.Tsc, Me.cmdGenerate_PackageProxies, Me.cmbPortGenerators, Me.cmbThreadNumber, Me.cmbStartMode,
            Me.ComboBoxEx2, Me.sgcmbInterval, Me.cmbConfigs, Me.cmbHowManyProxies, Me.txtTorPort, Me.txtTorDns, Me.TextBoxAdv2,
            Me.TextBoxAdv14, Me.chkUseForclosedAccessibility, Me.chkHideInfoCloser, Me.chkOption1, Me.chkOption2,
            Me.chkOption3, Me.chkOption4, Me.chkOption5, Me.chkAdvancedSettings, Me.chkEnableTranslatedSearch, Me.chbPasswordIsCaseSensitive,
            Me.FxCustomMode, Me.HskTor, Me.chkAutostartup, Me.chkBringBackOnClosing, Me.chkAutostartupWithWindows,
            Me.chkPrivoxyPreserve, Me.pnlClearOnClose, Me.lblTitle1, Me.lblTitle2, Me.lblTitle3, Me.lblTitle4, Me.lblCaption1,
            Me.lblCaption2, Me.lblCaption3, Me.lblCaption4, Me.lblThreadNote, Me.lblThreadInfo, Me.lblOption6, Me.lblOption7,
            Me.lblTranslatedSearch, Me.lblCustomFile, Me.lblHint, Me.lblIPoraddress, Me.lblLoginUsername, Me.pnlEnableClosedAccessibilityFilter,
            Me.pnlTorrcAdvanced, Me.GroupPanel1, Me.GroupPanel4, Me.TbFts, Me.DelayNewIdentity, Me.spinnerPortNumber,
            Me.pb1)
        Place(Me.grp_SmartproxyChains, Me.ChkSetCustomExit, Me.ChkEnablePrivateProxy, Me.resetProxyChanges, Me.btnCurProxyStatus, Me.lblProxyAddress, Me.picFirewallOn, Me.PanelProxy,
            Me.lblProxyPassword, Me.txtProxyPassword, Me.lblProxyUserName, Me.txtProxyUserName, Me.txtProxyPort,
            Me.lblProxyAddress1, Me.ComboProxyType, Me.PanelProxySettings, Me.btnSaveTorProxySettings, Me.lblProxyTips,
            Me.PanelFascistFirewallSettings, Me.PanelFascistFirewall, Me.bntSaveFascistFirewall, Me.PanelFascistFirewallTips,
            Me.lblReachableAddresses, Me.ComboReachableAddresses, Me.txtReachableAddresses, Me.ComboProxyTercihi,
            Me.lblProxyOption, Me.ProcessTree1, Me.btnAddProcessFromFile, Me.panelProcessHolder,
            Me.panelProcesses, Me.btnAddProcess, Me.ProxyChainingList1, Me.PanelProxyChainner, Me.ProxyChainingList2,
            Me.lblPanelProxyChainnerTips, Me.lblafterchainwarning, Me.CheckAllowOCSPRequests, Me.CheckBoxDoNotForceToHTTPS4OnionConnections,
            Me.btnAddExe, Me.cmbTorProxyType, Me.cmbProxyMode, Me.CombozListenerListenerHostDev, Me.cmbChainMode,
            Me.txtTorProxyAddress, Me.txtTorProxyUsername, Me.txtTorProxyPassword, Me.txtTorProxyPort,
            Me.EnableProxyOrderChooserCheckBox, Me.chkAllowLocalHostProxy, Me.chkHtmlProxyPreserve,
            Me.lblSystemProxy, Me.lblTorProxyType, Me.pnlApplications, Me.pnlSystemProxy, Me.ProxyOrderChooserPanel,
            Me.UcProxySettings, Me.torProxyLst, Me.ProxyListOcx1,
            Me.ProxyListOcx2)
        Place(Me.pnlMainPage, Me.StartTorProxy, Me.StopTorProxy, Me.btnCancel, Me.FORCE_STOP_TOR, Me.sgcmbInterval, Me.SWITCH_TOR_SETTINGS, Me.ButtonNewIdentity, Me.btnNewTorNetwork,
            Me.CircularProgress3, Me.AeroCircleTorStatus, Me.ProgressBarX1, Me.LabelProxyPath, Me.TorInfo, Me.lblStatus,
            Me.lblEventLog, Me.CombozListenerListenerHost, Me.TorRegimeSelector, Me.lblCurrentsystemProxy, Me.txtCurrentSystProxy)
        Me.Controls.Add(Me.pnlMainPage)
        Me.Controls.Add(Me.SuperTabControl1)
        Me.pnlMainPage.BringToFront()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>Adds the controls to a scrolling flow at the top of host.</summary>
    Private Shared Sub Place(host As Control, ParamArray cs() As Control)
        Dim f As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .AutoScroll = True}
        f.Controls.AddRange(cs)
        host.Controls.Add(f)
    End Sub
End Class
