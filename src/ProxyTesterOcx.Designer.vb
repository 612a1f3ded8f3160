Partial Class ProxyTesterOcx
    Inherits ZalsaNo.MyOcxBase

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProxyTesterOcx))
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.TimerRegChangedEvent = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonItem9 = New DevComponents.DotNetBar.ButtonItem()
        Me.TimerCheck4Updates = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFilter = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFlicker = New System.Windows.Forms.Timer(Me.components)
        Me.TimerClipboard = New System.Windows.Forms.Timer(Me.components)
        Me.GroupSetProxyHolder = New System.Windows.Forms.GroupBox()
        Me.btnSetProxy = New DevComponents.DotNetBar.ButtonX()
        Me.btnUseNoProxy = New DevComponents.DotNetBar.ButtonX()
        Me.btnCurProxyStatus = New DevComponents.DotNetBar.ButtonX()
        Me.BarTopMenu = New DevComponents.DotNetBar.Bar()
        Me.btnPasteListOfProxies_ = New DevComponents.DotNetBar.ButtonItem()
        Me.btnRestore_ = New DevComponents.DotNetBar.ButtonItem()
        Me.btnBackup_ = New DevComponents.DotNetBar.ButtonItem()
        Me.btnHelp_ = New DevComponents.DotNetBar.ButtonItem()
        Me.btnCheckUpdatedProxyList_ = New DevComponents.DotNetBar.ButtonItem()
        Me.btnPopupmenu = New DevComponents.DotNetBar.ButtonX()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnNormalTestSelected = New DevComponents.DotNetBar.ButtonX()
        Me.btnFullTestSelected = New DevComponents.DotNetBar.ButtonX()
        Me.btnTestNewlyAddedProxies = New DevComponents.DotNetBar.ButtonX()
        Me.btnNormalTestAll = New DevComponents.DotNetBar.ButtonX()
        Me.btnFullTestAll = New DevComponents.DotNetBar.ButtonX()
        Me.lblTestSelected = New DevComponents.DotNetBar.LabelX()
        Me.lblTestAll = New DevComponents.DotNetBar.LabelX()
        Me.ComboTreeX1 = New ZalsaNo.ComboTreeX()
        Me.IntegerTimeOut = New DevComponents.Editors.IntegerInput()
        Me.comboParallelJobs = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.lblParallelJobs = New DevComponents.DotNetBar.LabelX()
        Me.lblCustomURL = New DevComponents.DotNetBar.LabelX()
        Me.lblchekingTimeout = New DevComponents.DotNetBar.LabelX()
        Me.lblNormalTest = New DevComponents.DotNetBar.LabelX()
        Me.btnRapidTestSelected = New DevComponents.DotNetBar.ButtonX()
        Me.btnRapidTestAll = New DevComponents.DotNetBar.ButtonX()
        Me.RadioChekingTypeNromal = New System.Windows.Forms.RadioButton()
        Me.RadioChekingTypeFull = New System.Windows.Forms.RadioButton()
        Me.RadioChekingTypeRapid = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PicIP = New System.Windows.Forms.PictureBox()
        Me.Picchecked = New System.Windows.Forms.PictureBox()
        Me.picForceHTTPSWarning = New System.Windows.Forms.PictureBox()
        Me.picFullTest = New System.Windows.Forms.PictureBox()
        Me.PicElitePlus = New System.Windows.Forms.PictureBox()
        Me.PicRecycle = New System.Windows.Forms.PictureBox()
        Me.PicDislike = New System.Windows.Forms.PictureBox()
        Me.PicSelected = New System.Windows.Forms.PictureBox()
        Me.PicElite = New System.Windows.Forms.PictureBox()
        Me.picRapidTest = New System.Windows.Forms.PictureBox()
        Me.PicAnonymous = New System.Windows.Forms.PictureBox()
        Me.picNormalTest = New System.Windows.Forms.PictureBox()
        Me.lblTips = New DevComponents.DotNetBar.LabelX()
        Me.PicTransparent = New System.Windows.Forms.PictureBox()
        Me.PicAnonymityUnknown = New System.Windows.Forms.PictureBox()
        Me.PicAnony = New System.Windows.Forms.PictureBox()
        Me.PanelWatchingClipboardHolder = New System.Windows.Forms.Panel()
        Me.PanelWatchingClipboard = New System.Windows.Forms.Panel()
        Me.PanelWatchingClipboardControls = New System.Windows.Forms.Panel()
        Me.lblClipboardProxyType = New DevComponents.DotNetBar.LabelX()
        Me.ComboClipboardProxyType = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.WatchingClipboardClose = New DevComponents.DotNetBar.ButtonX()
        Me.WatchingClipboardContent = New DevComponents.DotNetBar.LabelX()
        Me.CircularProgressWatchingClipboard = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.lblProxyAddress = New DevComponents.DotNetBar.LabelX()
        Me.proxyPort = New DevComponents.Editors.IntegerInput()
        Me.LabelX7 = New DevComponents.DotNetBar.LabelX()
        Me.PicHelp = New System.Windows.Forms.PictureBox()
        Me.txtProxy = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.PicFiddlerStart = New System.Windows.Forms.PictureBox()
        Me.btnCheckAnonymity = New DevComponents.DotNetBar.ButtonX()
        Me.CheckByPassForLocal = New System.Windows.Forms.CheckBox()
        Me.PicFiddlerStop = New System.Windows.Forms.PictureBox()
        Me.PicUpdate = New System.Windows.Forms.PictureBox()
        Me.PicRestore = New System.Windows.Forms.PictureBox()
        Me.PicBackup = New System.Windows.Forms.PictureBox()
        Me.picPlus = New System.Windows.Forms.PictureBox()
        Me.PicCollapse = New System.Windows.Forms.PictureBox()
        Me.PicExpand = New System.Windows.Forms.PictureBox()
        Me.PicCopy = New System.Windows.Forms.PictureBox()
        Me.PicNotFav = New System.Windows.Forms.PictureBox()
        Me.PicFav = New System.Windows.Forms.PictureBox()
        Me.PicNotOK = New System.Windows.Forms.PictureBox()
        Me.PicOk = New System.Windows.Forms.PictureBox()
        Me.FlagsOcx1 = New ZalsaNo.FlagsOcx()
        Me.CircularProgress1 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.CheckUseProxy = New System.Windows.Forms.CheckBox()
        Me.PanelEx5 = New DevComponents.DotNetBar.PanelEx()
        Me.lblElitePlus = New DevComponents.DotNetBar.LabelX()
        Me.btnOpenLANSettings = New DevComponents.DotNetBar.ButtonX()
        Me.lblElite = New DevComponents.DotNetBar.LabelX()
        Me.lblAnonymous = New DevComponents.DotNetBar.LabelX()
        Me.lblTransparent = New DevComponents.DotNetBar.LabelX()
        Me.lblUnknown = New DevComponents.DotNetBar.LabelX()
        Me.VirtualSuperGridX1 = New ZalsaNo.VirtualSuperGridXV1()
        Me.Bar2 = New DevComponents.DotNetBar.Bar()
        Me.ButtonItem1 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem2 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem3 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem4 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem5 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem6 = New DevComponents.DotNetBar.ButtonItem()
        Me.ButtonItem7 = New DevComponents.DotNetBar.ButtonItem()
        Me.btnExportList = New DevComponents.DotNetBar.ButtonItem()
        Me.GroupFilter = New System.Windows.Forms.GroupBox()
        Me.byAnonimityUnknown = New System.Windows.Forms.CheckBox()
        Me.byAnonimityElitePlus = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFavoritesFiter = New System.Windows.Forms.CheckBox()
        Me.btnResetFilder = New DevComponents.DotNetBar.ButtonX()
        Me.byProxyTypeSOCKS5 = New System.Windows.Forms.CheckBox()
        Me.lblCountryFilter = New DevComponents.DotNetBar.LabelX()
        Me.ComboCountryFilter = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.byProxyTypeSocks4a = New System.Windows.Forms.CheckBox()
        Me.byAnonimityTransparent = New System.Windows.Forms.CheckBox()
        Me.byAnonimityAll = New System.Windows.Forms.CheckBox()
        Me.byAnonimityAnonymous = New System.Windows.Forms.CheckBox()
        Me.byProxyTypeSOCKS4 = New System.Windows.Forms.CheckBox()
        Me.byAnonimityElite = New System.Windows.Forms.CheckBox()
        Me.byProxyTypeAll = New System.Windows.Forms.CheckBox()
        Me.byProxyTypeHTTPS = New System.Windows.Forms.CheckBox()
        Me.CheckBoxForceHTTPS = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxUseDOH = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.CheckBoxUseDOHwithProxy = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.btnWhatIsMyIP = New DevComponents.DotNetBar.ButtonX()
        Me.GroupSetProxyHolder.SuspendLayout()
        CType(Me.BarTopMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.IntegerTimeOut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PicIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picchecked, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picForceHTTPSWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picFullTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicElitePlus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicRecycle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDislike, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicElite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picRapidTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAnonymous, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picNormalTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicTransparent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAnonymityUnknown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicAnony, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelWatchingClipboardHolder.SuspendLayout()
        Me.PanelWatchingClipboard.SuspendLayout()
        Me.PanelWatchingClipboardControls.SuspendLayout()
        CType(Me.proxyPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFiddlerStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFiddlerStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicUpdate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicRestore, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicBackup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCollapse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicExpand, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicNotFav, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicFav, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicNotOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx5.SuspendLayout()
        CType(Me.Bar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        '
        'TimerRegChangedEvent
        '
        '
        'ButtonItem9
        '
        Me.ButtonItem9.GlobalItem = False
        Me.ButtonItem9.Name = "ButtonItem9"
        '
        'TimerCheck4Updates
        '
        Me.TimerCheck4Updates.Interval = 3000
        '
        'TimerFilter
        '
        Me.TimerFilter.Interval = 1
        '
        'TimerFlicker
        '
        Me.TimerFlicker.Interval = 500
        '
        'TimerClipboard
        '
        Me.TimerClipboard.Interval = 500
        '
        'GroupSetProxyHolder
        '
        Me.GroupSetProxyHolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupSetProxyHolder.Controls.Add(Me.btnSetProxy)
        Me.GroupSetProxyHolder.Controls.Add(Me.btnUseNoProxy)
        Me.GroupSetProxyHolder.Controls.Add(Me.btnCurProxyStatus)
        Me.GroupSetProxyHolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupSetProxyHolder.Location = New System.Drawing.Point(638, 602)
        Me.GroupSetProxyHolder.Name = "GroupSetProxyHolder"
        Me.GroupSetProxyHolder.Size = New System.Drawing.Size(339, 141)
        Me.GroupSetProxyHolder.TabIndex = 259
        Me.GroupSetProxyHolder.TabStop = False
        '
        'btnSetProxy
        '
        Me.btnSetProxy.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSetProxy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetProxy.FocusCuesEnabled = False
        Me.btnSetProxy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetProxy.Location = New System.Drawing.Point(164, 101)
        Me.btnSetProxy.Name = "btnSetProxy"
        Me.btnSetProxy.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnSetProxy.Size = New System.Drawing.Size(172, 35)
        Me.btnSetProxy.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnSetProxy.TabIndex = 260
        Me.btnSetProxy.Text = "Set Proxy to ..."
        Me.btnSetProxy.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnSetProxy.TextColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'btnUseNoProxy
        '
        Me.btnUseNoProxy.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUseNoProxy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUseNoProxy.FocusCuesEnabled = False
        Me.btnUseNoProxy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUseNoProxy.Image = CType(resources.GetObject("btnUseNoProxy.Image"), System.Drawing.Image)
        Me.btnUseNoProxy.Location = New System.Drawing.Point(3, 101)
        Me.btnUseNoProxy.Name = "btnUseNoProxy"
        Me.btnUseNoProxy.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnUseNoProxy.Size = New System.Drawing.Size(157, 35)
        Me.btnUseNoProxy.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnUseNoProxy.TabIndex = 209
        Me.btnUseNoProxy.Text = "Reset"
        Me.btnUseNoProxy.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnUseNoProxy.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'btnCurProxyStatus
        '
        Me.btnCurProxyStatus.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCurProxyStatus.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnCurProxyStatus.FocusCuesEnabled = False
        Me.btnCurProxyStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCurProxyStatus.Location = New System.Drawing.Point(3, 10)
        Me.btnCurProxyStatus.Name = "btnCurProxyStatus"
        Me.btnCurProxyStatus.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnCurProxyStatus.Size = New System.Drawing.Size(333, 87)
        Me.btnCurProxyStatus.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCurProxyStatus.TabIndex = 279
        Me.btnCurProxyStatus.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnCurProxyStatus.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'BarTopMenu
        '
        Me.BarTopMenu.AccessibleDescription = "Bar1 (BarTopMenu)"
        Me.BarTopMenu.AccessibleName = "Bar1"
        Me.BarTopMenu.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.BarTopMenu.AntiAlias = True
        Me.BarTopMenu.BarType = DevComponents.DotNetBar.eBarType.MenuBar
        Me.BarTopMenu.CanAutoHide = False
        Me.BarTopMenu.CanCustomize = False
        Me.BarTopMenu.CanMove = False
        Me.BarTopMenu.CanReorderTabs = False
        Me.BarTopMenu.CanUndock = False
        Me.BarTopMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarTopMenu.FadeEffect = True
        Me.BarTopMenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.BarTopMenu.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnPasteListOfProxies_, Me.btnRestore_, Me.btnBackup_, Me.btnHelp_, Me.btnCheckUpdatedProxyList_})
        Me.BarTopMenu.ItemSpacing = 1
        Me.BarTopMenu.Location = New System.Drawing.Point(0, 0)
        Me.BarTopMenu.Name = "BarTopMenu"
        Me.BarTopMenu.PaddingBottom = 4
        Me.BarTopMenu.PaddingTop = 2
        Me.BarTopMenu.Size = New System.Drawing.Size(982, 30)
        Me.BarTopMenu.Stretch = True
        Me.BarTopMenu.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.BarTopMenu.TabIndex = 257
        Me.BarTopMenu.TabStop = False
        Me.BarTopMenu.Text = "Bar1"
        '
        'btnPasteListOfProxies_
        '
        Me.btnPasteListOfProxies_.Name = "btnPasteListOfProxies_"
        Me.btnPasteListOfProxies_.Text = "Paste <b>IP:Port</b> Proxy List"
        '
        'btnRestore_
        '
        Me.btnRestore_.Name = "btnRestore_"
        Me.btnRestore_.Text = "Restore"
        '
        'btnBackup_
        '
        Me.btnBackup_.Name = "btnBackup_"
        Me.btnBackup_.Text = "Backup"
        '
        'btnHelp_
        '
        Me.btnHelp_.Name = "btnHelp_"
        Me.btnHelp_.Text = "Help"
        Me.btnHelp_.Visible = False
        '
        'btnCheckUpdatedProxyList_
        '
        Me.btnCheckUpdatedProxyList_.ForeColor = System.Drawing.Color.Maroon
        Me.btnCheckUpdatedProxyList_.Name = "btnCheckUpdatedProxyList_"
        Me.btnCheckUpdatedProxyList_.Text = "Update Proxy List"
        '
        'btnPopupmenu
        '
        Me.btnPopupmenu.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPopupmenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPopupmenu.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnPopupmenu.FocusCuesEnabled = False
        Me.btnPopupmenu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPopupmenu.Image = CType(resources.GetObject("btnPopupmenu.Image"), System.Drawing.Image)
        Me.btnPopupmenu.Location = New System.Drawing.Point(558, 119)
        Me.btnPopupmenu.Name = "btnPopupmenu"
        Me.btnPopupmenu.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnPopupmenu.Size = New System.Drawing.Size(70, 22)
        Me.btnPopupmenu.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPopupmenu.TabIndex = 253
        Me.btnPopupmenu.Text = "Menu"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.btnNormalTestSelected)
        Me.GroupBox2.Controls.Add(Me.btnFullTestSelected)
        Me.GroupBox2.Controls.Add(Me.btnTestNewlyAddedProxies)
        Me.GroupBox2.Controls.Add(Me.btnNormalTestAll)
        Me.GroupBox2.Controls.Add(Me.btnFullTestAll)
        Me.GroupBox2.Controls.Add(Me.lblTestSelected)
        Me.GroupBox2.Controls.Add(Me.lblTestAll)
        Me.GroupBox2.Controls.Add(Me.ComboTreeX1)
        Me.GroupBox2.Controls.Add(Me.IntegerTimeOut)
        Me.GroupBox2.Controls.Add(Me.comboParallelJobs)
        Me.GroupBox2.Controls.Add(Me.lblParallelJobs)
        Me.GroupBox2.Controls.Add(Me.lblCustomURL)
        Me.GroupBox2.Controls.Add(Me.lblchekingTimeout)
        Me.GroupBox2.Controls.Add(Me.lblNormalTest)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(638, 33)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(339, 193)
        Me.GroupBox2.TabIndex = 240
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Proxy Testing Options"
        Me.GroupBox2.UseCompatibleTextRendering = True
        '
        'btnNormalTestSelected
        '
        Me.btnNormalTestSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNormalTestSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNormalTestSelected.FocusCuesEnabled = False
        Me.btnNormalTestSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNormalTestSelected.Location = New System.Drawing.Point(190, 43)
        Me.btnNormalTestSelected.Name = "btnNormalTestSelected"
        Me.btnNormalTestSelected.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnNormalTestSelected.Size = New System.Drawing.Size(69, 24)
        Me.btnNormalTestSelected.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnNormalTestSelected.TabIndex = 284
        Me.btnNormalTestSelected.Text = "Normal"
        Me.btnNormalTestSelected.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnNormalTestSelected.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'btnFullTestSelected
        '
        Me.btnFullTestSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFullTestSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFullTestSelected.FocusCuesEnabled = False
        Me.btnFullTestSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFullTestSelected.Location = New System.Drawing.Point(124, 43)
        Me.btnFullTestSelected.Name = "btnFullTestSelected"
        Me.btnFullTestSelected.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnFullTestSelected.Size = New System.Drawing.Size(62, 24)
        Me.btnFullTestSelected.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnFullTestSelected.TabIndex = 283
        Me.btnFullTestSelected.Text = "Full"
        Me.btnFullTestSelected.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnFullTestSelected.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'btnTestNewlyAddedProxies
        '
        Me.btnTestNewlyAddedProxies.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTestNewlyAddedProxies.Enabled = False
        Me.btnTestNewlyAddedProxies.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestNewlyAddedProxies.Location = New System.Drawing.Point(124, 71)
        Me.btnTestNewlyAddedProxies.Name = "btnTestNewlyAddedProxies"
        Me.btnTestNewlyAddedProxies.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnTestNewlyAddedProxies.Size = New System.Drawing.Size(209, 30)
        Me.btnTestNewlyAddedProxies.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnTestNewlyAddedProxies.TabIndex = 219
        Me.btnTestNewlyAddedProxies.Text = "New Proxies"
        Me.btnTestNewlyAddedProxies.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btnNormalTestAll
        '
        Me.btnNormalTestAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNormalTestAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNormalTestAll.FocusCuesEnabled = False
        Me.btnNormalTestAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNormalTestAll.Location = New System.Drawing.Point(190, 14)
        Me.btnNormalTestAll.Name = "btnNormalTestAll"
        Me.btnNormalTestAll.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnNormalTestAll.Size = New System.Drawing.Size(69, 24)
        Me.btnNormalTestAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnNormalTestAll.TabIndex = 281
        Me.btnNormalTestAll.Text = "Normal"
        Me.btnNormalTestAll.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnNormalTestAll.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'btnFullTestAll
        '
        Me.btnFullTestAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFullTestAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFullTestAll.FocusCuesEnabled = False
        Me.btnFullTestAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFullTestAll.Location = New System.Drawing.Point(124, 14)
        Me.btnFullTestAll.Name = "btnFullTestAll"
        Me.btnFullTestAll.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnFullTestAll.Size = New System.Drawing.Size(62, 24)
        Me.btnFullTestAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnFullTestAll.TabIndex = 280
        Me.btnFullTestAll.Text = "Full"
        Me.btnFullTestAll.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnFullTestAll.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'lblTestSelected
        '
        Me.lblTestSelected.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTestSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestSelected.Location = New System.Drawing.Point(4, 43)
        Me.lblTestSelected.Name = "lblTestSelected"
        Me.lblTestSelected.Size = New System.Drawing.Size(115, 24)
        Me.lblTestSelected.TabIndex = 251
        Me.lblTestSelected.Text = "Test Selected:"
        Me.lblTestSelected.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblTestSelected.WordWrap = True
        '
        'lblTestAll
        '
        Me.lblTestAll.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTestAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTestAll.Location = New System.Drawing.Point(3, 14)
        Me.lblTestAll.Name = "lblTestAll"
        Me.lblTestAll.Size = New System.Drawing.Size(115, 24)
        Me.lblTestAll.TabIndex = 250
        Me.lblTestAll.Text = "Test All:"
        Me.lblTestAll.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblTestAll.WordWrap = True
        '
        'ComboTreeX1
        '
        Me.ComboTreeX1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboTreeX1.FilePath = ""
        Me.ComboTreeX1.Location = New System.Drawing.Point(112, 140)
        Me.ComboTreeX1.Name = "ComboTreeX1"
        Me.ComboTreeX1.Size = New System.Drawing.Size(221, 21)
        Me.ComboTreeX1.TabIndex = 248
        '
        'IntegerTimeOut
        '
        Me.IntegerTimeOut.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.IntegerTimeOut.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.IntegerTimeOut.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.IntegerTimeOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IntegerTimeOut.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Left
        Me.IntegerTimeOut.InputMouseWheelEnabled = False
        Me.IntegerTimeOut.Location = New System.Drawing.Point(294, 115)
        Me.IntegerTimeOut.MaxValue = 15
        Me.IntegerTimeOut.MinValue = 5
        Me.IntegerTimeOut.Name = "IntegerTimeOut"
        Me.IntegerTimeOut.ShowUpDown = True
        Me.IntegerTimeOut.Size = New System.Drawing.Size(39, 20)
        Me.IntegerTimeOut.TabIndex = 202
        Me.IntegerTimeOut.Value = 5
        '
        'comboParallelJobs
        '
        Me.comboParallelJobs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.comboParallelJobs.DisplayMember = "Text"
        Me.comboParallelJobs.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboParallelJobs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboParallelJobs.FocusCuesEnabled = False
        Me.comboParallelJobs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboParallelJobs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.comboParallelJobs.FormattingEnabled = True
        Me.comboParallelJobs.ItemHeight = 14
        Me.comboParallelJobs.Location = New System.Drawing.Point(112, 115)
        Me.comboParallelJobs.Name = "comboParallelJobs"
        Me.comboParallelJobs.Size = New System.Drawing.Size(38, 20)
        Me.comboParallelJobs.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.comboParallelJobs.TabIndex = 213
        '
        'lblParallelJobs
        '
        Me.lblParallelJobs.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblParallelJobs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblParallelJobs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblParallelJobs.Location = New System.Drawing.Point(3, 115)
        Me.lblParallelJobs.Name = "lblParallelJobs"
        Me.lblParallelJobs.Size = New System.Drawing.Size(103, 21)
        Me.lblParallelJobs.TabIndex = 218
        Me.lblParallelJobs.Text = "Parallel Jobs:"
        Me.lblParallelJobs.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'lblCustomURL
        '
        Me.lblCustomURL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomURL.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCustomURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomURL.ForeColor = System.Drawing.Color.Green
        Me.lblCustomURL.Location = New System.Drawing.Point(4, 166)
        Me.lblCustomURL.Name = "lblCustomURL"
        Me.lblCustomURL.Size = New System.Drawing.Size(327, 21)
        Me.lblCustomURL.TabIndex = 249
        Me.lblCustomURL.Text = "Website address that you want to connect with proxy"
        '
        'lblchekingTimeout
        '
        Me.lblchekingTimeout.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblchekingTimeout.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblchekingTimeout.Location = New System.Drawing.Point(155, 115)
        Me.lblchekingTimeout.Name = "lblchekingTimeout"
        Me.lblchekingTimeout.Size = New System.Drawing.Size(136, 20)
        Me.lblchekingTimeout.TabIndex = 203
        Me.lblchekingTimeout.Text = "Response Timeout (sec):"
        Me.lblchekingTimeout.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblchekingTimeout.WordWrap = True
        '
        'lblNormalTest
        '
        Me.lblNormalTest.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblNormalTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNormalTest.Location = New System.Drawing.Point(4, 140)
        Me.lblNormalTest.Name = "lblNormalTest"
        Me.lblNormalTest.Size = New System.Drawing.Size(102, 21)
        Me.lblNormalTest.TabIndex = 286
        Me.lblNormalTest.Text = "Normal test URL:"
        Me.lblNormalTest.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblNormalTest.WordWrap = True
        '
        'btnRapidTestSelected
        '
        Me.btnRapidTestSelected.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRapidTestSelected.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRapidTestSelected.FocusCuesEnabled = False
        Me.btnRapidTestSelected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRapidTestSelected.Location = New System.Drawing.Point(379, 48)
        Me.btnRapidTestSelected.Name = "btnRapidTestSelected"
        Me.btnRapidTestSelected.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnRapidTestSelected.Size = New System.Drawing.Size(70, 24)
        Me.btnRapidTestSelected.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRapidTestSelected.TabIndex = 285
        Me.btnRapidTestSelected.Text = "Rapid"
        Me.btnRapidTestSelected.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnRapidTestSelected.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'btnRapidTestAll
        '
        Me.btnRapidTestAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRapidTestAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRapidTestAll.FocusCuesEnabled = False
        Me.btnRapidTestAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRapidTestAll.Location = New System.Drawing.Point(379, 18)
        Me.btnRapidTestAll.Name = "btnRapidTestAll"
        Me.btnRapidTestAll.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnRapidTestAll.Size = New System.Drawing.Size(70, 24)
        Me.btnRapidTestAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRapidTestAll.TabIndex = 282
        Me.btnRapidTestAll.Text = "Rapid"
        Me.btnRapidTestAll.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnRapidTestAll.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'RadioChekingTypeNromal
        '
        Me.RadioChekingTypeNromal.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioChekingTypeNromal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.RadioChekingTypeNromal.Location = New System.Drawing.Point(156, 119)
        Me.RadioChekingTypeNromal.Name = "RadioChekingTypeNromal"
        Me.RadioChekingTypeNromal.Size = New System.Drawing.Size(75, 20)
        Me.RadioChekingTypeNromal.TabIndex = 2
        Me.RadioChekingTypeNromal.TabStop = True
        Me.RadioChekingTypeNromal.Text = "NORMAL"
        Me.RadioChekingTypeNromal.UseVisualStyleBackColor = True
        '
        'RadioChekingTypeFull
        '
        Me.RadioChekingTypeFull.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioChekingTypeFull.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioChekingTypeFull.Location = New System.Drawing.Point(44, 119)
        Me.RadioChekingTypeFull.Name = "RadioChekingTypeFull"
        Me.RadioChekingTypeFull.Size = New System.Drawing.Size(65, 20)
        Me.RadioChekingTypeFull.TabIndex = 1
        Me.RadioChekingTypeFull.TabStop = True
        Me.RadioChekingTypeFull.Text = "Full"
        Me.RadioChekingTypeFull.UseVisualStyleBackColor = True
        '
        'RadioChekingTypeRapid
        '
        Me.RadioChekingTypeRapid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RadioChekingTypeRapid.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioChekingTypeRapid.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioChekingTypeRapid.Location = New System.Drawing.Point(93, 119)
        Me.RadioChekingTypeRapid.Name = "RadioChekingTypeRapid"
        Me.RadioChekingTypeRapid.Size = New System.Drawing.Size(67, 20)
        Me.RadioChekingTypeRapid.TabIndex = 0
        Me.RadioChekingTypeRapid.Text = "Rapid"
        Me.RadioChekingTypeRapid.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.RadioChekingTypeRapid.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnRapidTestSelected)
        Me.Panel1.Controls.Add(Me.PicIP)
        Me.Panel1.Controls.Add(Me.Picchecked)
        Me.Panel1.Controls.Add(Me.picForceHTTPSWarning)
        Me.Panel1.Controls.Add(Me.btnRapidTestAll)
        Me.Panel1.Controls.Add(Me.picFullTest)
        Me.Panel1.Controls.Add(Me.PicElitePlus)
        Me.Panel1.Controls.Add(Me.PicRecycle)
        Me.Panel1.Controls.Add(Me.PicDislike)
        Me.Panel1.Controls.Add(Me.PicSelected)
        Me.Panel1.Controls.Add(Me.PicElite)
        Me.Panel1.Controls.Add(Me.picRapidTest)
        Me.Panel1.Controls.Add(Me.PicAnonymous)
        Me.Panel1.Controls.Add(Me.picNormalTest)
        Me.Panel1.Controls.Add(Me.lblTips)
        Me.Panel1.Controls.Add(Me.PicTransparent)
        Me.Panel1.Controls.Add(Me.RadioChekingTypeNromal)
        Me.Panel1.Controls.Add(Me.PicAnonymityUnknown)
        Me.Panel1.Controls.Add(Me.RadioChekingTypeFull)
        Me.Panel1.Controls.Add(Me.RadioChekingTypeRapid)
        Me.Panel1.Controls.Add(Me.PicAnony)
        Me.Panel1.Controls.Add(Me.PanelWatchingClipboardHolder)
        Me.Panel1.Controls.Add(Me.lblProxyAddress)
        Me.Panel1.Controls.Add(Me.proxyPort)
        Me.Panel1.Controls.Add(Me.LabelX7)
        Me.Panel1.Controls.Add(Me.PicHelp)
        Me.Panel1.Controls.Add(Me.txtProxy)
        Me.Panel1.Controls.Add(Me.PicFiddlerStart)
        Me.Panel1.Controls.Add(Me.btnCheckAnonymity)
        Me.Panel1.Controls.Add(Me.CheckByPassForLocal)
        Me.Panel1.Controls.Add(Me.PicFiddlerStop)
        Me.Panel1.Controls.Add(Me.PicUpdate)
        Me.Panel1.Controls.Add(Me.PicRestore)
        Me.Panel1.Controls.Add(Me.PicBackup)
        Me.Panel1.Controls.Add(Me.picPlus)
        Me.Panel1.Controls.Add(Me.PicCollapse)
        Me.Panel1.Controls.Add(Me.PicExpand)
        Me.Panel1.Controls.Add(Me.PicCopy)
        Me.Panel1.Controls.Add(Me.PicNotFav)
        Me.Panel1.Controls.Add(Me.PicFav)
        Me.Panel1.Controls.Add(Me.PicNotOK)
        Me.Panel1.Controls.Add(Me.PicOk)
        Me.Panel1.Controls.Add(Me.FlagsOcx1)
        Me.Panel1.Controls.Add(Me.CircularProgress1)
        Me.Panel1.Controls.Add(Me.CheckUseProxy)
        Me.Panel1.Location = New System.Drawing.Point(16, 232)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(571, 379)
        Me.Panel1.TabIndex = 204
        Me.Panel1.Visible = False
        '
        'PicIP
        '
        Me.PicIP.Image = CType(resources.GetObject("PicIP.Image"), System.Drawing.Image)
        Me.PicIP.Location = New System.Drawing.Point(267, 3)
        Me.PicIP.Name = "PicIP"
        Me.PicIP.Size = New System.Drawing.Size(16, 16)
        Me.PicIP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicIP.TabIndex = 324
        Me.PicIP.TabStop = False
        '
        'Picchecked
        '
        Me.Picchecked.Image = CType(resources.GetObject("Picchecked.Image"), System.Drawing.Image)
        Me.Picchecked.Location = New System.Drawing.Point(276, 103)
        Me.Picchecked.Name = "Picchecked"
        Me.Picchecked.Size = New System.Drawing.Size(16, 16)
        Me.Picchecked.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picchecked.TabIndex = 323
        Me.Picchecked.TabStop = False
        '
        'picForceHTTPSWarning
        '
        Me.picForceHTTPSWarning.Image = CType(resources.GetObject("picForceHTTPSWarning.Image"), System.Drawing.Image)
        Me.picForceHTTPSWarning.Location = New System.Drawing.Point(246, 101)
        Me.picForceHTTPSWarning.Name = "picForceHTTPSWarning"
        Me.picForceHTTPSWarning.Size = New System.Drawing.Size(24, 24)
        Me.picForceHTTPSWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picForceHTTPSWarning.TabIndex = 322
        Me.picForceHTTPSWarning.TabStop = False
        '
        'picFullTest
        '
        Me.picFullTest.Image = CType(resources.GetObject("picFullTest.Image"), System.Drawing.Image)
        Me.picFullTest.Location = New System.Drawing.Point(196, 48)
        Me.picFullTest.Name = "picFullTest"
        Me.picFullTest.Size = New System.Drawing.Size(16, 16)
        Me.picFullTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picFullTest.TabIndex = 299
        Me.picFullTest.TabStop = False
        '
        'PicElitePlus
        '
        Me.PicElitePlus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicElitePlus.Image = CType(resources.GetObject("PicElitePlus.Image"), System.Drawing.Image)
        Me.PicElitePlus.Location = New System.Drawing.Point(135, 71)
        Me.PicElitePlus.Name = "PicElitePlus"
        Me.PicElitePlus.Size = New System.Drawing.Size(16, 16)
        Me.PicElitePlus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicElitePlus.TabIndex = 248
        Me.PicElitePlus.TabStop = False
        '
        'PicRecycle
        '
        Me.PicRecycle.Image = CType(resources.GetObject("PicRecycle.Image"), System.Drawing.Image)
        Me.PicRecycle.Location = New System.Drawing.Point(135, 48)
        Me.PicRecycle.Name = "PicRecycle"
        Me.PicRecycle.Size = New System.Drawing.Size(16, 16)
        Me.PicRecycle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicRecycle.TabIndex = 298
        Me.PicRecycle.TabStop = False
        '
        'PicDislike
        '
        Me.PicDislike.Image = CType(resources.GetObject("PicDislike.Image"), System.Drawing.Image)
        Me.PicDislike.Location = New System.Drawing.Point(114, 48)
        Me.PicDislike.Name = "PicDislike"
        Me.PicDislike.Size = New System.Drawing.Size(18, 18)
        Me.PicDislike.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicDislike.TabIndex = 297
        Me.PicDislike.TabStop = False
        '
        'PicSelected
        '
        Me.PicSelected.Image = CType(resources.GetObject("PicSelected.Image"), System.Drawing.Image)
        Me.PicSelected.Location = New System.Drawing.Point(93, 48)
        Me.PicSelected.Name = "PicSelected"
        Me.PicSelected.Size = New System.Drawing.Size(16, 16)
        Me.PicSelected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicSelected.TabIndex = 296
        Me.PicSelected.TabStop = False
        '
        'PicElite
        '
        Me.PicElite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicElite.Image = CType(resources.GetObject("PicElite.Image"), System.Drawing.Image)
        Me.PicElite.Location = New System.Drawing.Point(151, 71)
        Me.PicElite.Name = "PicElite"
        Me.PicElite.Size = New System.Drawing.Size(16, 16)
        Me.PicElite.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicElite.TabIndex = 240
        Me.PicElite.TabStop = False
        '
        'picRapidTest
        '
        Me.picRapidTest.Image = CType(resources.GetObject("picRapidTest.Image"), System.Drawing.Image)
        Me.picRapidTest.Location = New System.Drawing.Point(175, 48)
        Me.picRapidTest.Name = "picRapidTest"
        Me.picRapidTest.Size = New System.Drawing.Size(16, 16)
        Me.picRapidTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picRapidTest.TabIndex = 295
        Me.picRapidTest.TabStop = False
        '
        'PicAnonymous
        '
        Me.PicAnonymous.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicAnonymous.Image = CType(resources.GetObject("PicAnonymous.Image"), System.Drawing.Image)
        Me.PicAnonymous.Location = New System.Drawing.Point(167, 71)
        Me.PicAnonymous.Name = "PicAnonymous"
        Me.PicAnonymous.Size = New System.Drawing.Size(16, 16)
        Me.PicAnonymous.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicAnonymous.TabIndex = 241
        Me.PicAnonymous.TabStop = False
        '
        'picNormalTest
        '
        Me.picNormalTest.Image = CType(resources.GetObject("picNormalTest.Image"), System.Drawing.Image)
        Me.picNormalTest.Location = New System.Drawing.Point(156, 48)
        Me.picNormalTest.Name = "picNormalTest"
        Me.picNormalTest.Size = New System.Drawing.Size(16, 16)
        Me.picNormalTest.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picNormalTest.TabIndex = 294
        Me.picNormalTest.TabStop = False
        '
        'lblTips
        '
        Me.lblTips.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTips.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTips.Location = New System.Drawing.Point(6, 119)
        Me.lblTips.Name = "lblTips"
        Me.lblTips.PaddingBottom = 5
        Me.lblTips.PaddingLeft = 5
        Me.lblTips.PaddingRight = 5
        Me.lblTips.PaddingTop = 5
        Me.lblTips.Size = New System.Drawing.Size(37, 18)
        Me.lblTips.TabIndex = 263
        Me.lblTips.Text = "Tips:"
        Me.lblTips.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.lblTips.WordWrap = True
        '
        'PicTransparent
        '
        Me.PicTransparent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicTransparent.Image = CType(resources.GetObject("PicTransparent.Image"), System.Drawing.Image)
        Me.PicTransparent.Location = New System.Drawing.Point(180, 70)
        Me.PicTransparent.Name = "PicTransparent"
        Me.PicTransparent.Size = New System.Drawing.Size(16, 16)
        Me.PicTransparent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicTransparent.TabIndex = 242
        Me.PicTransparent.TabStop = False
        '
        'PicAnonymityUnknown
        '
        Me.PicAnonymityUnknown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PicAnonymityUnknown.Image = CType(resources.GetObject("PicAnonymityUnknown.Image"), System.Drawing.Image)
        Me.PicAnonymityUnknown.Location = New System.Drawing.Point(197, 71)
        Me.PicAnonymityUnknown.Name = "PicAnonymityUnknown"
        Me.PicAnonymityUnknown.Size = New System.Drawing.Size(16, 16)
        Me.PicAnonymityUnknown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicAnonymityUnknown.TabIndex = 246
        Me.PicAnonymityUnknown.TabStop = False
        '
        'PicAnony
        '
        Me.PicAnony.Image = CType(resources.GetObject("PicAnony.Image"), System.Drawing.Image)
        Me.PicAnony.Location = New System.Drawing.Point(215, 50)
        Me.PicAnony.Name = "PicAnony"
        Me.PicAnony.Size = New System.Drawing.Size(16, 16)
        Me.PicAnony.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicAnony.TabIndex = 283
        Me.PicAnony.TabStop = False
        '
        'PanelWatchingClipboardHolder
        '
        Me.PanelWatchingClipboardHolder.Controls.Add(Me.PanelWatchingClipboard)
        Me.PanelWatchingClipboardHolder.Location = New System.Drawing.Point(3, 170)
        Me.PanelWatchingClipboardHolder.Name = "PanelWatchingClipboardHolder"
        Me.PanelWatchingClipboardHolder.Size = New System.Drawing.Size(428, 191)
        Me.PanelWatchingClipboardHolder.TabIndex = 282
        '
        'PanelWatchingClipboard
        '
        Me.PanelWatchingClipboard.Controls.Add(Me.PanelWatchingClipboardControls)
        Me.PanelWatchingClipboard.Location = New System.Drawing.Point(3, 3)
        Me.PanelWatchingClipboard.Name = "PanelWatchingClipboard"
        Me.PanelWatchingClipboard.Size = New System.Drawing.Size(391, 185)
        Me.PanelWatchingClipboard.TabIndex = 281
        '
        'PanelWatchingClipboardControls
        '
        Me.PanelWatchingClipboardControls.Controls.Add(Me.lblClipboardProxyType)
        Me.PanelWatchingClipboardControls.Controls.Add(Me.ComboClipboardProxyType)
        Me.PanelWatchingClipboardControls.Controls.Add(Me.WatchingClipboardClose)
        Me.PanelWatchingClipboardControls.Controls.Add(Me.WatchingClipboardContent)
        Me.PanelWatchingClipboardControls.Controls.Add(Me.CircularProgressWatchingClipboard)
        Me.PanelWatchingClipboardControls.Location = New System.Drawing.Point(0, 0)
        Me.PanelWatchingClipboardControls.Name = "PanelWatchingClipboardControls"
        Me.PanelWatchingClipboardControls.Padding = New System.Windows.Forms.Padding(5)
        Me.PanelWatchingClipboardControls.Size = New System.Drawing.Size(377, 182)
        Me.PanelWatchingClipboardControls.TabIndex = 282
        '
        'lblClipboardProxyType
        '
        Me.lblClipboardProxyType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClipboardProxyType.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblClipboardProxyType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblClipboardProxyType.Location = New System.Drawing.Point(8, 104)
        Me.lblClipboardProxyType.Name = "lblClipboardProxyType"
        Me.lblClipboardProxyType.Size = New System.Drawing.Size(207, 22)
        Me.lblClipboardProxyType.TabIndex = 269
        Me.lblClipboardProxyType.Text = "Proxy Type:"
        Me.lblClipboardProxyType.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblClipboardProxyType.WordWrap = True
        '
        'ComboClipboardProxyType
        '
        Me.ComboClipboardProxyType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboClipboardProxyType.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboClipboardProxyType.DisplayMember = "Text"
        Me.ComboClipboardProxyType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboClipboardProxyType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboClipboardProxyType.DropDownWidth = 150
        Me.ComboClipboardProxyType.FocusCuesEnabled = False
        Me.ComboClipboardProxyType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboClipboardProxyType.FormattingEnabled = True
        Me.ComboClipboardProxyType.ItemHeight = 16
        Me.ComboClipboardProxyType.Location = New System.Drawing.Point(217, 104)
        Me.ComboClipboardProxyType.Name = "ComboClipboardProxyType"
        Me.ComboClipboardProxyType.Size = New System.Drawing.Size(152, 22)
        Me.ComboClipboardProxyType.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboClipboardProxyType.TabIndex = 268
        '
        'WatchingClipboardClose
        '
        Me.WatchingClipboardClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.WatchingClipboardClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WatchingClipboardClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WatchingClipboardClose.Image = CType(resources.GetObject("WatchingClipboardClose.Image"), System.Drawing.Image)
        Me.WatchingClipboardClose.Location = New System.Drawing.Point(64, 132)
        Me.WatchingClipboardClose.Name = "WatchingClipboardClose"
        Me.WatchingClipboardClose.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.WatchingClipboardClose.Size = New System.Drawing.Size(305, 42)
        Me.WatchingClipboardClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.WatchingClipboardClose.TabIndex = 267
        Me.WatchingClipboardClose.Text = "STOP detecting proxies from clipboard"
        Me.WatchingClipboardClose.TextColor = System.Drawing.Color.Maroon
        '
        'WatchingClipboardContent
        '
        Me.WatchingClipboardContent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WatchingClipboardContent.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.WatchingClipboardContent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WatchingClipboardContent.Location = New System.Drawing.Point(8, 8)
        Me.WatchingClipboardContent.Name = "WatchingClipboardContent"
        Me.WatchingClipboardContent.PaddingBottom = 5
        Me.WatchingClipboardContent.PaddingLeft = 5
        Me.WatchingClipboardContent.PaddingRight = 5
        Me.WatchingClipboardContent.Size = New System.Drawing.Size(361, 90)
        Me.WatchingClipboardContent.TabIndex = 266
        Me.WatchingClipboardContent.Text = "Tips:"
        Me.WatchingClipboardContent.WordWrap = True
        '
        'CircularProgressWatchingClipboard
        '
        Me.CircularProgressWatchingClipboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CircularProgressWatchingClipboard.BackgroundStyle.BorderBottomWidth = 1
        Me.CircularProgressWatchingClipboard.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.CircularProgressWatchingClipboard.BackgroundStyle.BorderLeftWidth = 1
        Me.CircularProgressWatchingClipboard.BackgroundStyle.BorderRightWidth = 1
        Me.CircularProgressWatchingClipboard.BackgroundStyle.BorderTopWidth = 1
        Me.CircularProgressWatchingClipboard.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CircularProgressWatchingClipboard.FocusCuesEnabled = False
        Me.CircularProgressWatchingClipboard.Location = New System.Drawing.Point(5, 132)
        Me.CircularProgressWatchingClipboard.Name = "CircularProgressWatchingClipboard"
        Me.CircularProgressWatchingClipboard.ProgressBarType = DevComponents.DotNetBar.eCircularProgressType.Dot
        Me.CircularProgressWatchingClipboard.ProgressColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CircularProgressWatchingClipboard.Size = New System.Drawing.Size(53, 42)
        Me.CircularProgressWatchingClipboard.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP
        Me.CircularProgressWatchingClipboard.TabIndex = 209
        Me.CircularProgressWatchingClipboard.Value = 100
        '
        'lblProxyAddress
        '
        Me.lblProxyAddress.AutoSize = True
        Me.lblProxyAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblProxyAddress.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblProxyAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyAddress.Location = New System.Drawing.Point(3, 76)
        Me.lblProxyAddress.Name = "lblProxyAddress"
        Me.lblProxyAddress.Size = New System.Drawing.Size(74, 15)
        Me.lblProxyAddress.TabIndex = 33
        Me.lblProxyAddress.Text = "Proxy Address"
        '
        'proxyPort
        '
        Me.proxyPort.BackgroundStyle.Class = "DateTimeInputBackground"
        Me.proxyPort.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.proxyPort.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.proxyPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.proxyPort.Location = New System.Drawing.Point(70, 93)
        Me.proxyPort.MaxValue = 65535
        Me.proxyPort.MinValue = 0
        Me.proxyPort.MouseWheelValueChangeEnabled = False
        Me.proxyPort.Name = "proxyPort"
        Me.proxyPort.ShowUpDown = True
        Me.proxyPort.Size = New System.Drawing.Size(50, 20)
        Me.proxyPort.TabIndex = 34
        Me.proxyPort.Visible = False
        '
        'LabelX7
        '
        Me.LabelX7.AutoSize = True
        Me.LabelX7.BackColor = System.Drawing.Color.Transparent
        Me.LabelX7.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX7.Location = New System.Drawing.Point(83, 76)
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.Size = New System.Drawing.Size(23, 15)
        Me.LabelX7.TabIndex = 35
        Me.LabelX7.Text = "Port"
        Me.LabelX7.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'PicHelp
        '
        Me.PicHelp.Image = CType(resources.GetObject("PicHelp.Image"), System.Drawing.Image)
        Me.PicHelp.Location = New System.Drawing.Point(165, 26)
        Me.PicHelp.Name = "PicHelp"
        Me.PicHelp.Size = New System.Drawing.Size(16, 16)
        Me.PicHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicHelp.TabIndex = 274
        Me.PicHelp.TabStop = False
        '
        'txtProxy
        '
        Me.txtProxy.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtProxy.Border.Class = "TextBoxBorder"
        Me.txtProxy.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtProxy.FocusHighlightEnabled = True
        Me.txtProxy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProxy.ForeColor = System.Drawing.Color.Black
        Me.txtProxy.Location = New System.Drawing.Point(3, 93)
        Me.txtProxy.Name = "txtProxy"
        Me.txtProxy.Size = New System.Drawing.Size(60, 20)
        Me.txtProxy.TabIndex = 30
        Me.txtProxy.Visible = False
        '
        'PicFiddlerStart
        '
        Me.PicFiddlerStart.Image = CType(resources.GetObject("PicFiddlerStart.Image"), System.Drawing.Image)
        Me.PicFiddlerStart.Location = New System.Drawing.Point(243, 3)
        Me.PicFiddlerStart.Name = "PicFiddlerStart"
        Me.PicFiddlerStart.Size = New System.Drawing.Size(16, 16)
        Me.PicFiddlerStart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicFiddlerStart.TabIndex = 273
        Me.PicFiddlerStart.TabStop = False
        '
        'btnCheckAnonymity
        '
        Me.btnCheckAnonymity.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCheckAnonymity.ColorTable = DevComponents.DotNetBar.eButtonColor.Office2007WithBackground
        Me.btnCheckAnonymity.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckAnonymity.ImageFixedSize = New System.Drawing.Size(16, 16)
        Me.btnCheckAnonymity.Location = New System.Drawing.Point(122, 93)
        Me.btnCheckAnonymity.Name = "btnCheckAnonymity"
        Me.btnCheckAnonymity.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnCheckAnonymity.Size = New System.Drawing.Size(105, 20)
        Me.btnCheckAnonymity.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCheckAnonymity.TabIndex = 31
        Me.btnCheckAnonymity.Text = "Check Anonymity"
        Me.btnCheckAnonymity.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnCheckAnonymity.Visible = False
        '
        'CheckByPassForLocal
        '
        Me.CheckByPassForLocal.AutoSize = True
        Me.CheckByPassForLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckByPassForLocal.Location = New System.Drawing.Point(2, 29)
        Me.CheckByPassForLocal.Name = "CheckByPassForLocal"
        Me.CheckByPassForLocal.Size = New System.Drawing.Size(85, 17)
        Me.CheckByPassForLocal.TabIndex = 17
        Me.CheckByPassForLocal.Text = "Bypass local"
        '
        'PicFiddlerStop
        '
        Me.PicFiddlerStop.Image = CType(resources.GetObject("PicFiddlerStop.Image"), System.Drawing.Image)
        Me.PicFiddlerStop.Location = New System.Drawing.Point(223, 3)
        Me.PicFiddlerStop.Name = "PicFiddlerStop"
        Me.PicFiddlerStop.Size = New System.Drawing.Size(16, 16)
        Me.PicFiddlerStop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicFiddlerStop.TabIndex = 272
        Me.PicFiddlerStop.TabStop = False
        '
        'PicUpdate
        '
        Me.PicUpdate.Image = CType(resources.GetObject("PicUpdate.Image"), System.Drawing.Image)
        Me.PicUpdate.Location = New System.Drawing.Point(202, 3)
        Me.PicUpdate.Name = "PicUpdate"
        Me.PicUpdate.Size = New System.Drawing.Size(16, 16)
        Me.PicUpdate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicUpdate.TabIndex = 271
        Me.PicUpdate.TabStop = False
        '
        'PicRestore
        '
        Me.PicRestore.Image = CType(resources.GetObject("PicRestore.Image"), System.Drawing.Image)
        Me.PicRestore.Location = New System.Drawing.Point(182, 3)
        Me.PicRestore.Name = "PicRestore"
        Me.PicRestore.Size = New System.Drawing.Size(16, 16)
        Me.PicRestore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicRestore.TabIndex = 270
        Me.PicRestore.TabStop = False
        '
        'PicBackup
        '
        Me.PicBackup.Image = CType(resources.GetObject("PicBackup.Image"), System.Drawing.Image)
        Me.PicBackup.Location = New System.Drawing.Point(163, 3)
        Me.PicBackup.Name = "PicBackup"
        Me.PicBackup.Size = New System.Drawing.Size(16, 16)
        Me.PicBackup.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicBackup.TabIndex = 269
        Me.PicBackup.TabStop = False
        '
        'picPlus
        '
        Me.picPlus.Image = CType(resources.GetObject("picPlus.Image"), System.Drawing.Image)
        Me.picPlus.Location = New System.Drawing.Point(205, 26)
        Me.picPlus.Name = "picPlus"
        Me.picPlus.Size = New System.Drawing.Size(16, 16)
        Me.picPlus.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picPlus.TabIndex = 268
        Me.picPlus.TabStop = False
        '
        'PicCollapse
        '
        Me.PicCollapse.Image = CType(resources.GetObject("PicCollapse.Image"), System.Drawing.Image)
        Me.PicCollapse.Location = New System.Drawing.Point(110, 29)
        Me.PicCollapse.Name = "PicCollapse"
        Me.PicCollapse.Size = New System.Drawing.Size(13, 13)
        Me.PicCollapse.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicCollapse.TabIndex = 267
        Me.PicCollapse.TabStop = False
        '
        'PicExpand
        '
        Me.PicExpand.Image = CType(resources.GetObject("PicExpand.Image"), System.Drawing.Image)
        Me.PicExpand.Location = New System.Drawing.Point(93, 29)
        Me.PicExpand.Name = "PicExpand"
        Me.PicExpand.Size = New System.Drawing.Size(13, 13)
        Me.PicExpand.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicExpand.TabIndex = 266
        Me.PicExpand.TabStop = False
        '
        'PicCopy
        '
        Me.PicCopy.Image = CType(resources.GetObject("PicCopy.Image"), System.Drawing.Image)
        Me.PicCopy.Location = New System.Drawing.Point(184, 26)
        Me.PicCopy.Name = "PicCopy"
        Me.PicCopy.Size = New System.Drawing.Size(16, 16)
        Me.PicCopy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicCopy.TabIndex = 265
        Me.PicCopy.TabStop = False
        '
        'PicNotFav
        '
        Me.PicNotFav.Image = CType(resources.GetObject("PicNotFav.Image"), System.Drawing.Image)
        Me.PicNotFav.Location = New System.Drawing.Point(145, 26)
        Me.PicNotFav.Name = "PicNotFav"
        Me.PicNotFav.Size = New System.Drawing.Size(16, 16)
        Me.PicNotFav.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicNotFav.TabIndex = 241
        Me.PicNotFav.TabStop = False
        '
        'PicFav
        '
        Me.PicFav.Image = CType(resources.GetObject("PicFav.Image"), System.Drawing.Image)
        Me.PicFav.Location = New System.Drawing.Point(125, 26)
        Me.PicFav.Name = "PicFav"
        Me.PicFav.Size = New System.Drawing.Size(16, 16)
        Me.PicFav.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicFav.TabIndex = 240
        Me.PicFav.TabStop = False
        '
        'PicNotOK
        '
        Me.PicNotOK.Image = CType(resources.GetObject("PicNotOK.Image"), System.Drawing.Image)
        Me.PicNotOK.Location = New System.Drawing.Point(142, 3)
        Me.PicNotOK.Name = "PicNotOK"
        Me.PicNotOK.Size = New System.Drawing.Size(16, 16)
        Me.PicNotOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicNotOK.TabIndex = 239
        Me.PicNotOK.TabStop = False
        '
        'PicOk
        '
        Me.PicOk.Image = CType(resources.GetObject("PicOk.Image"), System.Drawing.Image)
        Me.PicOk.Location = New System.Drawing.Point(122, 3)
        Me.PicOk.Name = "PicOk"
        Me.PicOk.Size = New System.Drawing.Size(16, 16)
        Me.PicOk.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicOk.TabIndex = 238
        Me.PicOk.TabStop = False
        '
        'FlagsOcx1
        '
        Me.FlagsOcx1.BackgroundImage = CType(resources.GetObject("FlagsOcx1.BackgroundImage"), System.Drawing.Image)
        Me.FlagsOcx1.Location = New System.Drawing.Point(83, 3)
        Me.FlagsOcx1.Name = "FlagsOcx1"
        Me.FlagsOcx1.Size = New System.Drawing.Size(33, 22)
        Me.FlagsOcx1.TabIndex = 237
        '
        'CircularProgress1
        '
        Me.CircularProgress1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CircularProgress1.FocusCuesEnabled = False
        Me.CircularProgress1.Location = New System.Drawing.Point(39, 52)
        Me.CircularProgress1.Name = "CircularProgress1"
        Me.CircularProgress1.ProgressBarType = DevComponents.DotNetBar.eCircularProgressType.Dot
        Me.CircularProgress1.ProgressColor = System.Drawing.Color.Gray
        Me.CircularProgress1.Size = New System.Drawing.Size(24, 23)
        Me.CircularProgress1.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP
        Me.CircularProgress1.TabIndex = 206
        Me.CircularProgress1.Value = 100
        Me.CircularProgress1.Visible = False
        '
        'CheckUseProxy
        '
        Me.CheckUseProxy.AutoSize = True
        Me.CheckUseProxy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckUseProxy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.CheckUseProxy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckUseProxy.Location = New System.Drawing.Point(3, 6)
        Me.CheckUseProxy.Name = "CheckUseProxy"
        Me.CheckUseProxy.Size = New System.Drawing.Size(74, 17)
        Me.CheckUseProxy.TabIndex = 14
        Me.CheckUseProxy.Text = "Use Proxy"
        '
        'PanelEx5
        '
        Me.PanelEx5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelEx5.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx5.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx5.Controls.Add(Me.lblElitePlus)
        Me.PanelEx5.Controls.Add(Me.btnOpenLANSettings)
        Me.PanelEx5.Controls.Add(Me.lblElite)
        Me.PanelEx5.Controls.Add(Me.lblAnonymous)
        Me.PanelEx5.Controls.Add(Me.lblTransparent)
        Me.PanelEx5.Controls.Add(Me.lblUnknown)
        Me.PanelEx5.Controls.Add(Me.VirtualSuperGridX1)
        Me.PanelEx5.Controls.Add(Me.Bar2)
        Me.PanelEx5.Location = New System.Drawing.Point(3, 151)
        Me.PanelEx5.Name = "PanelEx5"
        Me.PanelEx5.Padding = New System.Windows.Forms.Padding(1)
        Me.PanelEx5.Size = New System.Drawing.Size(630, 590)
        Me.PanelEx5.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx5.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx5.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx5.Style.BorderColor.Color = System.Drawing.Color.Silver
        Me.PanelEx5.Style.CornerDiameter = 0
        Me.PanelEx5.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx5.Style.GradientAngle = 90
        Me.PanelEx5.TabIndex = 2
        Me.PanelEx5.Text = "3   dock fill (ExpandableSplitter   expandablecontrolu 1 dock bottom yap)"
        '
        'lblElitePlus
        '
        Me.lblElitePlus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblElitePlus.BackColor = System.Drawing.Color.Transparent
        Me.lblElitePlus.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblElitePlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElitePlus.Location = New System.Drawing.Point(3, 560)
        Me.lblElitePlus.Name = "lblElitePlus"
        Me.lblElitePlus.Size = New System.Drawing.Size(49, 27)
        Me.lblElitePlus.TabIndex = 249
        Me.lblElitePlus.Text = "Elite+"
        '
        'btnOpenLANSettings
        '
        Me.btnOpenLANSettings.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOpenLANSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenLANSettings.ColorTable = DevComponents.DotNetBar.eButtonColor.Magenta
        Me.btnOpenLANSettings.FocusCuesEnabled = False
        Me.btnOpenLANSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenLANSettings.Image = CType(resources.GetObject("btnOpenLANSettings.Image"), System.Drawing.Image)
        Me.btnOpenLANSettings.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnOpenLANSettings.Location = New System.Drawing.Point(474, 560)
        Me.btnOpenLANSettings.Name = "btnOpenLANSettings"
        Me.btnOpenLANSettings.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnOpenLANSettings.Size = New System.Drawing.Size(152, 26)
        Me.btnOpenLANSettings.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnOpenLANSettings.TabIndex = 234
        Me.btnOpenLANSettings.Text = "System Proxy Settings"
        Me.btnOpenLANSettings.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        Me.btnOpenLANSettings.Tooltip = "Open Internet Properties / LAN Settings"
        '
        'lblElite
        '
        Me.lblElite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblElite.BackColor = System.Drawing.Color.Transparent
        Me.lblElite.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblElite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElite.Location = New System.Drawing.Point(57, 560)
        Me.lblElite.Name = "lblElite"
        Me.lblElite.Size = New System.Drawing.Size(43, 26)
        Me.lblElite.TabIndex = 243
        Me.lblElite.Text = "Elite"
        '
        'lblAnonymous
        '
        Me.lblAnonymous.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAnonymous.BackColor = System.Drawing.Color.Transparent
        Me.lblAnonymous.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAnonymous.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnonymous.Location = New System.Drawing.Point(106, 560)
        Me.lblAnonymous.Name = "lblAnonymous"
        Me.lblAnonymous.Size = New System.Drawing.Size(81, 26)
        Me.lblAnonymous.TabIndex = 244
        Me.lblAnonymous.Text = "Anonymous"
        '
        'lblTransparent
        '
        Me.lblTransparent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTransparent.BackColor = System.Drawing.Color.Transparent
        Me.lblTransparent.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTransparent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransparent.Location = New System.Drawing.Point(192, 560)
        Me.lblTransparent.Name = "lblTransparent"
        Me.lblTransparent.Size = New System.Drawing.Size(82, 26)
        Me.lblTransparent.TabIndex = 245
        Me.lblTransparent.Text = "Transparent"
        '
        'lblUnknown
        '
        Me.lblUnknown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblUnknown.BackColor = System.Drawing.Color.Transparent
        Me.lblUnknown.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUnknown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnknown.Location = New System.Drawing.Point(280, 560)
        Me.lblUnknown.Name = "lblUnknown"
        Me.lblUnknown.Size = New System.Drawing.Size(80, 26)
        Me.lblUnknown.TabIndex = 247
        Me.lblUnknown.Text = "Unknown"
        '
        'VirtualSuperGridX1
        '
        Me.VirtualSuperGridX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VirtualSuperGridX1.BackColor = System.Drawing.Color.White
        Me.VirtualSuperGridX1.FilterExprColors.SysFunction = System.Drawing.Color.DarkRed
        Me.VirtualSuperGridX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VirtualSuperGridX1.ForeColor = System.Drawing.Color.Black
        Me.VirtualSuperGridX1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.VirtualSuperGridX1.Location = New System.Drawing.Point(1, 37)
        Me.VirtualSuperGridX1.Name = "VirtualSuperGridX1"
        Me.VirtualSuperGridX1.PrimaryGrid.VirtualMode = True
        Me.VirtualSuperGridX1.Size = New System.Drawing.Size(628, 520)
        Me.VirtualSuperGridX1.TabIndex = 193
        Me.VirtualSuperGridX1.Text = "VirtualSuperGridX1"
        '
        'Bar2
        '
        Me.Bar2.AccessibleDescription = "Bar1 (BarTopMenu)"
        Me.Bar2.AccessibleName = "Bar1"
        Me.Bar2.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.Bar2.AntiAlias = True
        Me.Bar2.CanAutoHide = False
        Me.Bar2.CanCustomize = False
        Me.Bar2.CanMove = False
        Me.Bar2.CanReorderTabs = False
        Me.Bar2.CanUndock = False
        Me.Bar2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Bar2.FadeEffect = True
        Me.Bar2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Bar2.Items.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem1, Me.ButtonItem2, Me.ButtonItem3, Me.ButtonItem4, Me.ButtonItem5, Me.ButtonItem6, Me.ButtonItem7, Me.btnExportList})
        Me.Bar2.ItemSpacing = 1
        Me.Bar2.Location = New System.Drawing.Point(1, 1)
        Me.Bar2.Name = "Bar2"
        Me.Bar2.PaddingBottom = 4
        Me.Bar2.PaddingTop = 2
        Me.Bar2.Size = New System.Drawing.Size(628, 29)
        Me.Bar2.Stretch = True
        Me.Bar2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.Bar2.TabIndex = 258
        Me.Bar2.TabStop = False
        Me.Bar2.Text = "Bar1"
        '
        'ButtonItem1
        '
        Me.ButtonItem1.Name = "ButtonItem1"
        Me.ButtonItem1.Text = "------"
        '
        'ButtonItem2
        '
        Me.ButtonItem2.Name = "ButtonItem2"
        Me.ButtonItem2.Text = "------"
        '
        'ButtonItem3
        '
        Me.ButtonItem3.Name = "ButtonItem3"
        Me.ButtonItem3.Text = "------"
        '
        'ButtonItem4
        '
        Me.ButtonItem4.Name = "ButtonItem4"
        Me.ButtonItem4.Text = "------"
        '
        'ButtonItem5
        '
        Me.ButtonItem5.Name = "ButtonItem5"
        Me.ButtonItem5.Text = "------"
        '
        'ButtonItem6
        '
        Me.ButtonItem6.Name = "ButtonItem6"
        Me.ButtonItem6.Text = "------"
        '
        'ButtonItem7
        '
        Me.ButtonItem7.Name = "ButtonItem7"
        Me.ButtonItem7.Text = "------"
        '
        'btnExportList
        '
        Me.btnExportList.BeginGroup = True
        Me.btnExportList.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnExportList.Image = CType(resources.GetObject("btnExportList.Image"), System.Drawing.Image)
        Me.btnExportList.Name = "btnExportList"
        Me.btnExportList.Text = "Export to CSV"
        '
        'GroupFilter
        '
        Me.GroupFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupFilter.Controls.Add(Me.byAnonimityUnknown)
        Me.GroupFilter.Controls.Add(Me.byAnonimityElitePlus)
        Me.GroupFilter.Controls.Add(Me.CheckBoxFavoritesFiter)
        Me.GroupFilter.Controls.Add(Me.btnResetFilder)
        Me.GroupFilter.Controls.Add(Me.byProxyTypeSOCKS5)
        Me.GroupFilter.Controls.Add(Me.lblCountryFilter)
        Me.GroupFilter.Controls.Add(Me.ComboCountryFilter)
        Me.GroupFilter.Controls.Add(Me.byProxyTypeSocks4a)
        Me.GroupFilter.Controls.Add(Me.byAnonimityTransparent)
        Me.GroupFilter.Controls.Add(Me.byAnonimityAll)
        Me.GroupFilter.Controls.Add(Me.byAnonimityAnonymous)
        Me.GroupFilter.Controls.Add(Me.byProxyTypeSOCKS4)
        Me.GroupFilter.Controls.Add(Me.byAnonimityElite)
        Me.GroupFilter.Controls.Add(Me.byProxyTypeAll)
        Me.GroupFilter.Controls.Add(Me.byProxyTypeHTTPS)
        Me.GroupFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupFilter.Location = New System.Drawing.Point(3, 32)
        Me.GroupFilter.Name = "GroupFilter"
        Me.GroupFilter.Size = New System.Drawing.Size(630, 113)
        Me.GroupFilter.TabIndex = 278
        Me.GroupFilter.TabStop = False
        Me.GroupFilter.Text = "Proxy Filter"
        '
        'byAnonimityUnknown
        '
        Me.byAnonimityUnknown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byAnonimityUnknown.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byAnonimityUnknown.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byAnonimityUnknown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.byAnonimityUnknown.Location = New System.Drawing.Point(442, 78)
        Me.byAnonimityUnknown.Name = "byAnonimityUnknown"
        Me.byAnonimityUnknown.Size = New System.Drawing.Size(104, 30)
        Me.byAnonimityUnknown.TabIndex = 282
        Me.byAnonimityUnknown.Text = "Unknown"
        Me.byAnonimityUnknown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.byAnonimityUnknown.UseCompatibleTextRendering = True
        '
        'byAnonimityElitePlus
        '
        Me.byAnonimityElitePlus.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byAnonimityElitePlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byAnonimityElitePlus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byAnonimityElitePlus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.byAnonimityElitePlus.Location = New System.Drawing.Point(64, 79)
        Me.byAnonimityElitePlus.Name = "byAnonimityElitePlus"
        Me.byAnonimityElitePlus.Size = New System.Drawing.Size(75, 28)
        Me.byAnonimityElitePlus.TabIndex = 281
        Me.byAnonimityElitePlus.Text = "Elite+"
        Me.byAnonimityElitePlus.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.byAnonimityElitePlus.UseCompatibleTextRendering = True
        '
        'CheckBoxFavoritesFiter
        '
        Me.CheckBoxFavoritesFiter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxFavoritesFiter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxFavoritesFiter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CheckBoxFavoritesFiter.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBoxFavoritesFiter.Location = New System.Drawing.Point(333, 19)
        Me.CheckBoxFavoritesFiter.Name = "CheckBoxFavoritesFiter"
        Me.CheckBoxFavoritesFiter.Size = New System.Drawing.Size(104, 24)
        Me.CheckBoxFavoritesFiter.TabIndex = 280
        Me.CheckBoxFavoritesFiter.Text = "Favorites"
        Me.CheckBoxFavoritesFiter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CheckBoxFavoritesFiter.UseCompatibleTextRendering = True
        '
        'btnResetFilder
        '
        Me.btnResetFilder.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnResetFilder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnResetFilder.FocusCuesEnabled = False
        Me.btnResetFilder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetFilder.Image = CType(resources.GetObject("btnResetFilder.Image"), System.Drawing.Image)
        Me.btnResetFilder.ImageFixedSize = New System.Drawing.Size(12, 12)
        Me.btnResetFilder.Location = New System.Drawing.Point(542, 14)
        Me.btnResetFilder.Name = "btnResetFilder"
        Me.btnResetFilder.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnResetFilder.Size = New System.Drawing.Size(85, 23)
        Me.btnResetFilder.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnResetFilder.TabIndex = 279
        Me.btnResetFilder.Text = "Reset"
        Me.btnResetFilder.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnResetFilder.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        '
        'byProxyTypeSOCKS5
        '
        Me.byProxyTypeSOCKS5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byProxyTypeSOCKS5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byProxyTypeSOCKS5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byProxyTypeSOCKS5.Location = New System.Drawing.Point(145, 48)
        Me.byProxyTypeSOCKS5.Name = "byProxyTypeSOCKS5"
        Me.byProxyTypeSOCKS5.Size = New System.Drawing.Size(74, 29)
        Me.byProxyTypeSOCKS5.TabIndex = 278
        Me.byProxyTypeSOCKS5.Text = "SOCKS5"
        Me.byProxyTypeSOCKS5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'lblCountryFilter
        '
        Me.lblCountryFilter.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCountryFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountryFilter.Location = New System.Drawing.Point(6, 18)
        Me.lblCountryFilter.Name = "lblCountryFilter"
        Me.lblCountryFilter.Size = New System.Drawing.Size(115, 22)
        Me.lblCountryFilter.TabIndex = 217
        Me.lblCountryFilter.Text = "Proxy by Country:"
        Me.lblCountryFilter.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblCountryFilter.WordWrap = True
        '
        'ComboCountryFilter
        '
        Me.ComboCountryFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboCountryFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboCountryFilter.DisplayMember = "Text"
        Me.ComboCountryFilter.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboCountryFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboCountryFilter.DropDownWidth = 150
        Me.ComboCountryFilter.FocusCuesEnabled = False
        Me.ComboCountryFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboCountryFilter.FormattingEnabled = True
        Me.ComboCountryFilter.ItemHeight = 16
        Me.ComboCountryFilter.Location = New System.Drawing.Point(128, 19)
        Me.ComboCountryFilter.Name = "ComboCountryFilter"
        Me.ComboCountryFilter.Size = New System.Drawing.Size(191, 22)
        Me.ComboCountryFilter.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboCountryFilter.TabIndex = 216
        '
        'byProxyTypeSocks4a
        '
        Me.byProxyTypeSocks4a.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byProxyTypeSocks4a.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byProxyTypeSocks4a.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byProxyTypeSocks4a.Location = New System.Drawing.Point(221, 46)
        Me.byProxyTypeSocks4a.Name = "byProxyTypeSocks4a"
        Me.byProxyTypeSocks4a.Size = New System.Drawing.Size(80, 31)
        Me.byProxyTypeSocks4a.TabIndex = 277
        Me.byProxyTypeSocks4a.Text = "SOCKS4A"
        Me.byProxyTypeSocks4a.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'byAnonimityTransparent
        '
        Me.byAnonimityTransparent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byAnonimityTransparent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byAnonimityTransparent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byAnonimityTransparent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.byAnonimityTransparent.Location = New System.Drawing.Point(333, 78)
        Me.byAnonimityTransparent.Name = "byAnonimityTransparent"
        Me.byAnonimityTransparent.Size = New System.Drawing.Size(104, 30)
        Me.byAnonimityTransparent.TabIndex = 273
        Me.byAnonimityTransparent.Text = "Transparent"
        Me.byAnonimityTransparent.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.byAnonimityTransparent.UseCompatibleTextRendering = True
        '
        'byAnonimityAll
        '
        Me.byAnonimityAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byAnonimityAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byAnonimityAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byAnonimityAll.Location = New System.Drawing.Point(6, 83)
        Me.byAnonimityAll.Name = "byAnonimityAll"
        Me.byAnonimityAll.Size = New System.Drawing.Size(52, 24)
        Me.byAnonimityAll.TabIndex = 270
        Me.byAnonimityAll.Text = "All"
        Me.byAnonimityAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'byAnonimityAnonymous
        '
        Me.byAnonimityAnonymous.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byAnonimityAnonymous.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byAnonimityAnonymous.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byAnonimityAnonymous.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.byAnonimityAnonymous.Location = New System.Drawing.Point(221, 79)
        Me.byAnonimityAnonymous.Name = "byAnonimityAnonymous"
        Me.byAnonimityAnonymous.Size = New System.Drawing.Size(104, 29)
        Me.byAnonimityAnonymous.TabIndex = 272
        Me.byAnonimityAnonymous.Text = "Anonymous"
        Me.byAnonimityAnonymous.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.byAnonimityAnonymous.UseCompatibleTextRendering = True
        Me.byAnonimityAnonymous.UseVisualStyleBackColor = True
        '
        'byProxyTypeSOCKS4
        '
        Me.byProxyTypeSOCKS4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byProxyTypeSOCKS4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byProxyTypeSOCKS4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byProxyTypeSOCKS4.Location = New System.Drawing.Point(333, 46)
        Me.byProxyTypeSOCKS4.Name = "byProxyTypeSOCKS4"
        Me.byProxyTypeSOCKS4.Size = New System.Drawing.Size(92, 31)
        Me.byProxyTypeSOCKS4.TabIndex = 276
        Me.byProxyTypeSOCKS4.Text = "SOCKS4"
        Me.byProxyTypeSOCKS4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'byAnonimityElite
        '
        Me.byAnonimityElite.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byAnonimityElite.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byAnonimityElite.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byAnonimityElite.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.byAnonimityElite.Location = New System.Drawing.Point(145, 79)
        Me.byAnonimityElite.Name = "byAnonimityElite"
        Me.byAnonimityElite.Size = New System.Drawing.Size(68, 28)
        Me.byAnonimityElite.TabIndex = 271
        Me.byAnonimityElite.Text = "Elite"
        Me.byAnonimityElite.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.byAnonimityElite.UseCompatibleTextRendering = True
        '
        'byProxyTypeAll
        '
        Me.byProxyTypeAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byProxyTypeAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byProxyTypeAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byProxyTypeAll.Location = New System.Drawing.Point(6, 49)
        Me.byProxyTypeAll.Name = "byProxyTypeAll"
        Me.byProxyTypeAll.Size = New System.Drawing.Size(56, 28)
        Me.byProxyTypeAll.TabIndex = 274
        Me.byProxyTypeAll.Text = "All"
        Me.byProxyTypeAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'byProxyTypeHTTPS
        '
        Me.byProxyTypeHTTPS.Cursor = System.Windows.Forms.Cursors.Hand
        Me.byProxyTypeHTTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.byProxyTypeHTTPS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.byProxyTypeHTTPS.Location = New System.Drawing.Point(64, 49)
        Me.byProxyTypeHTTPS.Name = "byProxyTypeHTTPS"
        Me.byProxyTypeHTTPS.Size = New System.Drawing.Size(62, 27)
        Me.byProxyTypeHTTPS.TabIndex = 275
        Me.byProxyTypeHTTPS.Text = "HTTPS"
        Me.byProxyTypeHTTPS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'CheckBoxForceHTTPS
        '
        Me.CheckBoxForceHTTPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.CheckBoxForceHTTPS.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxForceHTTPS.CheckSignSize = New System.Drawing.Size(16, 16)
        Me.CheckBoxForceHTTPS.FocusCuesEnabled = False
        Me.CheckBoxForceHTTPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxForceHTTPS.Location = New System.Drawing.Point(638, 228)
        Me.CheckBoxForceHTTPS.Name = "CheckBoxForceHTTPS"
        Me.CheckBoxForceHTTPS.Size = New System.Drawing.Size(336, 29)
        Me.CheckBoxForceHTTPS.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CheckBoxForceHTTPS.TabIndex = 298
        Me.CheckBoxForceHTTPS.Text = "Force to HTTPS (HTTPS Everywhere)"
        Me.CheckBoxForceHTTPS.TextColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        '
        'CheckBoxUseDOH
        '
        Me.CheckBoxUseDOH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.CheckBoxUseDOH.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxUseDOH.CheckSignSize = New System.Drawing.Size(16, 16)
        Me.CheckBoxUseDOH.FocusCuesEnabled = False
        Me.CheckBoxUseDOH.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxUseDOH.Location = New System.Drawing.Point(638, 261)
        Me.CheckBoxUseDOH.Name = "CheckBoxUseDOH"
        Me.CheckBoxUseDOH.Size = New System.Drawing.Size(336, 29)
        Me.CheckBoxUseDOH.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CheckBoxUseDOH.TabIndex = 299
        Me.CheckBoxUseDOH.Text = "Use DOH (DNS over HTTPS for socks 4)"
        '
        'CheckBoxUseDOHwithProxy
        '
        Me.CheckBoxUseDOHwithProxy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.CheckBoxUseDOHwithProxy.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxUseDOHwithProxy.CheckSignSize = New System.Drawing.Size(16, 16)
        Me.CheckBoxUseDOHwithProxy.FocusCuesEnabled = False
        Me.CheckBoxUseDOHwithProxy.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxUseDOHwithProxy.Location = New System.Drawing.Point(639, 296)
        Me.CheckBoxUseDOHwithProxy.Name = "CheckBoxUseDOHwithProxy"
        Me.CheckBoxUseDOHwithProxy.Size = New System.Drawing.Size(336, 29)
        Me.CheckBoxUseDOHwithProxy.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.CheckBoxUseDOHwithProxy.TabIndex = 300
        Me.CheckBoxUseDOHwithProxy.Text = "Use DOH over proxy (for socks 4 only, slow)"
        '
        'btnWhatIsMyIP
        '
        Me.btnWhatIsMyIP.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnWhatIsMyIP.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnWhatIsMyIP.FocusCuesEnabled = False
        Me.btnWhatIsMyIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWhatIsMyIP.Image = CType(resources.GetObject("btnWhatIsMyIP.Image"), System.Drawing.Image)
        Me.btnWhatIsMyIP.ImageFixedSize = New System.Drawing.Size(24, 24)
        Me.btnWhatIsMyIP.Location = New System.Drawing.Point(642, 331)
        Me.btnWhatIsMyIP.Name = "btnWhatIsMyIP"
        Me.btnWhatIsMyIP.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor(3)
        Me.btnWhatIsMyIP.Size = New System.Drawing.Size(244, 33)
        Me.btnWhatIsMyIP.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnWhatIsMyIP.TabIndex = 301
        Me.btnWhatIsMyIP.Text = "What Is My IP Address?"
        Me.btnWhatIsMyIP.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'ProxyTesterOcx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnWhatIsMyIP)
        Me.Controls.Add(Me.CheckBoxUseDOHwithProxy)
        Me.Controls.Add(Me.CheckBoxUseDOH)
        Me.Controls.Add(Me.CheckBoxForceHTTPS)
        Me.Controls.Add(Me.GroupSetProxyHolder)
        Me.Controls.Add(Me.BarTopMenu)
        Me.Controls.Add(Me.btnPopupmenu)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupFilter)
        Me.Controls.Add(Me.PanelEx5)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Name = "ProxyTesterOcx"
        Me.Size = New System.Drawing.Size(982, 744)
        Me.GroupSetProxyHolder.ResumeLayout(False)
        CType(Me.BarTopMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.IntegerTimeOut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicIP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picchecked, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picForceHTTPSWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picFullTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicElitePlus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicRecycle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDislike, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicElite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picRapidTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAnonymous, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picNormalTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicTransparent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAnonymityUnknown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicAnony, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelWatchingClipboardHolder.ResumeLayout(False)
        Me.PanelWatchingClipboard.ResumeLayout(False)
        Me.PanelWatchingClipboardControls.ResumeLayout(False)
        CType(Me.proxyPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFiddlerStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFiddlerStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicUpdate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicRestore, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicBackup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPlus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCollapse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicExpand, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCopy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicNotFav, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicFav, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicNotOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx5.ResumeLayout(False)
        CType(Me.Bar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupFilter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
