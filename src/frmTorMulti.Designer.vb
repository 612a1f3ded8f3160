<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTorMulti
    Inherits DevComponents.DotNetBar.Office2007Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTorMulti))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelTors = New System.Windows.Forms.Panel()
        Me.lblTips = New DevComponents.DotNetBar.LabelX()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.SuperTabStrip1 = New DevComponents.DotNetBar.SuperTabStrip()
        Me.btnNewTor = New DevComponents.DotNetBar.ButtonItem()
        Me.btnTorCount = New DevComponents.DotNetBar.ButtonItem()
        Me.SuperTabItem1 = New DevComponents.DotNetBar.SuperTabItem()
        Me.btnCopyProxyAddresses = New DevComponents.DotNetBar.ButtonItem()
        Me.Panel1.SuspendLayout()
        Me.PanelTors.SuspendLayout()
        CType(Me.SuperTabStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PanelTors)
        Me.Panel1.Location = New System.Drawing.Point(146, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(829, 285)
        Me.Panel1.TabIndex = 2
        '
        'PanelTors
        '
        Me.PanelTors.Controls.Add(Me.lblTips)
        Me.PanelTors.Location = New System.Drawing.Point(178, 13)
        Me.PanelTors.Name = "PanelTors"
        Me.PanelTors.Size = New System.Drawing.Size(343, 127)
        Me.PanelTors.TabIndex = 3
        '
        'lblTips
        '
        Me.lblTips.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTips.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTips.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTips.Location = New System.Drawing.Point(0, 0)
        Me.lblTips.Name = "lblTips"
        Me.lblTips.PaddingBottom = 5
        Me.lblTips.PaddingLeft = 5
        Me.lblTips.PaddingRight = 5
        Me.lblTips.PaddingTop = 5
        Me.lblTips.Size = New System.Drawing.Size(343, 127)
        Me.lblTips.TabIndex = 0
        Me.lblTips.Text = "Label1"
        Me.lblTips.TextLineAlignment = System.Drawing.StringAlignment.Near
        '
        'PanelBottom
        '
        Me.PanelBottom.Location = New System.Drawing.Point(324, 501)
        Me.PanelBottom.Name = "PanelBottom"
        Me.PanelBottom.Size = New System.Drawing.Size(200, 90)
        Me.PanelBottom.TabIndex = 4
        '
        'SuperTabStrip1
        '
        Me.SuperTabStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SuperTabStrip1.AutoSelectAttachedControl = False
        Me.SuperTabStrip1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.SuperTabStrip1.ContainerControlProcessDialogKey = True
        Me.SuperTabStrip1.ControlBox.CloseBox.Name = ""
        '
        '
        '
        Me.SuperTabStrip1.ControlBox.MenuBox.Name = ""
        Me.SuperTabStrip1.ControlBox.Name = ""
        Me.SuperTabStrip1.ControlBox.SubItems.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.SuperTabStrip1.ControlBox.MenuBox, Me.SuperTabStrip1.ControlBox.CloseBox})
        Me.SuperTabStrip1.FixedTabSize = New System.Drawing.Size(132, 36)
        Me.SuperTabStrip1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.SuperTabStrip1.ItemPadding.Bottom = 3
        Me.SuperTabStrip1.ItemPadding.Left = 3
        Me.SuperTabStrip1.ItemPadding.Right = 3
        Me.SuperTabStrip1.ItemPadding.Top = 3
        Me.SuperTabStrip1.Location = New System.Drawing.Point(0, 0)
        Me.SuperTabStrip1.Name = "SuperTabStrip1"
        Me.SuperTabStrip1.ReorderTabsEnabled = False
        Me.SuperTabStrip1.SelectedTabFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.SuperTabStrip1.SelectedTabIndex = 3
        Me.SuperTabStrip1.Size = New System.Drawing.Size(134, 603)
        Me.SuperTabStrip1.TabAlignment = DevComponents.DotNetBar.eTabStripAlignment.Left
        Me.SuperTabStrip1.TabCloseButtonHot = Nothing
        Me.SuperTabStrip1.TabFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.SuperTabStrip1.TabHorizontalSpacing = 0
        Me.SuperTabStrip1.TabIndex = 5
        Me.SuperTabStrip1.Tabs.AddRange(New DevComponents.DotNetBar.BaseItem() {Me.btnNewTor, Me.btnTorCount, Me.btnCopyProxyAddresses, Me.SuperTabItem1})
        Me.SuperTabStrip1.TabStyle = DevComponents.DotNetBar.eSuperTabStyle.Office2010BackstageBlue
        Me.SuperTabStrip1.TabVerticalSpacing = 5
        Me.SuperTabStrip1.Text = "SuperTabStrip1"
        '
        'btnNewTor
        '
        Me.btnNewTor.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnNewTor.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnNewTor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNewTor.Image = CType(resources.GetObject("btnNewTor.Image"), System.Drawing.Image)
        Me.btnNewTor.Name = "btnNewTor"
        Me.btnNewTor.Stretch = True
        Me.btnNewTor.Text = "New Tor"
        '
        'btnTorCount
        '
        Me.btnTorCount.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnTorCount.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnTorCount.Image = CType(resources.GetObject("btnTorCount.Image"), System.Drawing.Image)
        Me.btnTorCount.Name = "btnTorCount"
        Me.btnTorCount.Stretch = True
        Me.btnTorCount.Text = "Toplam Tor Sayısı"
        '
        'SuperTabItem1
        '
        Me.SuperTabItem1.GlobalItem = False
        Me.SuperTabItem1.Image = CType(resources.GetObject("SuperTabItem1.Image"), System.Drawing.Image)
        Me.SuperTabItem1.Name = "SuperTabItem1"
        Me.SuperTabItem1.Text = "Killswitch Kuralları"
        '
        'btnCopyProxyAddresses
        '
        Me.btnCopyProxyAddresses.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        Me.btnCopyProxyAddresses.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueWithBackground
        Me.btnCopyProxyAddresses.Image = CType(resources.GetObject("btnCopyProxyAddresses.Image"), System.Drawing.Image)
        Me.btnCopyProxyAddresses.Name = "btnCopyProxyAddresses"
        Me.btnCopyProxyAddresses.Text = "Copy Tor SOCKS5 Info To Clipboard"
        '
        'frmTorMulti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(987, 603)
        Me.Controls.Add(Me.SuperTabStrip1)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmTorMulti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tor Tasikliyok / Multi Tor"
        Me.Panel1.ResumeLayout(False)
        Me.PanelTors.ResumeLayout(False)
        CType(Me.SuperTabStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PanelTors As Panel
    Friend WithEvents lblTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelBottom As Panel
    Friend WithEvents SuperTabStrip1 As DevComponents.DotNetBar.SuperTabStrip
    Friend WithEvents btnNewTor As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents btnTorCount As DevComponents.DotNetBar.ButtonItem
    Friend WithEvents SuperTabItem1 As DevComponents.DotNetBar.SuperTabItem
    Friend WithEvents btnCopyProxyAddresses As DevComponents.DotNetBar.ButtonItem
End Class
