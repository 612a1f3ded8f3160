Partial Class TorProxyOcx
    Inherits MyOcxBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TorProxyOcx))
        Me.timerEnableDisable = New System.Windows.Forms.Timer(Me.components)
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip
        Me.timerErrorLabel = New System.Windows.Forms.Timer(Me.components)
        Me.timerAlertSendCheck = New System.Windows.Forms.Timer(Me.components)
        Me.timerGraph = New System.Windows.Forms.Timer(Me.components)
        Me.timerPacketFilter = New System.Windows.Forms.Timer(Me.components)
        Me.RichTextBoxEx1 = New DevComponents.DotNetBar.Controls.RichTextBoxEx
        Me.btnNewBridge = New DevComponents.DotNetBar.ButtonX
        Me.btnRestart = New DevComponents.DotNetBar.ButtonX
        Me.btnApply = New DevComponents.DotNetBar.ButtonX
        Me.lblDescription = New DevComponents.DotNetBar.LabelX
        Me.btnOK = New DevComponents.DotNetBar.ButtonX
        Me.lblMsgInPanel = New System.Windows.Forms.Panel
        Me.chkDontShowAgain = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkCancelUpgrade = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnFind = New DevComponents.DotNetBar.ButtonX
        Me.piBtnFilter = New DevComponents.DotNetBar.ButtonItem
        Me.ButtonItem2 = New DevComponents.DotNetBar.ButtonItem
        Me.chkForceExit = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.pbOperation = New DevComponents.DotNetBar.Controls.CircularProgress
        Me.btnViewProc = New DevComponents.DotNetBar.ButtonX
        Me.chkIgnoreAllErrors = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.btnRestore = New DevComponents.DotNetBar.ButtonX
        Me.ControlContainerItem1 = New DevComponents.DotNetBar.ControlContainerItem
        Me.btnStart = New DevComponents.DotNetBar.ButtonX
        Me.lblViewTor = New DevComponents.DotNetBar.LabelX
        Me.pnTorInfo = New System.Windows.Forms.Panel
        Me.pv = New DevComponents.DotNetBar.LabelX
        Me.pnAppPanel = New System.Windows.Forms.Panel
        Me.chkEnsureAllTrafficGoesViaTOR = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.LabelX3 = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.btnRefreshProcs = New DevComponents.DotNetBar.ButtonX
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.btnRuleInfo = New DevComponents.DotNetBar.ButtonX
        Me.Picturebox2 = New System.Windows.Forms.PictureBox
        Me.btnListenNC = New DevComponents.DotNetBar.ButtonX
        Me.btnViewPortTracker = New DevComponents.DotNetBar.ButtonX
        Me.btnStop = New DevComponents.DotNetBar.ButtonX
        Me.chkListen = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.pnTrafficSummary = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.lblVerifyRunTime = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblCreationTime = New DevComponents.DotNetBar.LabelX
        Me.btnPING = New DevComponents.DotNetBar.ButtonX
        Me.ProcessesRunningIcon = New DevComponents.DotNetBar.ButtonX
        Me.lblProxyType = New DevComponents.DotNetBar.LabelX
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.FlagsOcx1 = New ZalsaNo.FlagsOcx
        Me.lblPingStatus = New DevComponents.DotNetBar.LabelX
        Me.PanelEx7 = New DevComponents.DotNetBar.PanelEx
        Me.OSIcon = New DevComponents.DotNetBar.LabelX
        Me.ProxyStartStop = New DevComponents.DotNetBar.ButtonX
        Me.pnOsVersion = New DevComponents.DotNetBar.ButtonX
        Me.btnAddedProcs = New DevComponents.DotNetBar.LabelX
        Me.cbVerifyRunTime = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.btnDownloadBridges = New DevComponents.DotNetBar.ButtonX
        Me.ButtonItem4 = New DevComponents.DotNetBar.ButtonItem
        Me.btnRun = New DevComponents.DotNetBar.ButtonX
        Me.btnEnableDisable = New DevComponents.DotNetBar.Controls.ProgressBarX
        Me.btnProgramInfo = New DevComponents.DotNetBar.ButtonX
        Me.btnSetListeningPort = New DevComponents.DotNetBar.ButtonX
        Me.CheckBoxX11 = New DevComponents.DotNetBar.LabelX
        Me.pbCheckingBridges = New System.Windows.Forms.PictureBox
        Me.pbRequestingNewBridge = New DevComponents.DotNetBar.LabelX
        Me.txtBridge = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.lblSendRequestForNewBridge = New DevComponents.AdvTree.AdvTree
        Me.NodeConnector1 = New DevComponents.AdvTree.NodeConnector
        Me.ElementStyle1 = New DevComponents.DotNetBar.ElementStyle
        Me.btnChangePw = New DevComponents.DotNetBar.ButtonX
        Me.udTimeBetwPowerChanges = New DevComponents.Editors.IntegerInput
        Me.lblTimeBetwPowerChanges = New DevComponents.DotNetBar.LabelX
        Me.lbBridges = New ZalsaNo.BridgeList
        Me.stTabControl = New DevComponents.DotNetBar.SuperTabStrip
        Me.TabGeneral = New DevComponents.DotNetBar.SuperTabItem
        Me.TabPerf = New DevComponents.DotNetBar.SuperTabItem
        Me.TabApp = New DevComponents.DotNetBar.SuperTabItem
        Me.TabBridge = New DevComponents.DotNetBar.SuperTabItem
        Me.tpTraffic = New DevComponents.DotNetBar.SuperTabItem
        Me.TabLogging = New DevComponents.DotNetBar.SuperTabItem
        Me.tpHiddenServices = New DevComponents.DotNetBar.SuperTabItem
        Me.LabelX1 = New System.Windows.Forms.Panel
        Me.chkDownloadBridges = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.chkAutoMaskRunBridges = New DevComponents.DotNetBar.LabelX
        Me.pnBridges = New System.Windows.Forms.Panel
        Me.lblDownloadingBridges = New System.Windows.Forms.Panel
        Me.CheckBoxX3 = New DevComponents.DotNetBar.LabelX
        Me.btnNewAuth = New DevComponents.DotNetBar.ButtonX
        Me.lblPassword = New DevComponents.DotNetBar.LabelX
        Me.txtPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.lblControlPass = New DevComponents.DotNetBar.LabelX
        Me.txtControlPassword = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.CheckBoxX9 = New DevComponents.DotNetBar.LabelX
        Me.txtCtrlAddress = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.CheckBoxX10 = New DevComponents.DotNetBar.LabelX
        Me.txtCtrlPort = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX13 = New DevComponents.DotNetBar.LabelX
        Me.cbPasswordType = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem1 = New DevComponents.Editors.ComboItem
        Me.ComboItem2 = New DevComponents.Editors.ComboItem
        Me.ComboItem3 = New DevComponents.Editors.ComboItem
        Me.pnPassword = New DevComponents.DotNetBar.LabelX
        Me.pnTrafficPanel = New System.Windows.Forms.Panel
        Me.pnProcsConfigMain = New System.Windows.Forms.Panel
        Me.pnProcessSelect = New System.Windows.Forms.Panel
        Me.chkShowProgress = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.pnInitial = New DevComponents.DotNetBar.LabelX
        Me.pnPanelSetup = New System.Windows.Forms.Panel
        Me.pnProgramSettings = New System.Windows.Forms.Panel
        Me.LabelX7 = New DevComponents.DotNetBar.Controls.TextBoxX
        Me.LabelX9 = New DevComponents.DotNetBar.LabelX
        Me.LabelX10 = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.ComboItem4 = New DevComponents.Editors.ComboItem
        Me.ComboItem5 = New DevComponents.Editors.ComboItem
        Me.lblCustomSettingsInfo = New DevComponents.DotNetBar.LabelX
        Me.ButtonX8 = New DevComponents.DotNetBar.ButtonX
        Me.cbLeakTypeFilter = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.btnBrowseAuth = New DevComponents.DotNetBar.LabelX
        Me.lblLeak = New DevComponents.DotNetBar.LabelX
        Me.cbLeakTypeTracker = New DevComponents.DotNetBar.Controls.ComboBoxEx
        Me.tv = New ZalsaNo.ProcessTree
        Me.btnExpandProcTree = New DevComponents.DotNetBar.ButtonX
        Me.procTreePanel = New System.Windows.Forms.Panel
        Me.treePanel = New System.Windows.Forms.Panel
        Me.btnPurgeAll = New DevComponents.DotNetBar.ButtonX
        Me.p1 = New System.Windows.Forms.Panel
        Me.pnProgDesc = New ZalsaNo.ProxyChainingList
        Me.pnTaskRunDesc = New System.Windows.Forms.Panel
        Me.pnRunningCmdLine = New DevComponents.DotNetBar.LabelX
        Me.pnTaskManagerCmdLine = New DevComponents.DotNetBar.LabelX
        Me.pnServiceCnt = New ZalsaNo.ProxyChainingList
        Me.pnProcTree = New System.Windows.Forms.GroupBox
        Me.pnSysInfo = New System.Windows.Forms.GroupBox
        Me.chkDisplayCountries = New DevComponents.DotNetBar.Controls.CheckBoxX
        Me.lblMsgInPanel.SuspendLayout()
        Me.pnTorInfo.SuspendLayout()
        Me.pnAppPanel.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picturebox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnTrafficSummary, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEx7.SuspendLayout()
        CType(Me.pbCheckingBridges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblSendRequestForNewBridge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udTimeBetwPowerChanges, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.stTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnBridges.SuspendLayout()
        Me.pnTrafficPanel.SuspendLayout()
        Me.pnProcsConfigMain.SuspendLayout()
        Me.pnProcessSelect.SuspendLayout()
        Me.pnPanelSetup.SuspendLayout()
        Me.pnProgramSettings.SuspendLayout()
        Me.procTreePanel.SuspendLayout()
        Me.treePanel.SuspendLayout()
        Me.p1.SuspendLayout()
        Me.pnTaskRunDesc.SuspendLayout()
        Me.pnProcTree.SuspendLayout()
        Me.pnSysInfo.SuspendLayout()
        Me.SuspendLayout()
        Me.timerEnableDisable.Interval = 250
        Me.SuperTooltip1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.timerErrorLabel.Interval = 1000
        Me.timerAlertSendCheck.Interval = 500
        Me.timerGraph.Interval = 2000
        Me.RichTextBoxEx1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxEx1.BackgroundStyle.BorderColor = System.Drawing.SystemColors.Control
        Me.RichTextBoxEx1.BackgroundStyle.Class = ""
        Me.RichTextBoxEx1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RichTextBoxEx1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBoxEx1.Location = New System.Drawing.Point(6, 13)
        Me.RichTextBoxEx1.Name = "RichTextBoxEx1"
        Me.RichTextBoxEx1.Size = New System.Drawing.Size(699, 513)
        Me.RichTextBoxEx1.TabIndex = 304
        Me.btnNewBridge.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewBridge.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNewBridge.FocusCuesEnabled = False
        Me.btnNewBridge.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewBridge.Image = CType(resources.GetObject("btnNewBridge.Image"), System.Drawing.Image)
        Me.btnNewBridge.Location = New System.Drawing.Point(49, 2)
        Me.btnNewBridge.Name = "btnNewBridge"
        Me.btnNewBridge.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnNewBridge.Size = New System.Drawing.Size(21, 20)
        Me.btnNewBridge.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnNewBridge.TabIndex = 300
        Me.btnRestart.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRestart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestart.FocusCuesEnabled = False
        Me.btnRestart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestart.Image = CType(resources.GetObject("btnRestart.Image"), System.Drawing.Image)
        Me.btnRestart.Location = New System.Drawing.Point(3, 2)
        Me.btnRestart.Name = "btnRestart"
        Me.btnRestart.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnRestart.Size = New System.Drawing.Size(21, 20)
        Me.btnRestart.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRestart.TabIndex = 299
        Me.btnApply.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnApply.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnApply.FocusCuesEnabled = False
        Me.btnApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.Image = CType(resources.GetObject("btnApply.Image"), System.Drawing.Image)
        Me.btnApply.Location = New System.Drawing.Point(26, 2)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnApply.Size = New System.Drawing.Size(21, 20)
        Me.btnApply.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnApply.TabIndex = 298
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDescription.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblDescription.BackgroundStyle.BorderBottomWidth = 1
        Me.lblDescription.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.lblDescription.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblDescription.BackgroundStyle.BorderLeftWidth = 1
        Me.lblDescription.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblDescription.BackgroundStyle.BorderRightWidth = 1
        Me.lblDescription.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblDescription.BackgroundStyle.BorderTopWidth = 1
        Me.lblDescription.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblDescription.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblDescription.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblDescription.Location = New System.Drawing.Point(411, 627)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.PaddingLeft = 5
        Me.lblDescription.Size = New System.Drawing.Size(664, 43)
        Me.lblDescription.TabIndex = 294
        Me.lblDescription.Text = "Click the Start button below to work automatically, or see advanced options by cl" & _
            "icking any tab above"
        Me.lblDescription.TextAlignment = System.Drawing.StringAlignment.Center
        Me.btnOK.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOK.FocusCuesEnabled = False
        Me.btnOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.Location = New System.Drawing.Point(1010, 675)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnOK.Size = New System.Drawing.Size(28, 25)
        Me.btnOK.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnOK.TabIndex = 292
        Me.lblMsgInPanel.Controls.Add(Me.chkDontShowAgain)
        Me.lblMsgInPanel.Controls.Add(Me.chkCancelUpgrade)
        Me.lblMsgInPanel.Location = New System.Drawing.Point(353, 30)
        Me.lblMsgInPanel.Name = "lblMsgInPanel"
        Me.lblMsgInPanel.Size = New System.Drawing.Size(134, 54)
        Me.lblMsgInPanel.TabIndex = 291
        Me.chkDontShowAgain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDontShowAgain.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkDontShowAgain.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkDontShowAgain.FocusCuesEnabled = False
        Me.chkDontShowAgain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDontShowAgain.Location = New System.Drawing.Point(3, 30)
        Me.chkDontShowAgain.Name = "chkDontShowAgain"
        Me.chkDontShowAgain.Size = New System.Drawing.Size(128, 20)
        Me.chkDontShowAgain.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkDontShowAgain.TabIndex = 285
        Me.chkDontShowAgain.Text = "Don't show again"
        Me.chkCancelUpgrade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkCancelUpgrade.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkCancelUpgrade.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkCancelUpgrade.FocusCuesEnabled = False
        Me.chkCancelUpgrade.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCancelUpgrade.Location = New System.Drawing.Point(3, 4)
        Me.chkCancelUpgrade.Name = "chkCancelUpgrade"
        Me.chkCancelUpgrade.Size = New System.Drawing.Size(128, 20)
        Me.chkCancelUpgrade.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkCancelUpgrade.TabIndex = 284
        Me.chkCancelUpgrade.Text = "Cancel upgrade"
        Me.btnFind.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFind.AutoExpandOnClick = True
        Me.btnFind.FocusCuesEnabled = False
        Me.btnFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.Location = New System.Drawing.Point(598, 2)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnFind.Size = New System.Drawing.Size(101, 22)
        Me.btnFind.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnFind.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.piBtnFilter, Me.ButtonItem2})
        Me.btnFind.TabIndex = 290
        Me.btnFind.Text = "Filter Packets "
        Me.btnFind.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.piBtnFilter.GlobalItem = False
        Me.piBtnFilter.Name = "piBtnFilter"
        Me.piBtnFilter.Text = "Filter white"
        Me.ButtonItem2.GlobalItem = False
        Me.ButtonItem2.Name = "ButtonItem2"
        Me.ButtonItem2.Text = "Filter black"
        Me.chkForceExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkForceExit.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkForceExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkForceExit.FocusCuesEnabled = False
        Me.chkForceExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkForceExit.Location = New System.Drawing.Point(174, 566)
        Me.chkForceExit.Name = "chkForceExit"
        Me.chkForceExit.Size = New System.Drawing.Size(172, 22)
        Me.chkForceExit.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkForceExit.TabIndex = 287
        Me.chkForceExit.Text = ""
        Me.pbOperation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pbOperation.FocusCuesEnabled = False
        Me.pbOperation.Location = New System.Drawing.Point(152, 98)
        Me.pbOperation.Name = "pbOperation"
        Me.pbOperation.ProgressBarType = DevComponents.DotNetBar.eCircularProgressType.Dot
        Me.pbOperation.ProgressColor = System.Drawing.Color.Gray
        Me.pbOperation.Size = New System.Drawing.Size(24, 23)
        Me.pbOperation.Style = DevComponents.DotNetBar.eDotNetBarStyle.Office2000
        Me.pbOperation.TabIndex = 249
        Me.pbOperation.Value = 100
        Me.btnViewProc.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewProc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnViewProc.FocusCuesEnabled = False
        Me.btnViewProc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewProc.Image = CType(resources.GetObject("btnViewProc.Image"), System.Drawing.Image)
        Me.btnViewProc.Location = New System.Drawing.Point(8, 70)
        Me.btnViewProc.Name = "btnViewProc"
        Me.btnViewProc.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnViewProc.Size = New System.Drawing.Size(141, 22)
        Me.btnViewProc.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnViewProc.TabIndex = 285
        Me.btnViewProc.Text = ""
        Me.btnViewProc.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.chkIgnoreAllErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkIgnoreAllErrors.BackgroundStyle.BorderBottomWidth = 1
        Me.chkIgnoreAllErrors.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.chkIgnoreAllErrors.BackgroundStyle.BorderLeftWidth = 1
        Me.chkIgnoreAllErrors.BackgroundStyle.BorderRightWidth = 1
        Me.chkIgnoreAllErrors.BackgroundStyle.BorderTopWidth = 1
        Me.chkIgnoreAllErrors.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkIgnoreAllErrors.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkIgnoreAllErrors.FocusCuesEnabled = False
        Me.chkIgnoreAllErrors.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkIgnoreAllErrors.Location = New System.Drawing.Point(5, 566)
        Me.chkIgnoreAllErrors.Name = "chkIgnoreAllErrors"
        Me.chkIgnoreAllErrors.Size = New System.Drawing.Size(146, 22)
        Me.chkIgnoreAllErrors.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkIgnoreAllErrors.TabIndex = 283
        Me.chkIgnoreAllErrors.Text = ""
        Me.btnRestore.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRestore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRestore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRestore.FocusCuesEnabled = False
        Me.btnRestore.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestore.Image = CType(resources.GetObject("btnRestore.Image"), System.Drawing.Image)
        Me.btnRestore.Location = New System.Drawing.Point(1041, 675)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnRestore.Size = New System.Drawing.Size(37, 25)
        Me.btnRestore.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRestore.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ControlContainerItem1})
        Me.btnRestore.TabIndex = 284
        Me.ControlContainerItem1.AllowItemResize = False
        Me.ControlContainerItem1.GlobalItem = False
        Me.ControlContainerItem1.MenuVisibility = DevComponents.DotNetBar.eMenuVisibility.VisibleAlways
        Me.ControlContainerItem1.Name = "ControlContainerItem1"
        Me.btnStart.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStart.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnStart.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.btnStart.FocusCuesEnabled = False
        Me.btnStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStart.ImageFixedSize = New System.Drawing.Size(243, 63)
        Me.btnStart.ImagePosition = DevComponents.DotNetBar.eImagePosition.Bottom
        Me.btnStart.Location = New System.Drawing.Point(3, 532)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnStart.Size = New System.Drawing.Size(705, 59)
        Me.btnStart.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnStart.TabIndex = 280
        Me.btnStart.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblViewTor.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblViewTor.BackgroundStyle.BorderBottomWidth = 1
        Me.lblViewTor.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblViewTor.BackgroundStyle.BorderColor2 = System.Drawing.Color.FromArgb(CType(CType(132, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(132, Byte), Integer))
        Me.lblViewTor.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblViewTor.BackgroundStyle.BorderLeftWidth = 1
        Me.lblViewTor.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblViewTor.BackgroundStyle.BorderRightWidth = 1
        Me.lblViewTor.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblViewTor.BackgroundStyle.BorderTopWidth = 1
        Me.lblViewTor.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblViewTor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblViewTor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblViewTor.Location = New System.Drawing.Point(332, 65)
        Me.lblViewTor.Name = "lblViewTor"
        Me.lblViewTor.PaddingBottom = 5
        Me.lblViewTor.PaddingLeft = 5
        Me.lblViewTor.PaddingRight = 5
        Me.lblViewTor.PaddingTop = 5
        Me.lblViewTor.Size = New System.Drawing.Size(94, 28)
        Me.lblViewTor.TabIndex = 4
        Me.lblViewTor.Text = "View Process:"
        Me.pnTorInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTorInfo.BackColor = System.Drawing.Color.Transparent
        Me.pnTorInfo.Controls.Add(Me.pv)
        Me.pnTorInfo.Location = New System.Drawing.Point(3, 675)
        Me.pnTorInfo.Name = "pnTorInfo"
        Me.pnTorInfo.Size = New System.Drawing.Size(1003, 25)
        Me.pnTorInfo.TabIndex = 12
        Me.pv.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pv.Location = New System.Drawing.Point(0, 0)
        Me.pv.Name = "pv"
        Me.pv.PaddingLeft = 5
        Me.pv.PaddingRight = 5
        Me.pv.Size = New System.Drawing.Size(1003, 25)
        Me.pv.TabIndex = 0
        Me.pv.Text = "1 day, 11 hours, 19 minutes in last update."
        Me.pnAppPanel.Controls.Add(Me.chkEnsureAllTrafficGoesViaTOR)
        Me.pnAppPanel.Controls.Add(Me.pbOperation)
        Me.pnAppPanel.Controls.Add(Me.LabelX3)
        Me.pnAppPanel.Controls.Add(Me.btnRefreshProcs)
        Me.pnAppPanel.Controls.Add(Me.PictureBox1)
        Me.pnAppPanel.Controls.Add(Me.btnRuleInfo)
        Me.pnAppPanel.Controls.Add(Me.Picturebox2)
        Me.pnAppPanel.Controls.Add(Me.btnListenNC)
        Me.pnAppPanel.Controls.Add(Me.btnViewPortTracker)
        Me.pnAppPanel.Controls.Add(Me.btnStop)
        Me.pnAppPanel.Controls.Add(Me.chkListen)
        Me.pnAppPanel.Controls.Add(Me.pnTrafficSummary)
        Me.pnAppPanel.Controls.Add(Me.PictureBox3)
        Me.pnAppPanel.Controls.Add(Me.lblVerifyRunTime)
        Me.pnAppPanel.Controls.Add(Me.lblCreationTime)
        Me.pnAppPanel.Controls.Add(Me.btnPING)
        Me.pnAppPanel.Controls.Add(Me.ProcessesRunningIcon)
        Me.pnAppPanel.Controls.Add(Me.lblProxyType)
        Me.pnAppPanel.Controls.Add(Me.PictureBox7)
        Me.pnAppPanel.Controls.Add(Me.PictureBox5)
        Me.pnAppPanel.Controls.Add(Me.LabelX1)
        Me.pnAppPanel.Controls.Add(Me.btnViewProc)
        Me.pnAppPanel.Controls.Add(Me.lblPingStatus)
        Me.pnAppPanel.Controls.Add(Me.PanelEx7)
        Me.pnAppPanel.Controls.Add(Me.lblViewTor)
        Me.pnAppPanel.Location = New System.Drawing.Point(545, 95)
        Me.pnAppPanel.Name = "pnAppPanel"
        Me.pnAppPanel.Size = New System.Drawing.Size(452, 172)
        Me.pnAppPanel.TabIndex = 2
        Me.pnAppPanel.Visible = False
        Me.chkEnsureAllTrafficGoesViaTOR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkEnsureAllTrafficGoesViaTOR.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkEnsureAllTrafficGoesViaTOR.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEnsureAllTrafficGoesViaTOR.FocusCuesEnabled = False
        Me.chkEnsureAllTrafficGoesViaTOR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkEnsureAllTrafficGoesViaTOR.Location = New System.Drawing.Point(252, 141)
        Me.chkEnsureAllTrafficGoesViaTOR.Name = "chkEnsureAllTrafficGoesViaTOR"
        Me.chkEnsureAllTrafficGoesViaTOR.Size = New System.Drawing.Size(172, 22)
        Me.chkEnsureAllTrafficGoesViaTOR.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkEnsureAllTrafficGoesViaTOR.TabIndex = 337
        Me.chkEnsureAllTrafficGoesViaTOR.Text = "Stop traffic after TOR stops"
        Me.LabelX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX3.ColorTable = DevComponents.DotNetBar.eProgressBarItemColor.Error
        Me.LabelX3.FocusCuesEnabled = False
        Me.LabelX3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.LabelX3.Location = New System.Drawing.Point(222, 96)
        Me.LabelX3.Name = "LabelX3"
        Me.LabelX3.Size = New System.Drawing.Size(52, 21)
        Me.LabelX3.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP
        Me.LabelX3.TabIndex = 306
        Me.LabelX3.Text = "running"
        Me.btnRefreshProcs.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRefreshProcs.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRefreshProcs.FocusCuesEnabled = False
        Me.btnRefreshProcs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefreshProcs.Image = CType(resources.GetObject("btnRefreshProcs.Image"), System.Drawing.Image)
        Me.btnRefreshProcs.Location = New System.Drawing.Point(404, 7)
        Me.btnRefreshProcs.Name = "btnRefreshProcs"
        Me.btnRefreshProcs.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnRefreshProcs.Size = New System.Drawing.Size(20, 20)
        Me.btnRefreshProcs.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRefreshProcs.TabIndex = 317
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(95, 5)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 294
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        Me.btnRuleInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRuleInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRuleInfo.FocusCuesEnabled = False
        Me.btnRuleInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRuleInfo.Image = CType(resources.GetObject("btnRuleInfo.Image"), System.Drawing.Image)
        Me.btnRuleInfo.Location = New System.Drawing.Point(380, 7)
        Me.btnRuleInfo.Name = "btnRuleInfo"
        Me.btnRuleInfo.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnRuleInfo.Size = New System.Drawing.Size(20, 20)
        Me.btnRuleInfo.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRuleInfo.TabIndex = 314
        Me.Picturebox2.Image = CType(resources.GetObject("Picturebox2.Image"), System.Drawing.Image)
        Me.Picturebox2.Location = New System.Drawing.Point(30, 0)
        Me.Picturebox2.Name = "Picturebox2"
        Me.Picturebox2.Size = New System.Drawing.Size(32, 32)
        Me.Picturebox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picturebox2.TabIndex = 293
        Me.Picturebox2.TabStop = False
        Me.Picturebox2.Visible = False
        Me.btnListenNC.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnListenNC.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnListenNC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnListenNC.FocusCuesEnabled = False
        Me.btnListenNC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListenNC.Image = CType(resources.GetObject("btnListenNC.Image"), System.Drawing.Image)
        Me.btnListenNC.Location = New System.Drawing.Point(350, 7)
        Me.btnListenNC.Name = "btnListenNC"
        Me.btnListenNC.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnListenNC.Size = New System.Drawing.Size(25, 20)
        Me.btnListenNC.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnListenNC.TabIndex = 288
        Me.btnViewPortTracker.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnViewPortTracker.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnViewPortTracker.FocusCuesEnabled = False
        Me.btnViewPortTracker.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewPortTracker.Location = New System.Drawing.Point(192, 112)
        Me.btnViewPortTracker.Name = "btnViewPortTracker"
        Me.btnViewPortTracker.Size = New System.Drawing.Size(133, 23)
        Me.btnViewPortTracker.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnViewPortTracker.TabIndex = 10
        Me.btnViewPortTracker.Text = "Browse.."
        Me.btnViewPortTracker.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnViewPortTracker.TextColor = System.Drawing.Color.Green
        Me.btnStop.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnStop.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStop.FocusCuesEnabled = False
        Me.btnStop.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.Image = CType(resources.GetObject("btnStop.Image"), System.Drawing.Image)
        Me.btnStop.Location = New System.Drawing.Point(68, 7)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnStop.Size = New System.Drawing.Size(21, 20)
        Me.btnStop.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnStop.TabIndex = 292
        Me.chkListen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkListen.BackgroundStyle.BorderBottomWidth = 1
        Me.chkListen.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.chkListen.BackgroundStyle.BorderLeftWidth = 1
        Me.chkListen.BackgroundStyle.BorderRightWidth = 1
        Me.chkListen.BackgroundStyle.BorderTopWidth = 1
        Me.chkListen.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkListen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkListen.FocusCuesEnabled = False
        Me.chkListen.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkListen.Location = New System.Drawing.Point(3, 146)
        Me.chkListen.Name = "chkListen"
        Me.chkListen.Size = New System.Drawing.Size(157, 23)
        Me.chkListen.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkListen.TabIndex = 311
        Me.chkListen.Text = ""
        Me.pnTrafficSummary.Image = CType(resources.GetObject("pnTrafficSummary.Image"), System.Drawing.Image)
        Me.pnTrafficSummary.Location = New System.Drawing.Point(3, 23)
        Me.pnTrafficSummary.Name = "pnTrafficSummary"
        Me.pnTrafficSummary.Size = New System.Drawing.Size(16, 16)
        Me.pnTrafficSummary.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pnTrafficSummary.TabIndex = 291
        Me.pnTrafficSummary.TabStop = False
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(180, 48)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 290
        Me.PictureBox3.TabStop = False
        Me.lblVerifyRunTime.Border.Class = "TextBoxBorder"
        Me.lblVerifyRunTime.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblVerifyRunTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerifyRunTime.HideSelection = False
        Me.lblVerifyRunTime.Location = New System.Drawing.Point(210, 3)
        Me.lblVerifyRunTime.Multiline = True
        Me.lblVerifyRunTime.Name = "lblVerifyRunTime"
        Me.lblVerifyRunTime.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.lblVerifyRunTime.Size = New System.Drawing.Size(134, 24)
        Me.lblVerifyRunTime.TabIndex = 287
        Me.lblVerifyRunTime.WordWrap = False
        Me.lblCreationTime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCreationTime.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCreationTime.Location = New System.Drawing.Point(8, 112)
        Me.lblCreationTime.Name = "lblCreationTime"
        Me.lblCreationTime.Size = New System.Drawing.Size(81, 23)
        Me.lblCreationTime.TabIndex = 9
        Me.lblCreationTime.Text = "Proxy method:"
        Me.lblCreationTime.TextAlignment = System.Drawing.StringAlignment.Far
        Me.btnPING.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPING.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnPING.FocusCuesEnabled = False
        Me.btnPING.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPING.Location = New System.Drawing.Point(95, 112)
        Me.btnPING.Name = "btnPING"
        Me.btnPING.Size = New System.Drawing.Size(91, 23)
        Me.btnPING.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPING.TabIndex = 8
        Me.btnPING.Text = "Browse.."
        Me.btnPING.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnPING.TextColor = System.Drawing.Color.Green
        Me.ProcessesRunningIcon.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ProcessesRunningIcon.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.ProcessesRunningIcon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ProcessesRunningIcon.FocusCuesEnabled = False
        Me.ProcessesRunningIcon.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProcessesRunningIcon.Image = CType(resources.GetObject("ProcessesRunningIcon.Image"), System.Drawing.Image)
        Me.ProcessesRunningIcon.Location = New System.Drawing.Point(209, 32)
        Me.ProcessesRunningIcon.Name = "ProcessesRunningIcon"
        Me.ProcessesRunningIcon.Size = New System.Drawing.Size(65, 29)
        Me.ProcessesRunningIcon.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ProcessesRunningIcon.TabIndex = 285
        Me.ProcessesRunningIcon.Text = "0 Processes Running"
        Me.lblProxyType.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblProxyType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProxyType.Location = New System.Drawing.Point(68, 45)
        Me.lblProxyType.Name = "lblProxyType"
        Me.lblProxyType.Size = New System.Drawing.Size(69, 23)
        Me.lblProxyType.TabIndex = 11
        Me.lblProxyType.Text = "User Name:"
        Me.lblProxyType.TextAlignment = System.Drawing.StringAlignment.Far
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(175, 3)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 188
        Me.PictureBox7.TabStop = False
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(145, 3)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox5.TabIndex = 187
        Me.PictureBox5.TabStop = False
        Me.LabelX1.BackgroundImage = CType(resources.GetObject("LabelX1.BackgroundImage"), System.Drawing.Image)
        Me.LabelX1.Location = New System.Drawing.Point(3, 3)
        Me.LabelX1.Name = "LabelX1"
        Me.LabelX1.Size = New System.Drawing.Size(33, 22)
        Me.LabelX1.TabIndex = 1
        Me.lblPingStatus.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblPingStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPingStatus.Location = New System.Drawing.Point(3, 45)
        Me.lblPingStatus.Name = "lblPingStatus"
        Me.lblPingStatus.Size = New System.Drawing.Size(54, 23)
        Me.lblPingStatus.TabIndex = 7
        Me.lblPingStatus.Text = "Settings:"
        Me.lblPingStatus.TextAlignment = System.Drawing.StringAlignment.Far
        Me.PanelEx7.CanvasColor = System.Drawing.SystemColors.Control
        Me.PanelEx7.ColorSchemeStyle = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.PanelEx7.Controls.Add(Me.OSIcon)
        Me.PanelEx7.Controls.Add(Me.ProxyStartStop)
        Me.PanelEx7.Controls.Add(Me.pnOsVersion)
        Me.PanelEx7.Location = New System.Drawing.Point(163, 64)
        Me.PanelEx7.Name = "PanelEx7"
        Me.PanelEx7.Size = New System.Drawing.Size(163, 32)
        Me.PanelEx7.Style.Alignment = System.Drawing.StringAlignment.Center
        Me.PanelEx7.Style.BackColor1.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelBackground
        Me.PanelEx7.Style.Border = DevComponents.DotNetBar.eBorderType.SingleLine
        Me.PanelEx7.Style.BorderColor.Color = System.Drawing.Color.Gainsboro
        Me.PanelEx7.Style.ForeColor.ColorSchemePart = DevComponents.DotNetBar.eColorSchemePart.PanelText
        Me.PanelEx7.Style.GradientAngle = 90
        Me.PanelEx7.TabIndex = 9
        Me.OSIcon.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.OSIcon.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OSIcon.Location = New System.Drawing.Point(3, 3)
        Me.OSIcon.Name = "OSIcon"
        Me.OSIcon.Size = New System.Drawing.Size(86, 23)
        Me.OSIcon.TabIndex = 5
        Me.OSIcon.Text = "Service Status: "
        Me.OSIcon.TextAlignment = System.Drawing.StringAlignment.Far
        Me.ProxyStartStop.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ProxyStartStop.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.ProxyStartStop.FocusCuesEnabled = False
        Me.ProxyStartStop.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProxyStartStop.Location = New System.Drawing.Point(95, 3)
        Me.ProxyStartStop.Name = "ProxyStartStop"
        Me.ProxyStartStop.Size = New System.Drawing.Size(91, 23)
        Me.ProxyStartStop.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ProxyStartStop.TabIndex = 1
        Me.ProxyStartStop.Text = "Browse.."
        Me.ProxyStartStop.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.ProxyStartStop.TextColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pnOsVersion.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.pnOsVersion.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.pnOsVersion.FocusCuesEnabled = False
        Me.pnOsVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnOsVersion.Location = New System.Drawing.Point(192, 3)
        Me.pnOsVersion.Name = "pnOsVersion"
        Me.pnOsVersion.Size = New System.Drawing.Size(130, 23)
        Me.pnOsVersion.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.pnOsVersion.TabIndex = 6
        Me.pnOsVersion.Text = "Browse.."
        Me.pnOsVersion.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.pnOsVersion.TextColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAddedProcs.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.btnAddedProcs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddedProcs.Location = New System.Drawing.Point(3, 13)
        Me.btnAddedProcs.Name = "btnAddedProcs"
        Me.btnAddedProcs.Size = New System.Drawing.Size(73, 21)
        Me.btnAddedProcs.TabIndex = 325
        Me.btnAddedProcs.Text = "Added Procs:"
        Me.btnAddedProcs.TextAlignment = System.Drawing.StringAlignment.Far
        Me.cbVerifyRunTime.DisplayMember = "Text"
        Me.cbVerifyRunTime.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbVerifyRunTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVerifyRunTime.FocusCuesEnabled = False
        Me.cbVerifyRunTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cbVerifyRunTime.FormattingEnabled = True
        Me.cbVerifyRunTime.ItemHeight = 16
        Me.cbVerifyRunTime.Location = New System.Drawing.Point(82, 12)
        Me.cbVerifyRunTime.Name = "cbVerifyRunTime"
        Me.cbVerifyRunTime.Size = New System.Drawing.Size(265, 22)
        Me.cbVerifyRunTime.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbVerifyRunTime.TabIndex = 322
        Me.btnDownloadBridges.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDownloadBridges.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDownloadBridges.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDownloadBridges.FocusCuesEnabled = False
        Me.btnDownloadBridges.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnDownloadBridges.Location = New System.Drawing.Point(363, 627)
        Me.btnDownloadBridges.Name = "btnDownloadBridges"
        Me.btnDownloadBridges.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnDownloadBridges.ShowSubItems = False
        Me.btnDownloadBridges.Size = New System.Drawing.Size(43, 43)
        Me.btnDownloadBridges.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnDownloadBridges.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.ButtonItem4})
        Me.btnDownloadBridges.TabIndex = 3
        Me.ButtonItem4.Name = "ButtonItem4"
        Me.ButtonItem4.Text = "Don't check all proxy links"
        Me.btnRun.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRun.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnRun.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRun.Enabled = False
        Me.btnRun.FocusCuesEnabled = False
        Me.btnRun.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRun.Image = CType(resources.GetObject("btnRun.Image"), System.Drawing.Image)
        Me.btnRun.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnRun.Location = New System.Drawing.Point(300, 0)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnRun.Size = New System.Drawing.Size(53, 43)
        Me.btnRun.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRun.TabIndex = 208
        Me.btnRun.TextColor = System.Drawing.Color.Maroon
        Me.btnEnableDisable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEnableDisable.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.btnEnableDisable.ColorTable = DevComponents.DotNetBar.eProgressBarItemColor.Paused
        Me.btnEnableDisable.FocusCuesEnabled = False
        Me.btnEnableDisable.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnEnableDisable.Location = New System.Drawing.Point(0, 0)
        Me.btnEnableDisable.Name = "btnEnableDisable"
        Me.btnEnableDisable.Size = New System.Drawing.Size(294, 43)
        Me.btnEnableDisable.TabIndex = 7
        Me.btnEnableDisable.Text = "running"
        Me.btnProgramInfo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnProgramInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnProgramInfo.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnProgramInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnProgramInfo.FocusCuesEnabled = False
        Me.btnProgramInfo.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnProgramInfo.Image = CType(resources.GetObject("btnProgramInfo.Image"), System.Drawing.Image)
        Me.btnProgramInfo.Location = New System.Drawing.Point(5, 627)
        Me.btnProgramInfo.Name = "btnProgramInfo"
        Me.btnProgramInfo.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnProgramInfo.Size = New System.Drawing.Size(353, 43)
        Me.btnProgramInfo.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnProgramInfo.TabIndex = 6
        Me.btnProgramInfo.Text = "Please select a process on the left before authorizing it to work"
        Me.btnProgramInfo.TextColor = System.Drawing.Color.Crimson
        Me.btnSetListeningPort.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSetListeningPort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetListeningPort.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnSetListeningPort.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSetListeningPort.FocusCuesEnabled = False
        Me.btnSetListeningPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetListeningPort.Image = CType(resources.GetObject("btnSetListeningPort.Image"), System.Drawing.Image)
        Me.btnSetListeningPort.Location = New System.Drawing.Point(558, 115)
        Me.btnSetListeningPort.Name = "btnSetListeningPort"
        Me.btnSetListeningPort.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnSetListeningPort.Size = New System.Drawing.Size(25, 20)
        Me.btnSetListeningPort.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnSetListeningPort.TabIndex = 251
        Me.CheckBoxX11.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxX11.Location = New System.Drawing.Point(2, 70)
        Me.CheckBoxX11.Name = "CheckBoxX11"
        Me.CheckBoxX11.Size = New System.Drawing.Size(77, 18)
        Me.CheckBoxX11.TabIndex = 286
        Me.CheckBoxX11.Text = "Process Name:"
        Me.CheckBoxX11.TextAlignment = System.Drawing.StringAlignment.Far
        Me.pbCheckingBridges.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbCheckingBridges.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbCheckingBridges.Location = New System.Drawing.Point(115, 115)
        Me.pbCheckingBridges.Name = "pbCheckingBridges"
        Me.pbCheckingBridges.Size = New System.Drawing.Size(437, 20)
        Me.pbCheckingBridges.TabIndex = 282
        Me.pbCheckingBridges.TabStop = False
        Me.pbRequestingNewBridge.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbRequestingNewBridge.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pbRequestingNewBridge.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pbRequestingNewBridge.Location = New System.Drawing.Point(2, 115)
        Me.pbRequestingNewBridge.Name = "pbRequestingNewBridge"
        Me.pbRequestingNewBridge.Size = New System.Drawing.Size(111, 20)
        Me.pbRequestingNewBridge.TabIndex = 283
        Me.pbRequestingNewBridge.Text = "Requesting Process..."
        Me.pbRequestingNewBridge.TextAlignment = System.Drawing.StringAlignment.Far
        Me.txtBridge.DisplayMember = "Text"
        Me.txtBridge.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.txtBridge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtBridge.FocusCuesEnabled = False
        Me.txtBridge.FormattingEnabled = True
        Me.txtBridge.ItemHeight = 14
        Me.txtBridge.Location = New System.Drawing.Point(87, 70)
        Me.txtBridge.Name = "txtBridge"
        Me.txtBridge.Size = New System.Drawing.Size(205, 20)
        Me.txtBridge.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.txtBridge.TabIndex = 285
        Me.lblSendRequestForNewBridge.AccessibleRole = System.Windows.Forms.AccessibleRole.Outline
        Me.lblSendRequestForNewBridge.AllowDrop = True
        Me.lblSendRequestForNewBridge.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSendRequestForNewBridge.BackColor = System.Drawing.SystemColors.Window
        Me.lblSendRequestForNewBridge.BackgroundStyle.Class = "TextBoxBorder"
        Me.lblSendRequestForNewBridge.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSendRequestForNewBridge.CheckBoxImageChecked = CType(resources.GetObject("lblSendRequestForNewBridge.CheckBoxImageChecked"), System.Drawing.Image)
        Me.lblSendRequestForNewBridge.CheckBoxImageUnChecked = CType(resources.GetObject("lblSendRequestForNewBridge.CheckBoxImageUnChecked"), System.Drawing.Image)
        Me.lblSendRequestForNewBridge.ColorSchemeStyle = DevComponents.AdvTree.eColorSchemeStyle.Office2007
        Me.lblSendRequestForNewBridge.DoubleClickTogglesNode = False
        Me.lblSendRequestForNewBridge.DragDropEnabled = False
        Me.lblSendRequestForNewBridge.DragDropNodeCopyEnabled = False
        Me.lblSendRequestForNewBridge.Enabled = False
        Me.lblSendRequestForNewBridge.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSendRequestForNewBridge.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        Me.lblSendRequestForNewBridge.Location = New System.Drawing.Point(3, 93)
        Me.lblSendRequestForNewBridge.Name = "lblSendRequestForNewBridge"
        Me.lblSendRequestForNewBridge.NodesConnector = Me.NodeConnector1
        Me.lblSendRequestForNewBridge.NodeStyle = Me.ElementStyle1
        Me.lblSendRequestForNewBridge.PathSeparator = ";"
        Me.lblSendRequestForNewBridge.Size = New System.Drawing.Size(580, 15)
        Me.lblSendRequestForNewBridge.Styles.Add(Me.ElementStyle1)
        Me.lblSendRequestForNewBridge.TabIndex = 0
        Me.lblSendRequestForNewBridge.Text = "lblSendRequestForNewBridge"
        Me.NodeConnector1.LineColor = System.Drawing.SystemColors.ControlText
        Me.ElementStyle1.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ElementStyle1.Name = "ElementStyle1"
        Me.ElementStyle1.TextColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(66, Byte), Integer))
        Me.btnChangePw.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnChangePw.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnChangePw.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChangePw.FocusCuesEnabled = False
        Me.btnChangePw.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangePw.Image = CType(resources.GetObject("btnChangePw.Image"), System.Drawing.Image)
        Me.btnChangePw.Location = New System.Drawing.Point(3, 70)
        Me.btnChangePw.Name = "btnChangePw"
        Me.btnChangePw.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnChangePw.Size = New System.Drawing.Size(169, 24)
        Me.btnChangePw.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnChangePw.TabIndex = 307
        Me.btnChangePw.Text = "Advanced User Options"
        Me.btnChangePw.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.udTimeBetwPowerChanges.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.udTimeBetwPowerChanges.BackgroundStyle.Class = "IntegerInputBorder"
        Me.udTimeBetwPowerChanges.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.udTimeBetwPowerChanges.ButtonFreeText.Shortcut = DevComponents.DotNetBar.eShortcut.F2
        Me.udTimeBetwPowerChanges.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.udTimeBetwPowerChanges.InputHorizontalAlignment = DevComponents.Editors.eHorizontalAlignment.Left
        Me.udTimeBetwPowerChanges.InputMouseWheelEnabled = False
        Me.udTimeBetwPowerChanges.Location = New System.Drawing.Point(282, 71)
        Me.udTimeBetwPowerChanges.MaxValue = 10
        Me.udTimeBetwPowerChanges.MinValue = 2
        Me.udTimeBetwPowerChanges.Name = "udTimeBetwPowerChanges"
        Me.udTimeBetwPowerChanges.ShowUpDown = True
        Me.udTimeBetwPowerChanges.Size = New System.Drawing.Size(42, 20)
        Me.udTimeBetwPowerChanges.TabIndex = 309
        Me.udTimeBetwPowerChanges.Value = 4
        Me.lblTimeBetwPowerChanges.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTimeBetwPowerChanges.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTimeBetwPowerChanges.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeBetwPowerChanges.Location = New System.Drawing.Point(178, 71)
        Me.lblTimeBetwPowerChanges.Name = "lblTimeBetwPowerChanges"
        Me.lblTimeBetwPowerChanges.Size = New System.Drawing.Size(98, 20)
        Me.lblTimeBetwPowerChanges.TabIndex = 310
        Me.lblTimeBetwPowerChanges.Text = "Time between lips:"
        Me.lblTimeBetwPowerChanges.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblTimeBetwPowerChanges.WordWrap = True
        Me.lbBridges.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbBridges.Location = New System.Drawing.Point(3, 27)
        Me.lbBridges.Name = "lbBridges"
        Me.lbBridges.Size = New System.Drawing.Size(697, 39)
        Me.lbBridges.TabIndex = 312
        Me.lbBridges.WatermarkText = ""
        Me.stTabControl.AutoSelectAttachedControl = False
        Me.stTabControl.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.stTabControl.ContainerControlProcessDialogKey = True
        Me.stTabControl.ControlBox.CloseBox.Name = ""
        Me.stTabControl.ControlBox.MenuBox.Name = ""
        Me.stTabControl.ControlBox.Name = ""
        Me.stTabControl.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.stTabControl.ControlBox.MenuBox, Me.stTabControl.ControlBox.CloseBox})
        Me.stTabControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.stTabControl.Location = New System.Drawing.Point(0, 0)
        Me.stTabControl.Name = "stTabControl"
        Me.stTabControl.ReorderTabsEnabled = True
        Me.stTabControl.SelectedTabFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.stTabControl.SelectedTabIndex = 0
        Me.stTabControl.Size = New System.Drawing.Size(1081, 25)
        Me.stTabControl.TabCloseButtonHot = Nothing
        Me.stTabControl.TabFont = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.stTabControl.TabIndex = 313
        Me.stTabControl.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.TabGeneral, Me.TabPerf, Me.TabApp, Me.TabBridge, Me.tpTraffic, Me.TabLogging, Me.tpHiddenServices})
        Me.stTabControl.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.VisualStudio2008Dock
        Me.stTabControl.Text = "stTabControl"
        Me.TabGeneral.GlobalItem = False
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Text = "General"
        Me.TabPerf.GlobalItem = False
        Me.TabPerf.Name = "TabPerf"
        Me.TabPerf.Text = "Performance"
        Me.TabApp.GlobalItem = False
        Me.TabApp.Name = "TabApp"
        Me.TabApp.Text = "APPLICATIONS"
        Me.TabBridge.GlobalItem = False
        Me.TabBridge.Name = "TabBridge"
        Me.TabBridge.Text = "Bridge"
        Me.tpTraffic.GlobalItem = False
        Me.tpTraffic.Name = "tpTraffic"
        Me.tpTraffic.Text = "Configs"
        Me.TabLogging.GlobalItem = False
        Me.TabLogging.Name = "TabLogging"
        Me.TabLogging.Text = "Logging"
        Me.tpHiddenServices.GlobalItem = False
        Me.tpHiddenServices.Name = "tpHiddenServices"
        Me.tpHiddenServices.Text = "Hidden Services"
        Me.pnBridges.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnBridges.Controls.Add(Me.chkDownloadBridges)
        Me.pnBridges.Controls.Add(Me.chkAutoMaskRunBridges)
        Me.pnBridges.Controls.Add(Me.lbBridges)
        Me.pnBridges.Controls.Add(Me.btnApply)
        Me.pnBridges.Controls.Add(Me.btnRestart)
        Me.pnBridges.Controls.Add(Me.btnNewBridge)
        Me.pnBridges.Controls.Add(Me.btnChangePw)
        Me.pnBridges.Controls.Add(Me.lblTimeBetwPowerChanges)
        Me.pnBridges.Controls.Add(Me.udTimeBetwPowerChanges)
        Me.pnBridges.Controls.Add(Me.btnFind)
        Me.pnBridges.Location = New System.Drawing.Point(991, 323)
        Me.pnBridges.Name = "pnBridges"
        Me.pnBridges.Size = New System.Drawing.Size(706, 232)
        Me.pnBridges.TabIndex = 314
        Me.pnBridges.Visible = False
        Me.chkDownloadBridges.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDownloadBridges.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkDownloadBridges.CheckSignSize = New System.Drawing.Size(16, 16)
        Me.chkDownloadBridges.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkDownloadBridges.FocusCuesEnabled = False
        Me.chkDownloadBridges.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDownloadBridges.Location = New System.Drawing.Point(346, 71)
        Me.chkDownloadBridges.Name = "chkDownloadBridges"
        Me.chkDownloadBridges.Size = New System.Drawing.Size(353, 18)
        Me.chkDownloadBridges.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkDownloadBridges.TabIndex = 314
        Me.chkDownloadBridges.Text = ""
        Me.chkAutoMaskRunBridges.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkAutoMaskRunBridges.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkAutoMaskRunBridges.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkAutoMaskRunBridges.Location = New System.Drawing.Point(0, 100)
        Me.chkAutoMaskRunBridges.Name = "chkAutoMaskRunBridges"
        Me.chkAutoMaskRunBridges.PaddingLeft = 5
        Me.chkAutoMaskRunBridges.PaddingRight = 5
        Me.chkAutoMaskRunBridges.Size = New System.Drawing.Size(704, 130)
        Me.chkAutoMaskRunBridges.TabIndex = 313
        Me.chkAutoMaskRunBridges.Text = "Click the Start button below to work automatically, or see advanced options by cl" & _
            "icking any tab above"
        Me.chkAutoMaskRunBridges.WordWrap = True
        Me.lblDownloadingBridges.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDownloadingBridges.Location = New System.Drawing.Point(791, 27)
        Me.lblDownloadingBridges.Name = "lblDownloadingBridges"
        Me.lblDownloadingBridges.Size = New System.Drawing.Size(18, 14)
        Me.lblDownloadingBridges.TabIndex = 315
        Me.lblDownloadingBridges.Visible = False
        Me.pnTrafficPanel.Controls.Add(Me.CheckBoxX3)
        Me.pnTrafficPanel.Controls.Add(Me.btnNewAuth)
        Me.pnTrafficPanel.Controls.Add(Me.lblPassword)
        Me.pnTrafficPanel.Controls.Add(Me.txtPassword)
        Me.pnTrafficPanel.Controls.Add(Me.lblControlPass)
        Me.pnTrafficPanel.Controls.Add(Me.txtControlPassword)
        Me.pnTrafficPanel.Controls.Add(Me.CheckBoxX9)
        Me.pnTrafficPanel.Controls.Add(Me.txtCtrlAddress)
        Me.pnTrafficPanel.Controls.Add(Me.CheckBoxX10)
        Me.pnTrafficPanel.Controls.Add(Me.txtCtrlPort)
        Me.pnTrafficPanel.Controls.Add(Me.LabelX13)
        Me.pnTrafficPanel.Controls.Add(Me.cbPasswordType)
        Me.pnTrafficPanel.Controls.Add(Me.pnPassword)
        Me.pnTrafficPanel.Location = New System.Drawing.Point(6, 4)
        Me.pnTrafficPanel.Name = "pnTrafficPanel"
        Me.pnTrafficPanel.Size = New System.Drawing.Size(466, 224)
        Me.pnTrafficPanel.TabIndex = 316
        Me.CheckBoxX3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX3.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBoxX3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxX3.Location = New System.Drawing.Point(0, 0)
        Me.CheckBoxX3.Name = "CheckBoxX3"
        Me.CheckBoxX3.Size = New System.Drawing.Size(466, 24)
        Me.CheckBoxX3.TabIndex = 316
        Me.CheckBoxX3.Text = "Control Port"
        Me.CheckBoxX3.TextAlignment = System.Drawing.StringAlignment.Center
        Me.btnNewAuth.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNewAuth.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNewAuth.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNewAuth.FocusCuesEnabled = False
        Me.btnNewAuth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewAuth.Image = CType(resources.GetObject("btnNewAuth.Image"), System.Drawing.Image)
        Me.btnNewAuth.Location = New System.Drawing.Point(204, 191)
        Me.btnNewAuth.Name = "btnNewAuth"
        Me.btnNewAuth.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnNewAuth.Size = New System.Drawing.Size(93, 24)
        Me.btnNewAuth.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnNewAuth.TabIndex = 308
        Me.btnNewAuth.Text = "Save"
        Me.lblPassword.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.Location = New System.Drawing.Point(236, 86)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(66, 18)
        Me.lblPassword.TabIndex = 296
        Me.lblPassword.Text = "Password:"
        Me.lblPassword.TextAlignment = System.Drawing.StringAlignment.Far
        Me.txtPassword.Border.Class = "TextBoxBorder"
        Me.txtPassword.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtPassword.FocusHighlightEnabled = True
        Me.txtPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.HideSelection = False
        Me.txtPassword.Location = New System.Drawing.Point(308, 84)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtPassword.Size = New System.Drawing.Size(132, 20)
        Me.txtPassword.TabIndex = 295
        Me.txtPassword.UseSystemPasswordChar = True
        Me.txtPassword.WatermarkText = "Insert Password..."
        Me.txtPassword.WordWrap = False
        Me.lblControlPass.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblControlPass.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblControlPass.Location = New System.Drawing.Point(3, 86)
        Me.lblControlPass.Name = "lblControlPass"
        Me.lblControlPass.Size = New System.Drawing.Size(77, 18)
        Me.lblControlPass.TabIndex = 294
        Me.lblControlPass.Text = "Control Pass:"
        Me.lblControlPass.TextAlignment = System.Drawing.StringAlignment.Far
        Me.txtControlPassword.Border.Class = "TextBoxBorder"
        Me.txtControlPassword.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtControlPassword.FocusHighlightEnabled = True
        Me.txtControlPassword.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtControlPassword.HideSelection = False
        Me.txtControlPassword.Location = New System.Drawing.Point(86, 84)
        Me.txtControlPassword.Name = "txtControlPassword"
        Me.txtControlPassword.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtControlPassword.Size = New System.Drawing.Size(144, 20)
        Me.txtControlPassword.TabIndex = 293
        Me.txtControlPassword.WatermarkText = "Insert Password..."
        Me.txtControlPassword.WordWrap = False
        Me.CheckBoxX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxX9.Location = New System.Drawing.Point(348, 59)
        Me.CheckBoxX9.Name = "CheckBoxX9"
        Me.CheckBoxX9.Size = New System.Drawing.Size(40, 18)
        Me.CheckBoxX9.TabIndex = 292
        Me.CheckBoxX9.Text = "Port:"
        Me.CheckBoxX9.TextAlignment = System.Drawing.StringAlignment.Far
        Me.txtCtrlAddress.Border.Class = "TextBoxBorder"
        Me.txtCtrlAddress.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtCtrlAddress.FocusHighlightEnabled = True
        Me.txtCtrlAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCtrlAddress.HideSelection = False
        Me.txtCtrlAddress.Location = New System.Drawing.Point(394, 57)
        Me.txtCtrlAddress.Name = "txtCtrlAddress"
        Me.txtCtrlAddress.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCtrlAddress.Size = New System.Drawing.Size(46, 20)
        Me.txtCtrlAddress.TabIndex = 291
        Me.txtCtrlAddress.WatermarkText = "port"
        Me.txtCtrlAddress.WordWrap = False
        Me.CheckBoxX10.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxX10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxX10.Location = New System.Drawing.Point(3, 60)
        Me.CheckBoxX10.Name = "CheckBoxX10"
        Me.CheckBoxX10.Size = New System.Drawing.Size(77, 18)
        Me.CheckBoxX10.TabIndex = 290
        Me.CheckBoxX10.Text = "Control Address:"
        Me.CheckBoxX10.TextAlignment = System.Drawing.StringAlignment.Far
        Me.txtCtrlPort.Border.Class = "TextBoxBorder"
        Me.txtCtrlPort.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtCtrlPort.FocusHighlightEnabled = True
        Me.txtCtrlPort.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCtrlPort.HideSelection = False
        Me.txtCtrlPort.Location = New System.Drawing.Point(86, 58)
        Me.txtCtrlPort.Name = "txtCtrlPort"
        Me.txtCtrlPort.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtCtrlPort.Size = New System.Drawing.Size(256, 20)
        Me.txtCtrlPort.TabIndex = 289
        Me.txtCtrlPort.WatermarkText = "Enter local proxy."
        Me.txtCtrlPort.WordWrap = False
        Me.LabelX13.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX13.Location = New System.Drawing.Point(3, 34)
        Me.LabelX13.Name = "LabelX13"
        Me.LabelX13.Size = New System.Drawing.Size(77, 18)
        Me.LabelX13.TabIndex = 288
        Me.LabelX13.Text = "Method:"
        Me.LabelX13.TextAlignment = System.Drawing.StringAlignment.Far
        Me.cbPasswordType.DisplayMember = "Text"
        Me.cbPasswordType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbPasswordType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbPasswordType.FocusCuesEnabled = False
        Me.cbPasswordType.FormattingEnabled = True
        Me.cbPasswordType.ItemHeight = 14
        Me.cbPasswordType.Items.AddRange(New Object() {Me.ComboItem1, Me.ComboItem2, Me.ComboItem3})
        Me.cbPasswordType.Location = New System.Drawing.Point(86, 34)
        Me.cbPasswordType.Name = "cbPasswordType"
        Me.cbPasswordType.Size = New System.Drawing.Size(144, 20)
        Me.cbPasswordType.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbPasswordType.TabIndex = 287
        Me.ComboItem1.Text = "Local Proxy (TOR)"
        Me.ComboItem2.Text = "Remote Proxy"
        Me.ComboItem3.Text = "Custom Script"
        Me.pnPassword.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnPassword.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pnPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.pnPassword.Location = New System.Drawing.Point(0, 112)
        Me.pnPassword.Name = "pnPassword"
        Me.pnPassword.PaddingLeft = 5
        Me.pnPassword.PaddingRight = 5
        Me.pnPassword.Size = New System.Drawing.Size(463, 69)
        Me.pnPassword.TabIndex = 314
        Me.pnPassword.Text = "Click the Start button below to work automatically, or see advanced options by cl" & _
            "icking any tab above"
        Me.pnPassword.WordWrap = True
        Me.FlagsOcx1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FlagsOcx1.Location = New System.Drawing.Point(815, 27)
        Me.FlagsOcx1.Name = "FlagsOcx1"
        Me.FlagsOcx1.Size = New System.Drawing.Size(15, 14)
        Me.FlagsOcx1.TabIndex = 317
        Me.FlagsOcx1.Visible = False
        Me.pnProcsConfigMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnProcsConfigMain.Controls.Add(Me.pnTrafficPanel)
        Me.pnProcsConfigMain.Location = New System.Drawing.Point(1010, 30)
        Me.pnProcsConfigMain.Name = "pnProcsConfigMain"
        Me.pnProcsConfigMain.Size = New System.Drawing.Size(585, 47)
        Me.pnProcsConfigMain.TabIndex = 318
        Me.pnProcsConfigMain.Visible = False
        Me.pnProcessSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnProcessSelect.Controls.Add(Me.chkShowProgress)
        Me.pnProcessSelect.Controls.Add(Me.pnInitial)
        Me.pnProcessSelect.Controls.Add(Me.btnSetListeningPort)
        Me.pnProcessSelect.Controls.Add(Me.lblSendRequestForNewBridge)
        Me.pnProcessSelect.Controls.Add(Me.pbCheckingBridges)
        Me.pnProcessSelect.Controls.Add(Me.pbRequestingNewBridge)
        Me.pnProcessSelect.Controls.Add(Me.txtBridge)
        Me.pnProcessSelect.Controls.Add(Me.CheckBoxX11)
        Me.pnProcessSelect.Location = New System.Drawing.Point(991, 169)
        Me.pnProcessSelect.Name = "pnProcessSelect"
        Me.pnProcessSelect.Size = New System.Drawing.Size(588, 140)
        Me.pnProcessSelect.TabIndex = 319
        Me.pnProcessSelect.Visible = False
        Me.chkShowProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowProgress.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkShowProgress.FocusCuesEnabled = False
        Me.chkShowProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkShowProgress.Location = New System.Drawing.Point(298, 70)
        Me.chkShowProgress.Name = "chkShowProgress"
        Me.chkShowProgress.Size = New System.Drawing.Size(285, 20)
        Me.chkShowProgress.TabIndex = 293
        Me.chkShowProgress.Text = "Progress"
        Me.chkShowProgress.TextColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnInitial.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.pnInitial.BackgroundStyle.BorderBottomWidth = 1
        Me.pnInitial.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.pnInitial.BackgroundStyle.BorderLeftWidth = 1
        Me.pnInitial.BackgroundStyle.BorderRightWidth = 1
        Me.pnInitial.BackgroundStyle.BorderTopWidth = 1
        Me.pnInitial.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pnInitial.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnInitial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.pnInitial.Location = New System.Drawing.Point(0, 0)
        Me.pnInitial.Name = "pnInitial"
        Me.pnInitial.PaddingLeft = 5
        Me.pnInitial.PaddingRight = 5
        Me.pnInitial.Size = New System.Drawing.Size(586, 64)
        Me.pnInitial.TabIndex = 292
        Me.pnInitial.Text = "Connected Proxy Chains"
        Me.pnInitial.WordWrap = True
        Me.pnPanelSetup.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnPanelSetup.Controls.Add(Me.pnProgramSettings)
        Me.pnPanelSetup.Location = New System.Drawing.Point(991, 83)
        Me.pnPanelSetup.Name = "pnPanelSetup"
        Me.pnPanelSetup.Size = New System.Drawing.Size(504, 69)
        Me.pnPanelSetup.TabIndex = 320
        Me.pnPanelSetup.Visible = False
        Me.pnProgramSettings.Controls.Add(Me.LabelX7)
        Me.pnProgramSettings.Controls.Add(Me.LabelX9)
        Me.pnProgramSettings.Controls.Add(Me.LabelX10)
        Me.pnProgramSettings.Controls.Add(Me.lblCustomSettingsInfo)
        Me.pnProgramSettings.Controls.Add(Me.ButtonX8)
        Me.pnProgramSettings.Location = New System.Drawing.Point(6, 4)
        Me.pnProgramSettings.Name = "pnProgramSettings"
        Me.pnProgramSettings.Size = New System.Drawing.Size(493, 396)
        Me.pnProgramSettings.TabIndex = 316
        Me.LabelX7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelX7.Border.Class = "TextBoxBorder"
        Me.LabelX7.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX7.Location = New System.Drawing.Point(0, 24)
        Me.LabelX7.Multiline = True
        Me.LabelX7.Name = "LabelX7"
        Me.LabelX7.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LabelX7.Size = New System.Drawing.Size(487, 137)
        Me.LabelX7.TabIndex = 320
        Me.LabelX7.WordWrap = False
        Me.LabelX9.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelX9.Location = New System.Drawing.Point(0, 2)
        Me.LabelX9.Name = "LabelX9"
        Me.LabelX9.Size = New System.Drawing.Size(138, 18)
        Me.LabelX9.TabIndex = 319
        Me.LabelX9.Text = "Custom Tor Settings:"
        Me.LabelX9.TextAlignment = System.Drawing.StringAlignment.Far
        Me.LabelX10.DisplayMember = "Text"
        Me.LabelX10.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LabelX10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LabelX10.FocusCuesEnabled = False
        Me.LabelX10.FormattingEnabled = True
        Me.LabelX10.ItemHeight = 14
        Me.LabelX10.Items.AddRange(New Object() {Me.ComboItem4, Me.ComboItem5})
        Me.LabelX10.Location = New System.Drawing.Point(144, 0)
        Me.LabelX10.Name = "LabelX10"
        Me.LabelX10.Size = New System.Drawing.Size(198, 20)
        Me.LabelX10.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.LabelX10.TabIndex = 318
        Me.ComboItem4.Text = "Do Not Accept Custom Setting, Throw Warning"
        Me.ComboItem5.Text = "Accept Custom Setting"
        Me.lblCustomSettingsInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomSettingsInfo.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblCustomSettingsInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblCustomSettingsInfo.Location = New System.Drawing.Point(0, 195)
        Me.lblCustomSettingsInfo.Name = "lblCustomSettingsInfo"
        Me.lblCustomSettingsInfo.PaddingBottom = 5
        Me.lblCustomSettingsInfo.PaddingLeft = 5
        Me.lblCustomSettingsInfo.PaddingRight = 5
        Me.lblCustomSettingsInfo.PaddingTop = 5
        Me.lblCustomSettingsInfo.Size = New System.Drawing.Size(497, 225)
        Me.lblCustomSettingsInfo.TabIndex = 317
        Me.lblCustomSettingsInfo.Text = "Control Port"
        Me.lblCustomSettingsInfo.TextLineAlignment = System.Drawing.StringAlignment.Near
        Me.ButtonX8.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.ButtonX8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonX8.FocusCuesEnabled = False
        Me.ButtonX8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonX8.Image = CType(resources.GetObject("ButtonX8.Image"), System.Drawing.Image)
        Me.ButtonX8.Location = New System.Drawing.Point(197, 165)
        Me.ButtonX8.Name = "ButtonX8"
        Me.ButtonX8.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.ButtonX8.Size = New System.Drawing.Size(93, 24)
        Me.ButtonX8.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ButtonX8.TabIndex = 308
        Me.ButtonX8.Text = "Save"
        Me.cbLeakTypeFilter.DisplayMember = "Text"
        Me.cbLeakTypeFilter.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbLeakTypeFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLeakTypeFilter.FocusCuesEnabled = False
        Me.cbLeakTypeFilter.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cbLeakTypeFilter.FormattingEnabled = True
        Me.cbLeakTypeFilter.ItemHeight = 16
        Me.cbLeakTypeFilter.Location = New System.Drawing.Point(82, 38)
        Me.cbLeakTypeFilter.Name = "cbLeakTypeFilter"
        Me.cbLeakTypeFilter.Size = New System.Drawing.Size(265, 22)
        Me.cbLeakTypeFilter.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbLeakTypeFilter.TabIndex = 324
        Me.btnBrowseAuth.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.btnBrowseAuth.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseAuth.Location = New System.Drawing.Point(5, 38)
        Me.btnBrowseAuth.Name = "btnBrowseAuth"
        Me.btnBrowseAuth.Size = New System.Drawing.Size(71, 21)
        Me.btnBrowseAuth.TabIndex = 326
        Me.btnBrowseAuth.Text = "Proxy Type:"
        Me.btnBrowseAuth.TextAlignment = System.Drawing.StringAlignment.Far
        Me.lblLeak.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblLeak.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeak.Location = New System.Drawing.Point(-1, 1)
        Me.lblLeak.Name = "lblLeak"
        Me.lblLeak.Size = New System.Drawing.Size(71, 21)
        Me.lblLeak.TabIndex = 328
        Me.lblLeak.Text = "Leak Type:"
        Me.lblLeak.TextAlignment = System.Drawing.StringAlignment.Far
        Me.cbLeakTypeTracker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbLeakTypeTracker.DisplayMember = "Text"
        Me.cbLeakTypeTracker.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cbLeakTypeTracker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLeakTypeTracker.FocusCuesEnabled = False
        Me.cbLeakTypeTracker.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.cbLeakTypeTracker.FormattingEnabled = True
        Me.cbLeakTypeTracker.ItemHeight = 16
        Me.cbLeakTypeTracker.Location = New System.Drawing.Point(76, 1)
        Me.cbLeakTypeTracker.Name = "cbLeakTypeTracker"
        Me.cbLeakTypeTracker.Size = New System.Drawing.Size(265, 22)
        Me.cbLeakTypeTracker.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.cbLeakTypeTracker.TabIndex = 327
        Me.tv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.tv.Location = New System.Drawing.Point(27, 2)
        Me.tv.Name = "tv"
        Me.tv.Size = New System.Drawing.Size(314, 444)
        Me.tv.TabIndex = 329
        Me.btnExpandProcTree.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnExpandProcTree.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExpandProcTree.FocusCuesEnabled = False
        Me.btnExpandProcTree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExpandProcTree.Image = CType(resources.GetObject("btnExpandProcTree.Image"), System.Drawing.Image)
        Me.btnExpandProcTree.Location = New System.Drawing.Point(3, 3)
        Me.btnExpandProcTree.Name = "btnExpandProcTree"
        Me.btnExpandProcTree.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnExpandProcTree.Size = New System.Drawing.Size(21, 20)
        Me.btnExpandProcTree.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnExpandProcTree.TabIndex = 330
        Me.procTreePanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.procTreePanel.Controls.Add(Me.treePanel)
        Me.procTreePanel.Controls.Add(Me.cbLeakTypeTracker)
        Me.procTreePanel.Controls.Add(Me.lblLeak)
        Me.procTreePanel.Location = New System.Drawing.Point(6, 90)
        Me.procTreePanel.Name = "procTreePanel"
        Me.procTreePanel.Size = New System.Drawing.Size(341, 470)
        Me.procTreePanel.TabIndex = 332
        Me.treePanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treePanel.Controls.Add(Me.btnPurgeAll)
        Me.treePanel.Controls.Add(Me.tv)
        Me.treePanel.Controls.Add(Me.btnExpandProcTree)
        Me.treePanel.Location = New System.Drawing.Point(0, 24)
        Me.treePanel.Name = "treePanel"
        Me.treePanel.Size = New System.Drawing.Size(341, 447)
        Me.treePanel.TabIndex = 333
        Me.btnPurgeAll.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPurgeAll.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPurgeAll.FocusCuesEnabled = False
        Me.btnPurgeAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPurgeAll.Image = CType(resources.GetObject("btnPurgeAll.Image"), System.Drawing.Image)
        Me.btnPurgeAll.Location = New System.Drawing.Point(3, 25)
        Me.btnPurgeAll.Name = "btnPurgeAll"
        Me.btnPurgeAll.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        Me.btnPurgeAll.Size = New System.Drawing.Size(21, 20)
        Me.btnPurgeAll.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPurgeAll.TabIndex = 331
        Me.p1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.p1.Controls.Add(Me.btnRun)
        Me.p1.Controls.Add(Me.btnEnableDisable)
        Me.p1.Location = New System.Drawing.Point(5, 627)
        Me.p1.Name = "p1"
        Me.p1.Size = New System.Drawing.Size(353, 43)
        Me.p1.TabIndex = 334
        Me.p1.Visible = False
        Me.pnProgDesc.AllowLocalProxy = True
        Me.pnProgDesc.Location = New System.Drawing.Point(1, 3)
        Me.pnProgDesc.Name = "pnProgDesc"
        Me.pnProgDesc.Size = New System.Drawing.Size(392, 164)
        Me.pnProgDesc.TabIndex = 335
        Me.pnTaskRunDesc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnTaskRunDesc.Controls.Add(Me.pnRunningCmdLine)
        Me.pnTaskRunDesc.Controls.Add(Me.pnTaskManagerCmdLine)
        Me.pnTaskRunDesc.Controls.Add(Me.pnProgDesc)
        Me.pnTaskRunDesc.Controls.Add(Me.pnServiceCnt)
        Me.pnTaskRunDesc.Location = New System.Drawing.Point(363, 103)
        Me.pnTaskRunDesc.Name = "pnTaskRunDesc"
        Me.pnTaskRunDesc.Size = New System.Drawing.Size(324, 338)
        Me.pnTaskRunDesc.TabIndex = 336
        Me.pnTaskRunDesc.Visible = False
        Me.pnRunningCmdLine.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pnRunningCmdLine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnRunningCmdLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.pnRunningCmdLine.Location = New System.Drawing.Point(0, 149)
        Me.pnRunningCmdLine.Name = "pnRunningCmdLine"
        Me.pnRunningCmdLine.PaddingLeft = 5
        Me.pnRunningCmdLine.PaddingRight = 5
        Me.pnRunningCmdLine.Size = New System.Drawing.Size(322, 187)
        Me.pnRunningCmdLine.TabIndex = 337
        Me.pnRunningCmdLine.Text = "Click the Start button below to work automatically, or see advanced options by cl" & _
            "icking any tab above"
        Me.pnRunningCmdLine.WordWrap = True
        Me.pnTaskManagerCmdLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnTaskManagerCmdLine.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.pnTaskManagerCmdLine.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.pnTaskManagerCmdLine.ForeColor = System.Drawing.Color.Maroon
        Me.pnTaskManagerCmdLine.Location = New System.Drawing.Point(1, 36)
        Me.pnTaskManagerCmdLine.Name = "pnTaskManagerCmdLine"
        Me.pnTaskManagerCmdLine.PaddingLeft = 5
        Me.pnTaskManagerCmdLine.PaddingRight = 5
        Me.pnTaskManagerCmdLine.Size = New System.Drawing.Size(318, 110)
        Me.pnTaskManagerCmdLine.TabIndex = 338
        Me.pnTaskManagerCmdLine.Text = "Connected Proxy Chains"
        Me.pnTaskManagerCmdLine.TextAlignment = System.Drawing.StringAlignment.Center
        Me.pnServiceCnt.AllowLocalProxy = True
        Me.pnServiceCnt.Location = New System.Drawing.Point(402, 3)
        Me.pnServiceCnt.Name = "pnServiceCnt"
        Me.pnServiceCnt.Size = New System.Drawing.Size(402, 164)
        Me.pnServiceCnt.TabIndex = 336
        Me.pnProcTree.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnProcTree.Controls.Add(Me.chkDisplayCountries)
        Me.pnProcTree.Controls.Add(Me.btnBrowseAuth)
        Me.pnProcTree.Controls.Add(Me.cbLeakTypeFilter)
        Me.pnProcTree.Controls.Add(Me.procTreePanel)
        Me.pnProcTree.Controls.Add(Me.btnAddedProcs)
        Me.pnProcTree.Controls.Add(Me.chkIgnoreAllErrors)
        Me.pnProcTree.Controls.Add(Me.chkForceExit)
        Me.pnProcTree.Controls.Add(Me.cbVerifyRunTime)
        Me.pnProcTree.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.pnProcTree.Location = New System.Drawing.Point(5, 27)
        Me.pnProcTree.Name = "pnProcTree"
        Me.pnProcTree.Size = New System.Drawing.Size(353, 594)
        Me.pnProcTree.TabIndex = 337
        Me.pnProcTree.TabStop = False
        Me.pnProcTree.UseCompatibleTextRendering = True
        Me.pnSysInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnSysInfo.Controls.Add(Me.RichTextBoxEx1)
        Me.pnSysInfo.Controls.Add(Me.btnStart)
        Me.pnSysInfo.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.pnSysInfo.Location = New System.Drawing.Point(364, 27)
        Me.pnSysInfo.Name = "pnSysInfo"
        Me.pnSysInfo.Size = New System.Drawing.Size(711, 594)
        Me.pnSysInfo.TabIndex = 338
        Me.pnSysInfo.TabStop = False
        Me.pnSysInfo.UseCompatibleTextRendering = True
        Me.chkDisplayCountries.BackgroundStyle.BorderBottomWidth = 1
        Me.chkDisplayCountries.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.chkDisplayCountries.BackgroundStyle.BorderLeftWidth = 1
        Me.chkDisplayCountries.BackgroundStyle.BorderRightWidth = 1
        Me.chkDisplayCountries.BackgroundStyle.BorderTopWidth = 1
        Me.chkDisplayCountries.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.chkDisplayCountries.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDisplayCountries.FocusCuesEnabled = False
        Me.chkDisplayCountries.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.chkDisplayCountries.Location = New System.Drawing.Point(82, 63)
        Me.chkDisplayCountries.Name = "chkDisplayCountries"
        Me.chkDisplayCountries.Size = New System.Drawing.Size(264, 22)
        Me.chkDisplayCountries.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.chkDisplayCountries.TabIndex = 333
        Me.chkDisplayCountries.Text = "Choose process to view:"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnProcTree)
        Me.Controls.Add(Me.pnBridges)
        Me.Controls.Add(Me.pnAppPanel)
        Me.Controls.Add(Me.pnTaskRunDesc)
        Me.Controls.Add(Me.btnDownloadBridges)
        Me.Controls.Add(Me.pnProcsConfigMain)
        Me.Controls.Add(Me.pnPanelSetup)
        Me.Controls.Add(Me.pnProcessSelect)
        Me.Controls.Add(Me.FlagsOcx1)
        Me.Controls.Add(Me.lblDownloadingBridges)
        Me.Controls.Add(Me.stTabControl)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.pnTorInfo)
        Me.Controls.Add(Me.pnSysInfo)
        Me.Controls.Add(Me.lblMsgInPanel)
        Me.Controls.Add(Me.btnProgramInfo)
        Me.Controls.Add(Me.p1)
        Me.Name = "TorProxyOcx"
        Me.Size = New System.Drawing.Size(1081, 703)
        Me.lblMsgInPanel.ResumeLayout(False)
        Me.pnTorInfo.ResumeLayout(False)
        Me.pnAppPanel.ResumeLayout(False)
        Me.pnAppPanel.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picturebox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnTrafficSummary, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEx7.ResumeLayout(False)
        CType(Me.pbCheckingBridges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblSendRequestForNewBridge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udTimeBetwPowerChanges, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.stTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnBridges.ResumeLayout(False)
        Me.pnTrafficPanel.ResumeLayout(False)
        Me.pnProcsConfigMain.ResumeLayout(False)
        Me.pnProcessSelect.ResumeLayout(False)
        Me.pnPanelSetup.ResumeLayout(False)
        Me.pnProgramSettings.ResumeLayout(False)
        Me.procTreePanel.ResumeLayout(False)
        Me.treePanel.ResumeLayout(False)
        Me.p1.ResumeLayout(False)
        Me.pnTaskRunDesc.ResumeLayout(False)
        Me.pnProcTree.ResumeLayout(False)
        Me.pnSysInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
