Partial Class TorProxyOcx
    ' Controls InitializeComponent (TorProxyOcx.Designer.vb) creates, declared here.
    Friend WithEvents ButtonItem2 As ButtonItem
    Friend WithEvents ButtonItem4 As ButtonItem
    Friend WithEvents ButtonX8 As ButtonX
    Friend WithEvents CheckBoxX10 As LabelX
    Friend WithEvents CheckBoxX11 As LabelX
    Friend WithEvents CheckBoxX3 As LabelX
    Friend WithEvents CheckBoxX9 As LabelX
    Friend WithEvents LabelX1 As System.Windows.Forms.Panel
    Friend WithEvents LabelX10 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents LabelX13 As LabelX
    Friend WithEvents LabelX3 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents LabelX7 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelX9 As LabelX
    Friend WithEvents OSIcon As LabelX
    Friend WithEvents PanelEx7 As PanelEx
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents Picturebox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ProcessesRunningIcon As ButtonX
    Friend WithEvents ProxyStartStop As ButtonX
    Friend WithEvents TabApp As SuperTabItem
    Friend WithEvents TabBridge As SuperTabItem
    Friend WithEvents TabGeneral As SuperTabItem
    Friend WithEvents TabLogging As SuperTabItem
    Friend WithEvents TabPerf As SuperTabItem
    Friend WithEvents btnAddedProcs As LabelX
    Friend WithEvents btnApply As ButtonX
    Friend WithEvents btnBrowseAuth As LabelX
    Friend WithEvents btnChangePw As ButtonX
    Friend WithEvents btnDownloadBridges As ButtonX
    Friend WithEvents btnEnableDisable As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents btnExpandProcTree As ButtonX
    Friend WithEvents btnFind As ButtonX
    Friend WithEvents btnListenNC As ButtonX
    Friend WithEvents btnNewAuth As ButtonX
    Friend WithEvents btnNewBridge As ButtonX
    Friend WithEvents btnOK As ButtonX
    Friend WithEvents btnPING As ButtonX
    Friend WithEvents btnProgramInfo As ButtonX
    Friend WithEvents btnPurgeAll As ButtonX
    Friend WithEvents btnRefreshProcs As ButtonX
    Friend WithEvents btnRestart As ButtonX
    Friend WithEvents btnRestore As ButtonX
    Friend WithEvents btnRuleInfo As ButtonX
    Friend WithEvents btnRun As ButtonX
    Friend WithEvents btnSetListeningPort As ButtonX
    Friend WithEvents btnStart As ButtonX
    Friend WithEvents btnStop As ButtonX
    Friend WithEvents btnViewPortTracker As ButtonX
    Friend WithEvents btnViewProc As ButtonX
    Friend WithEvents cbLeakTypeFilter As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cbLeakTypeTracker As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cbPasswordType As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cbVerifyRunTime As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents chkAutoMaskRunBridges As LabelX
    Friend WithEvents chkCancelUpgrade As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkDisplayCountries As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkDontShowAgain As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkDownloadBridges As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkEnsureAllTrafficGoesViaTOR As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkForceExit As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkIgnoreAllErrors As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkListen As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkShowProgress As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents lbBridges As ZalsaNo.BridgeList
    Friend WithEvents lblControlPass As LabelX
    Friend WithEvents lblCreationTime As LabelX
    Friend WithEvents lblCustomSettingsInfo As LabelX
    Friend WithEvents lblDescription As LabelX
    Friend WithEvents lblDownloadingBridges As System.Windows.Forms.Panel
    Friend WithEvents lblLeak As LabelX
    Friend WithEvents lblMsgInPanel As System.Windows.Forms.Panel
    Friend WithEvents lblPassword As LabelX
    Friend WithEvents lblPingStatus As LabelX
    Friend WithEvents lblSendRequestForNewBridge As DevComponents.AdvTree.AdvTree
    Friend WithEvents lblTimeBetwPowerChanges As LabelX
    Friend WithEvents lblVerifyRunTime As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents lblViewTor As LabelX
    Friend WithEvents p1 As System.Windows.Forms.Panel
    Friend WithEvents pbCheckingBridges As System.Windows.Forms.PictureBox
    Friend WithEvents pbOperation As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents pbRequestingNewBridge As LabelX
    Friend WithEvents piBtnFilter As ButtonItem
    Friend WithEvents pnAppPanel As System.Windows.Forms.Panel
    Friend WithEvents pnBridges As System.Windows.Forms.Panel
    Friend WithEvents pnInitial As LabelX
    Friend WithEvents pnOsVersion As ButtonX
    Friend WithEvents pnPanelSetup As System.Windows.Forms.Panel
    Friend WithEvents pnPassword As LabelX
    Friend WithEvents pnProcTree As System.Windows.Forms.GroupBox
    Friend WithEvents pnProcessSelect As System.Windows.Forms.Panel
    Friend WithEvents pnProcsConfigMain As System.Windows.Forms.Panel
    Friend WithEvents pnProgDesc As ZalsaNo.ProxyChainingList
    Friend WithEvents pnProgramSettings As System.Windows.Forms.Panel
    Friend WithEvents pnRunningCmdLine As LabelX
    Friend WithEvents pnServiceCnt As ZalsaNo.ProxyChainingList
    Friend WithEvents pnSysInfo As System.Windows.Forms.GroupBox
    Friend WithEvents pnTaskManagerCmdLine As LabelX
    Friend WithEvents pnTaskRunDesc As System.Windows.Forms.Panel
    Friend WithEvents pnTorInfo As System.Windows.Forms.Panel
    Friend WithEvents pnTrafficPanel As System.Windows.Forms.Panel
    Friend WithEvents pnTrafficSummary As System.Windows.Forms.PictureBox
    Friend WithEvents procTreePanel As System.Windows.Forms.Panel
    Friend WithEvents pv As LabelX
    Friend WithEvents stTabControl As SuperTabStrip
    Friend WithEvents timerAlertSendCheck As System.Windows.Forms.Timer
    Friend WithEvents timerEnableDisable As System.Windows.Forms.Timer
    Friend WithEvents timerErrorLabel As System.Windows.Forms.Timer
    Friend WithEvents timerGraph As System.Windows.Forms.Timer
    Friend WithEvents timerPacketFilter As System.Windows.Forms.Timer
    Friend WithEvents tpHiddenServices As SuperTabItem
    Friend WithEvents tpTraffic As SuperTabItem
    Friend WithEvents treePanel As System.Windows.Forms.Panel
    Friend WithEvents tv As ZalsaNo.ProcessTree
    Friend WithEvents txtBridge As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtControlPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtCtrlAddress As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtCtrlPort As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtPassword As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents udTimeBetwPowerChanges As DevComponents.Editors.IntegerInput
    ' Controls the code uses that no part declared; InitializeComponent2 creates them together with
    ' the fields of TorProxyOcx.vb that InitializeComponent does not create.
    Friend WithEvents StartTorProxy As ButtonX, StopTorProxy As ButtonX, ButtonNewIdentity As ButtonX, btnBridgeLines As ButtonX, ButtonCallPage As ButtonX, ButtonInfo As ButtonX
    Friend WithEvents ButtonX5 As ButtonX, BtnCombo As ButtonX, ButtonCustom1 As ButtonX, ButtonCustom2 As ButtonX, ButtonCustom12 As ButtonX, btnSaveOptions As ButtonX
    Friend WithEvents btnSocksPort As ButtonX, btnSwitchTorSettings As ButtonX, btnTor1 As ButtonX, btnHelp1 As ButtonX, btnHelp2 As ButtonX, btnHelp3 As ButtonX
    Friend WithEvents btnInfo1 As ButtonX, btnInfo2 As ButtonX, btnInfo3 As ButtonX, btnDiagnoseBridges As ButtonX, btnApplyProxy As ButtonX, btnAddExe As ButtonX
    Friend WithEvents Tsc As ButtonX, cmdGenerate_PackageProxies As ButtonX
    Friend WithEvents cmbPortGenerators As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbThreadNumber As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbRelayMode As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbStartMode As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbTorProxyType As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbProxyMode As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cmbExitNodes As DevComponents.DotNetBar.Controls.ComboBoxEx, CombozListenerListenerHost As DevComponents.DotNetBar.Controls.ComboBoxEx, CombozListenerListenerHostDev As DevComponents.DotNetBar.Controls.ComboBoxEx, TorRegimeSelector As DevComponents.DotNetBar.Controls.ComboBoxEx, ComboBoxEx2 As DevComponents.DotNetBar.Controls.ComboBoxEx, sgcmbInterval As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents cmbConfigs As DevComponents.DotNetBar.Controls.ComboBoxEx, cmb_Torrc_TransportUDP_Selector As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbGetTorNodestoGetMethods As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbChainMode As DevComponents.DotNetBar.Controls.ComboBoxEx, cmbHowManyProxies As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents txtTorProxyAddress As DevComponents.DotNetBar.Controls.TextBoxX, txtTorProxyUsername As DevComponents.DotNetBar.Controls.TextBoxX, txtTorProxyPassword As DevComponents.DotNetBar.Controls.TextBoxX, txtTorProxyPort As DevComponents.DotNetBar.Controls.TextBoxX, txtTorQuery As DevComponents.DotNetBar.Controls.TextBoxX, txtCurrentSystProxy As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents txtTorPort As DevComponents.DotNetBar.Controls.TextBoxX, txtTorDns As DevComponents.DotNetBar.Controls.TextBoxX, TextBoxAdv2 As DevComponents.DotNetBar.Controls.TextBoxX, TextBoxAdv14 As DevComponents.DotNetBar.Controls.TextBoxX, IPNetwork_InputCountry As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents chkUseForclosedAccessibility As DevComponents.DotNetBar.Controls.CheckBoxX, chkHideInfoCloser As DevComponents.DotNetBar.Controls.CheckBoxX, chkOption1 As DevComponents.DotNetBar.Controls.CheckBoxX, chkOption2 As DevComponents.DotNetBar.Controls.CheckBoxX, chkOption3 As DevComponents.DotNetBar.Controls.CheckBoxX, chkOption4 As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkOption5 As DevComponents.DotNetBar.Controls.CheckBoxX, chkAdvancedSettings As DevComponents.DotNetBar.Controls.CheckBoxX, chkForceToHTTPS_notprocessONION As DevComponents.DotNetBar.Controls.CheckBoxX, chkBlockOCSP As DevComponents.DotNetBar.Controls.CheckBoxX, ChkUseRelays As DevComponents.DotNetBar.Controls.CheckBoxX, EnableProxyOrderChooserCheckBox As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkEnableTranslatedSearch As DevComponents.DotNetBar.Controls.CheckBoxX, chkAllowLocalHostProxy As DevComponents.DotNetBar.Controls.CheckBoxX, chbPasswordIsCaseSensitive As DevComponents.DotNetBar.Controls.CheckBoxX, FxCustomMode As DevComponents.DotNetBar.Controls.CheckBoxX, HskTor As DevComponents.DotNetBar.Controls.CheckBoxX, tglUseBridge As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkAutostartup As DevComponents.DotNetBar.Controls.CheckBoxX, chkBringBackOnClosing As DevComponents.DotNetBar.Controls.CheckBoxX, chkAutostartupWithWindows As DevComponents.DotNetBar.Controls.CheckBoxX, chkBridgeWithBrowserForUser As DevComponents.DotNetBar.Controls.CheckBoxX, chkPreserveNodesBetweenSessions As DevComponents.DotNetBar.Controls.CheckBoxX, chkPrivoxyPreserve As DevComponents.DotNetBar.Controls.CheckBoxX
    Friend WithEvents chkHtmlProxyPreserve As DevComponents.DotNetBar.Controls.CheckBoxX, pnlClearOnClose As DevComponents.DotNetBar.Controls.CheckBoxX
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
    Friend WithEvents AeroCircleTorStatus As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents SuperTabControl1 As SuperTabStrip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer, tmrStart As System.Windows.Forms.Timer
    Friend WithEvents CheckBoxItem1 As ButtonItem, SwitchButtonItem4 As ButtonItem, superTooltip2 As ButtonItem
    Friend WithEvents LabelItem1 As LabelItem, LabelItem8 As LabelItem
    Friend WithEvents pb1 As PictureBox
    Friend WithEvents ccBrowserHost As ControlContainerItem
    Friend WithEvents wwwTestWebSitesInteg As WebBrowser

    Friend WithEvents FORCE_STOP_TOR As ButtonX, SWITCH_TOR_SETTINGS As ButtonX, btnSaveRules As ButtonX, btnLockSettings As ButtonX, btnUnlockSettings As ButtonX
    Friend WithEvents clearLogMessages As ButtonX, resetProxyChanges As ButtonX, ChkSetCustomExit As DevComponents.DotNetBar.Controls.CheckBoxX, ChkEnablePrivateProxy As DevComponents.DotNetBar.Controls.CheckBoxX

    Public Sub New()
        InitializeComponent()
        InitializeComponent2()
        InitLoggerConsole()
        JoinHandlers()
    End Sub

    ''' <summary>
    ''' The control as the code lays it out: SuperTabControl1 on top, its tab 0 the main page, tabs 1
    ''' to 6 the containers SyncGuiToSelectedTab (TorProxyOcx.8.vb) sizes and brings to front.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent2()
        Me.Panel1 = New Panel : Me.TimerStatrUp = New System.Windows.Forms.Timer(Me.components) : Me.btnWhatIsMyIP = New ButtonX : Me.lblTips = New LabelX
        Me.lblRealCountry = New LabelX : Me.btnRealCountry = New ButtonX : Me.lblRealIP = New LabelX : Me.btnRealIP = New ButtonX
        Me.lblVivibleCountry = New LabelX : Me.btnVivibleCountry = New ButtonX : Me.lblVisibleIP = New LabelX : Me.btnVisibleIP = New ButtonX
        Me.btnNewTorNetwork = New ButtonX : Me.ProgressBarX1 = New DevComponents.DotNetBar.Controls.ProgressBarX : Me.PanelEx1 = New PanelEx : Me.AdvTree1 = New DevComponents.AdvTree.AdvTree
        Me.panelStatus = New Panel : Me.lblStatus = New LabelX : Me.btnCancel = New ButtonX : Me.CircularProgress3 = New DevComponents.DotNetBar.Controls.CircularProgress
        Me.TimerTorProcessChecker = New System.Windows.Forms.Timer(Me.components) : Me.PicShowThumbs = New PictureBox : Me.PicHideThumbs = New PictureBox
        Me.btnUncheckAll = New ButtonX : Me.btnCurProxyStatus = New ButtonX : Me.TimerFlicker = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRegChangedEvent = New System.Windows.Forms.Timer(Me.components) : Me.CheckBoxUseBridge = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.picFlags = New PictureBox
        Me.lblExitNodes = New LabelX : Me.btnseeLogs = New ButtonX : Me.ComboPreferredCountryOptions = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.lblIPoptions = New LabelX : Me.txtcommand = New DevComponents.DotNetBar.Controls.TextBoxX : Me.btnSendCommand = New ButtonX : Me.btnClearDataDirectory = New ButtonX
        Me.btnTorCustomSettings = New ButtonX : Me.CheckBoxUseCustomSettings = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.Picchecked = New PictureBox
        Me.btnGetBridges = New ButtonX : Me.PanelLogSettings = New Panel : Me.btnDeleteTorDataFolder = New ButtonX : Me.ButtonItemGetBridgesWithProxy = New ButtonItem
        Me.ButtonItemGetBridgesWithWebProxy = New ButtonItem : Me.PicElite = New PictureBox : Me.btnie = New ButtonX : Me.lblProxyAddress = New LabelX
        Me.CheckBoxLogInfo = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.CheckBoxLogDebug = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.btnExpandBridges = New ButtonX
        Me.btnAddBridges = New ButtonX : Me.btnCopyBrdiges = New ButtonX : Me.TimerKillSwitchStatus = New System.Windows.Forms.Timer(Me.components)
        Me.ProgressBarTimeOutnew = New DevComponents.DotNetBar.Controls.ProgressBarX : Me.btnCheckTorBridges = New ButtonX : Me.BridgeTestTimeout = New DevComponents.Editors.IntegerInput
        Me.lblBridgeTimeout = New LabelX : Me.picFirewallOn = New PictureBox : Me.picExclamation = New PictureBox : Me.CheckOpenTorControlPort = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.BridgeList1 = New BridgeList : Me.btnChooseExitNodes = New ButtonX : Me.ButtonX2 = New ButtonX : Me.SuperTabStrip1 = New SuperTabStrip
        Me.tabTorConnection = New SuperTabItem : Me.TabBridges = New SuperTabItem : Me.TabProxySettings = New SuperTabItem
        Me.panelBridges = New Panel : Me.lblTisBridges = New LabelX : Me.Panel3 = New Panel : Me.PanelProxy = New Panel
        Me.lblProxyPassword = New LabelX : Me.txtProxyPassword = New DevComponents.DotNetBar.Controls.TextBoxX : Me.lblProxyUserName = New LabelX
        Me.txtProxyUserName = New DevComponents.DotNetBar.Controls.TextBoxX : Me.lblPort = New LabelX : Me.txtProxyPort = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblProxyAddress1 = New LabelX : Me.txtIPaddressOrHostName = New DevComponents.DotNetBar.Controls.TextBoxX : Me.ComboProxyType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.tabManualTORSettings = New SuperTabItem : Me.PanelCustomTorSettings = New Panel : Me.PanelProxySettings = New Panel
        Me.btnSaveTorProxySettings = New ButtonX : Me.lblProxyTips = New LabelX : Me.lblCurrentsystemProxy = New LabelX
        Me.TabCountry = New SuperTabItem : Me.PanelIPcountry = New Panel : Me.lblCountryIPTips = New LabelX : Me.CheckBoxNOTStrict = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.PanelFascistFirewallSettings = New Panel : Me.PanelFascistFirewall = New Panel : Me.bntSaveFascistFirewall = New ButtonX
        Me.TabFirewallPorts = New SuperTabItem : Me.PanelFascistFirewallTips = New LabelX : Me.lblReachableAddresses = New LabelX
        Me.ComboReachableAddresses = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.txtReachableAddresses = New DevComponents.DotNetBar.Controls.TextBoxX : Me.CheckboxCloneBridges = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ComboProxyTercihi = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.ComboForceToHTTPS = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.lblProxyOption = New LabelX
        Me.lblSecurityOption = New LabelX : Me.lblusetor = New LabelX : Me.ComboProxifierChoice = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ProcessTree1 = New ProcessTree : Me.btnAddProcessFromFile = New ButtonX : Me.panelProcessHolder = New Panel : Me.panelProcesses = New Panel
        Me.btnAddProcess = New ButtonX : Me.PanelStop = New Panel : Me.ProxyChainingList1 = New ProxyChainingList : Me.tabProxyChain = New SuperTabItem
        Me.PanelProxyChainner = New Panel : Me.ProxyChainingList2 = New ProxyChainingList : Me.lblPanelProxyChainnerTips = New LabelX
        Me.lblafterchainwarning = New LabelX : Me.ButtonItem1 = New ButtonItem : Me.CheckAllowOCSPRequests = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.GroupBox1 = New GroupBox : Me.GroupBox2 = New GroupBox : Me.CheckBoxDoNotForceToHTTPS4OnionConnections = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.StartTorProxy = New ButtonX : Me.StopTorProxy = New ButtonX : Me.ButtonNewIdentity = New ButtonX : Me.btnBridgeLines = New ButtonX
        Me.ButtonCallPage = New ButtonX : Me.ButtonInfo = New ButtonX : Me.ButtonX5 = New ButtonX : Me.BtnCombo = New ButtonX
        Me.ButtonCustom1 = New ButtonX : Me.ButtonCustom2 = New ButtonX : Me.ButtonCustom12 = New ButtonX : Me.btnSaveOptions = New ButtonX
        Me.btnSocksPort = New ButtonX : Me.btnSwitchTorSettings = New ButtonX : Me.btnTor1 = New ButtonX : Me.btnHelp1 = New ButtonX
        Me.btnHelp2 = New ButtonX : Me.btnHelp3 = New ButtonX : Me.btnInfo1 = New ButtonX : Me.btnInfo2 = New ButtonX : Me.btnInfo3 = New ButtonX
        Me.btnDiagnoseBridges = New ButtonX : Me.btnApplyProxy = New ButtonX : Me.btnAddExe = New ButtonX : Me.Tsc = New ButtonX
        Me.cmdGenerate_PackageProxies = New ButtonX : Me.cmbPortGenerators = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmbThreadNumber = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.cmbRelayMode = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmbStartMode = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmbTorProxyType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.cmbProxyMode = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmbExitNodes = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.CombozListenerListenerHost = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.CombozListenerListenerHostDev = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.TorRegimeSelector = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.ComboBoxEx2 = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.sgcmbInterval = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmbConfigs = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmb_Torrc_TransportUDP_Selector = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.cmbGetTorNodestoGetMethods = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmbChainMode = New DevComponents.DotNetBar.Controls.ComboBoxEx : Me.cmbHowManyProxies = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.txtTorProxyAddress = New DevComponents.DotNetBar.Controls.TextBoxX : Me.txtTorProxyUsername = New DevComponents.DotNetBar.Controls.TextBoxX : Me.txtTorProxyPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTorProxyPort = New DevComponents.DotNetBar.Controls.TextBoxX : Me.txtTorQuery = New DevComponents.DotNetBar.Controls.TextBoxX : Me.txtCurrentSystProxy = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.txtTorPort = New DevComponents.DotNetBar.Controls.TextBoxX : Me.txtTorDns = New DevComponents.DotNetBar.Controls.TextBoxX : Me.TextBoxAdv2 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.TextBoxAdv14 = New DevComponents.DotNetBar.Controls.TextBoxX : Me.IPNetwork_InputCountry = New DevComponents.DotNetBar.Controls.TextBoxX : Me.chkUseForclosedAccessibility = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkHideInfoCloser = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkOption1 = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkOption2 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkOption3 = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkOption4 = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkOption5 = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkAdvancedSettings = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkForceToHTTPS_notprocessONION = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkBlockOCSP = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.ChkUseRelays = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.EnableProxyOrderChooserCheckBox = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkEnableTranslatedSearch = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkAllowLocalHostProxy = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chbPasswordIsCaseSensitive = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.FxCustomMode = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.HskTor = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.tglUseBridge = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkAutostartup = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkBringBackOnClosing = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkAutostartupWithWindows = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkBridgeWithBrowserForUser = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkPreserveNodesBetweenSessions = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkPrivoxyPreserve = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.chkHtmlProxyPreserve = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.pnlClearOnClose = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.lblTitle1 = New LabelX : Me.lblTitle2 = New LabelX : Me.lblTitle3 = New LabelX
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
        Me.ProxyOrderChooser = New ProxyChainingList : Me.OrderChooserHttpTunnel = New ProxyChainingList : Me.ProxyListOcx1 = New ProxyChainingList
        Me.ProxyListOcx2 = New ProxyChainingList : Me.splitProxy = New ProxyChainingList : Me.splitProxyChain = New ProxyChainingList
        Me.intCircuitCount = New DevComponents.Editors.IntegerInput : Me.DelayNewIdentity = New DevComponents.Editors.IntegerInput
        Me.spinnerPortNumber = New DevComponents.Editors.IntegerInput : Me.udBridgeUpdateFrequency = New DevComponents.Editors.IntegerInput
        Me.AeroCircleTorStatus = New DevComponents.DotNetBar.Controls.ProgressBarX : Me.SuperTabControl1 = New SuperTabStrip : Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStart = New System.Windows.Forms.Timer(Me.components) : Me.CheckBoxItem1 = New ButtonItem : Me.SwitchButtonItem4 = New ButtonItem
        Me.superTooltip2 = New ButtonItem : Me.LabelItem1 = New LabelItem : Me.LabelItem8 = New LabelItem : Me.pb1 = New PictureBox
        Me.ccBrowserHost = New ControlContainerItem : Me.wwwTestWebSitesInteg = New WebBrowser
        Me.FORCE_STOP_TOR = New ButtonX : Me.SWITCH_TOR_SETTINGS = New ButtonX : Me.btnSaveRules = New ButtonX : Me.btnLockSettings = New ButtonX
        Me.btnUnlockSettings = New ButtonX : Me.clearLogMessages = New ButtonX : Me.resetProxyChanges = New ButtonX
        Me.ChkSetCustomExit = New DevComponents.DotNetBar.Controls.CheckBoxX : Me.ChkEnablePrivateProxy = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.SuspendLayout()
        For Each t In {"Tor", "Exit countries", "IP", "Bridges", "Log and control", "Custom torrc", "Proxy chains"}
            Me.SuperTabControl1.Tabs.Add(New SuperTabItem With {.Text = t})
        Next
        Me.SuperTabStrip1.Tabs.AddRange(New BaseItem() {Me.tabTorConnection, Me.TabBridges, Me.TabProxySettings, Me.tabManualTORSettings, Me.TabCountry, Me.TabFirewallPorts, Me.tabProxyChain})
        Me.CombozListenerListenerHost.Items.AddRange({"This computer (system proxy)", "Tor only (no system proxy)"})
        Me.CombozListenerListenerHost.SelectedIndex = 0
        Me.CombozListenerListenerHostDev.Items.AddRange({"Tor only", "Tor and direct"})
        Me.TorRegimeSelector.Items.AddRange({"Through Tor only", "Tor and direct", "Direct"})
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
            Me.tglUseBridge, Me.chkBridgeWithBrowserForUser, Me.lblBridgeInfo, Me.treeBridgesOrTorrcOptions, Me.udBridgeUpdateFrequency)
        Place(Me.panelTorSupport, Me.txtcommand, Me.btnSendCommand, Me.btnseeLogs, Me.clearLogMessages, Me.btnLockSettings, Me.btnUnlockSettings, Me.CheckBoxLogInfo, Me.CheckBoxLogDebug,
            Me.CheckOpenTorControlPort, Me.btnDeleteTorDataFolder, Me.btnClearDataDirectory, Me.Panel1, Me.lblTips,
            Me.PanelEx1, Me.AdvTree1, Me.panelStatus, Me.PicShowThumbs, Me.PicHideThumbs, Me.btnUncheckAll, Me.lblIPoptions,
            Me.btnTorCustomSettings, Me.CheckBoxUseCustomSettings, Me.Picchecked, Me.PanelLogSettings, Me.PicElite,
            Me.btnie, Me.btnCopyBrdiges, Me.ProgressBarTimeOutnew, Me.picExclamation, Me.ButtonX2, Me.SuperTabStrip1,
            Me.Panel3, Me.lblPort, Me.txtIPaddressOrHostName, Me.PanelCustomTorSettings, Me.lblSecurityOption, Me.lblusetor,
            Me.ComboProxifierChoice, Me.PanelStop, Me.GroupBox1, Me.GroupBox2, Me.ButtonCallPage, Me.ButtonInfo,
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
            Me.ComboForceToHTTPS, Me.lblProxyOption, Me.ProcessTree1, Me.btnAddProcessFromFile, Me.panelProcessHolder,
            Me.panelProcesses, Me.btnAddProcess, Me.ProxyChainingList1, Me.PanelProxyChainner, Me.ProxyChainingList2,
            Me.lblPanelProxyChainnerTips, Me.lblafterchainwarning, Me.CheckAllowOCSPRequests, Me.CheckBoxDoNotForceToHTTPS4OnionConnections,
            Me.btnAddExe, Me.cmbTorProxyType, Me.cmbProxyMode, Me.CombozListenerListenerHostDev, Me.cmbChainMode,
            Me.txtTorProxyAddress, Me.txtTorProxyUsername, Me.txtTorProxyPassword, Me.txtTorProxyPort, Me.chkForceToHTTPS_notprocessONION,
            Me.chkBlockOCSP, Me.EnableProxyOrderChooserCheckBox, Me.chkAllowLocalHostProxy, Me.chkHtmlProxyPreserve,
            Me.lblSystemProxy, Me.lblTorProxyType, Me.pnlApplications, Me.pnlSystemProxy, Me.ProxyOrderChooserPanel,
            Me.UcProxySettings, Me.torProxyLst, Me.ProxyOrderChooser, Me.OrderChooserHttpTunnel, Me.ProxyListOcx1,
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
