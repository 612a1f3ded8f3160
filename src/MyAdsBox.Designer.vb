<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MyAdsBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MyAdsBox))
        Me.btnClose = New DevComponents.DotNetBar.ButtonX()
        Me.lblAds = New DevComponents.DotNetBar.LabelX()
        Me.btnFacebook = New DevComponents.DotNetBar.ButtonX()
        Me.btnTwitter = New DevComponents.DotNetBar.ButtonX()
        Me.btnRate = New DevComponents.DotNetBar.ButtonX()
        Me.btnNext = New DevComponents.DotNetBar.ButtonX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PicIcon = New System.Windows.Forms.PictureBox()
        Me.TimerAdrotator = New System.Windows.Forms.Timer(Me.components)
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.PanelIcons = New System.Windows.Forms.Panel()
        Me.PicDonate = New System.Windows.Forms.PictureBox()
        Me.PicInfo = New System.Windows.Forms.PictureBox()
        Me.PicDownload = New System.Windows.Forms.PictureBox()
        Me.PicExclamationRed = New System.Windows.Forms.PictureBox()
        Me.PicExclamation = New System.Windows.Forms.PictureBox()
        Me.PicQuestion = New System.Windows.Forms.PictureBox()
        Me.TimerLoad = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRateThisBlink = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PicIcon,System.ComponentModel.ISupportInitialize).BeginInit
        Me.PanelIcons.SuspendLayout
        CType(Me.PicDonate,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PicInfo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PicDownload,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PicExclamationRed,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PicExclamation,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.PicQuestion,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClose.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.FocusCuesEnabled = false
        Me.btnClose.Font = New System.Drawing.Font(baa.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnClose.Image = CType(resources.GetObject(baa.ben.aK()),System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(1191, 1)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(1)
        Me.btnClose.Name = baa.ben.ak()
        Me.btnClose.Size = New System.Drawing.Size(20, 58)
        Me.btnClose.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnClose.TabIndex = 100
        '
        'lblAds
        '
        Me.lblAds.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.lblAds.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblAds.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAds.Font = New System.Drawing.Font(baa.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblAds.Location = New System.Drawing.Point(35, 2)
        Me.lblAds.Margin = New System.Windows.Forms.Padding(1)
        Me.lblAds.Name = baa.ben.XR()
        Me.lblAds.Size = New System.Drawing.Size(1112, 58)
        Me.lblAds.TabIndex = 1
        Me.lblAds.Text = baa.ben.Xr()
        '
        'btnFacebook
        '
        Me.btnFacebook.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnFacebook.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnFacebook.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnFacebook.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFacebook.FocusCuesEnabled = false
        Me.btnFacebook.Font = New System.Drawing.Font(baa.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnFacebook.Image = CType(resources.GetObject(baa.ben.XS()),System.Drawing.Image)
        Me.btnFacebook.Location = New System.Drawing.Point(593, 12)
        Me.btnFacebook.Margin = New System.Windows.Forms.Padding(1)
        Me.btnFacebook.Name = baa.ben.Xs()
        Me.btnFacebook.Size = New System.Drawing.Size(20, 23)
        Me.btnFacebook.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnFacebook.TabIndex = 101
        '
        'btnTwitter
        '
        Me.btnTwitter.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnTwitter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnTwitter.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnTwitter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTwitter.FocusCuesEnabled = false
        Me.btnTwitter.Font = New System.Drawing.Font(baa.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnTwitter.Image = CType(resources.GetObject(baa.ben.XT()),System.Drawing.Image)
        Me.btnTwitter.Location = New System.Drawing.Point(561, 3)
        Me.btnTwitter.Margin = New System.Windows.Forms.Padding(1)
        Me.btnTwitter.Name = baa.ben.Xt()
        Me.btnTwitter.Size = New System.Drawing.Size(20, 21)
        Me.btnTwitter.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnTwitter.TabIndex = 102
        '
        'btnRate
        '
        Me.btnRate.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnRate.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnRate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRate.FocusCuesEnabled = false
        Me.btnRate.Font = New System.Drawing.Font(baa.ben.aL(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnRate.Image = CType(resources.GetObject(baa.ben.XU()),System.Drawing.Image)
        Me.btnRate.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnRate.Location = New System.Drawing.Point(269, 3)
        Me.btnRate.Margin = New System.Windows.Forms.Padding(1)
        Me.btnRate.Name = baa.ben.Xu()
        Me.btnRate.Size = New System.Drawing.Size(79, 21)
        Me.btnRate.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnRate.TabIndex = 103
        Me.btnRate.Text = baa.ben.XV()
        Me.btnRate.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        Me.btnRate.TextColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        '
        'btnNext
        '
        Me.btnNext.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnNext.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnNext.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNext.FocusCuesEnabled = false
        Me.btnNext.Font = New System.Drawing.Font(baa.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnNext.Image = CType(resources.GetObject(baa.ben.Xv()),System.Drawing.Image)
        Me.btnNext.Location = New System.Drawing.Point(1, 2)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(1)
        Me.btnNext.Name = baa.ben.XW()
        Me.btnNext.Size = New System.Drawing.Size(38, 41)
        Me.btnNext.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnNext.TabIndex = 104
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.PicIcon)
        Me.Panel1.Controls.Add(Me.lblAds)
        Me.Panel1.Location = New System.Drawing.Point(41, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(1)
        Me.Panel1.Name = baa.ben.vx()
        Me.Panel1.Size = New System.Drawing.Size(1148, 59)
        Me.Panel1.TabIndex = 8
        '
        'PicIcon
        '
        Me.PicIcon.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicIcon.Dock = System.Windows.Forms.DockStyle.Left
        Me.PicIcon.Location = New System.Drawing.Point(0, 0)
        Me.PicIcon.Name = baa.ben.Xw()
        Me.PicIcon.Size = New System.Drawing.Size(32, 59)
        Me.PicIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicIcon.TabIndex = 2
        Me.PicIcon.TabStop = false
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.LicenseKey = baa.ben.XI()
        '
        'PanelIcons
        '
        Me.PanelIcons.Controls.Add(Me.PicDonate)
        Me.PanelIcons.Controls.Add(Me.PicInfo)
        Me.PanelIcons.Controls.Add(Me.PicDownload)
        Me.PanelIcons.Controls.Add(Me.btnTwitter)
        Me.PanelIcons.Controls.Add(Me.btnRate)
        Me.PanelIcons.Controls.Add(Me.btnFacebook)
        Me.PanelIcons.Controls.Add(Me.PicExclamationRed)
        Me.PanelIcons.Controls.Add(Me.PicExclamation)
        Me.PanelIcons.Controls.Add(Me.PicQuestion)
        Me.PanelIcons.Location = New System.Drawing.Point(272, 7)
        Me.PanelIcons.Name = baa.ben.XX()
        Me.PanelIcons.Size = New System.Drawing.Size(668, 47)
        Me.PanelIcons.TabIndex = 28
        Me.PanelIcons.Visible = false
        '
        'PicDonate
        '
        Me.PicDonate.Image = CType(resources.GetObject(baa.ben.WA()),System.Drawing.Image)
        Me.PicDonate.Location = New System.Drawing.Point(193, 3)
        Me.PicDonate.Name = baa.ben.Wa()
        Me.PicDonate.Size = New System.Drawing.Size(72, 32)
        Me.PicDonate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicDonate.TabIndex = 31
        Me.PicDonate.TabStop = false
        '
        'PicInfo
        '
        Me.PicInfo.Image = CType(resources.GetObject(baa.ben.Xx()),System.Drawing.Image)
        Me.PicInfo.Location = New System.Drawing.Point(155, 3)
        Me.PicInfo.Name = baa.ben.XY()
        Me.PicInfo.Size = New System.Drawing.Size(32, 32)
        Me.PicInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicInfo.TabIndex = 30
        Me.PicInfo.TabStop = false
        '
        'PicDownload
        '
        Me.PicDownload.Image = CType(resources.GetObject(baa.ben.Xy()),System.Drawing.Image)
        Me.PicDownload.Location = New System.Drawing.Point(117, 3)
        Me.PicDownload.Name = baa.ben.XZ()
        Me.PicDownload.Size = New System.Drawing.Size(32, 32)
        Me.PicDownload.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicDownload.TabIndex = 29
        Me.PicDownload.TabStop = false
        '
        'PicExclamationRed
        '
        Me.PicExclamationRed.Image = CType(resources.GetObject(baa.ben.Xz()),System.Drawing.Image)
        Me.PicExclamationRed.Location = New System.Drawing.Point(79, 3)
        Me.PicExclamationRed.Name = baa.ben.xA()
        Me.PicExclamationRed.Size = New System.Drawing.Size(32, 32)
        Me.PicExclamationRed.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicExclamationRed.TabIndex = 28
        Me.PicExclamationRed.TabStop = false
        '
        'PicExclamation
        '
        Me.PicExclamation.Image = CType(resources.GetObject(baa.ben.xa()),System.Drawing.Image)
        Me.PicExclamation.Location = New System.Drawing.Point(41, 3)
        Me.PicExclamation.Name = baa.ben.xB()
        Me.PicExclamation.Size = New System.Drawing.Size(32, 32)
        Me.PicExclamation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicExclamation.TabIndex = 27
        Me.PicExclamation.TabStop = false
        '
        'PicQuestion
        '
        Me.PicQuestion.Image = CType(resources.GetObject(baa.ben.xb()),System.Drawing.Image)
        Me.PicQuestion.Location = New System.Drawing.Point(3, 3)
        Me.PicQuestion.Name = baa.ben.xC()
        Me.PicQuestion.Size = New System.Drawing.Size(32, 32)
        Me.PicQuestion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicQuestion.TabIndex = 26
        Me.PicQuestion.TabStop = false
        '
        'TimerLoad
        '
        Me.TimerLoad.Interval = 1000
        '
        'TimerRateThisBlink
        '
        Me.TimerRateThisBlink.Interval = 1000
        '
        'MyAdsBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelIcons)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnClose)
        Me.Name = baa.ben.xc()
        Me.Size = New System.Drawing.Size(1212, 60)
        Me.Panel1.ResumeLayout(false)
        CType(Me.PicIcon,System.ComponentModel.ISupportInitialize).EndInit
        Me.PanelIcons.ResumeLayout(false)
        CType(Me.PicDonate,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PicInfo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PicDownload,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PicExclamationRed,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PicExclamation,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.PicQuestion,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblAds As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnFacebook As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnTwitter As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnRate As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnNext As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TimerAdrotator As System.Windows.Forms.Timer
    Friend WithEvents PicIcon As System.Windows.Forms.PictureBox
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents PanelIcons As System.Windows.Forms.Panel
    Friend WithEvents PicDonate As System.Windows.Forms.PictureBox
    Friend WithEvents PicInfo As System.Windows.Forms.PictureBox
    Friend WithEvents PicDownload As System.Windows.Forms.PictureBox
    Friend WithEvents PicExclamationRed As System.Windows.Forms.PictureBox
    Friend WithEvents PicExclamation As System.Windows.Forms.PictureBox
    Friend WithEvents PicQuestion As System.Windows.Forms.PictureBox
    Friend WithEvents TimerLoad As System.Windows.Forms.Timer
    Friend WithEvents TimerRateThisBlink As System.Windows.Forms.Timer
End Class
