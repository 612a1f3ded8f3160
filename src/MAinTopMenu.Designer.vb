<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainTopMenu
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainTopMenu))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PicHelp = New System.Windows.Forms.PictureBox()
        Me.PictureUac = New System.Windows.Forms.PictureBox()
        Me.PicDonate = New System.Windows.Forms.PictureBox()
        Me.Piclicense = New System.Windows.Forms.PictureBox()
        Me.picSettings = New System.Windows.Forms.PictureBox()
        Me.picCopy = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PicHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureUac, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDonate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Piclicense, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCopy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.Font = New System.Drawing.Font(UIText.ToolStripFontName, 8.25!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = UIText.ToolStrip1Name
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(919, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = UIText.ToolStrip1Name
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.picCopy)
        Me.Panel1.Controls.Add(Me.PicHelp)
        Me.Panel1.Controls.Add(Me.PictureUac)
        Me.Panel1.Controls.Add(Me.PicDonate)
        Me.Panel1.Controls.Add(Me.Piclicense)
        Me.Panel1.Controls.Add(Me.picSettings)
        Me.Panel1.Location = New System.Drawing.Point(220, 160)
        Me.Panel1.Name = UIText.Panel1Name
        Me.Panel1.Size = New System.Drawing.Size(264, 149)
        Me.Panel1.TabIndex = 244
        Me.Panel1.Visible = False
        '
        'PicHelp
        '
        Me.PicHelp.Image = CType(resources.GetObject(UIText.PicHelpImageKey), System.Drawing.Image)
        Me.PicHelp.Location = New System.Drawing.Point(6, 14)
        Me.PicHelp.Name = UIText.PicHelpName
        Me.PicHelp.Size = New System.Drawing.Size(24, 24)
        Me.PicHelp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicHelp.TabIndex = 246
        Me.PicHelp.TabStop = False
        '
        'PictureUac
        '
        Me.PictureUac.Image = CType(resources.GetObject(UIText.PictureUacImageKey), System.Drawing.Image)
        Me.PictureUac.Location = New System.Drawing.Point(6, 44)
        Me.PictureUac.Name = UIText.PictureUacName
        Me.PictureUac.Size = New System.Drawing.Size(24, 24)
        Me.PictureUac.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureUac.TabIndex = 245
        Me.PictureUac.TabStop = False
        '
        'PicDonate
        '
        Me.PicDonate.Image = CType(resources.GetObject(UIText.PicDonateImageKey), System.Drawing.Image)
        Me.PicDonate.Location = New System.Drawing.Point(120, 62)
        Me.PicDonate.Name = UIText.PicDonateName
        Me.PicDonate.Size = New System.Drawing.Size(85, 24)
        Me.PicDonate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicDonate.TabIndex = 244
        Me.PicDonate.TabStop = False
        '
        'Piclicense
        '
        Me.Piclicense.Image = CType(resources.GetObject(UIText.PiclicenseImageKey), System.Drawing.Image)
        Me.Piclicense.Location = New System.Drawing.Point(62, 14)
        Me.Piclicense.Name = UIText.PiclicenseName
        Me.Piclicense.Size = New System.Drawing.Size(24, 24)
        Me.Piclicense.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Piclicense.TabIndex = 243
        Me.Piclicense.TabStop = False
        '
        'picSettings
        '
        Me.picSettings.Image = CType(resources.GetObject(UIText.PicSettingsImageKey), System.Drawing.Image)
        Me.picSettings.Location = New System.Drawing.Point(36, 14)
        Me.picSettings.Name = UIText.PicSettingsName
        Me.picSettings.Size = New System.Drawing.Size(20, 20)
        Me.picSettings.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSettings.TabIndex = 242
        Me.picSettings.TabStop = False
        '
        'picCopy
        '
        Me.picCopy.Image = CType(resources.GetObject(UIText.PicCopyImageKey), System.Drawing.Image)
        Me.picCopy.Location = New System.Drawing.Point(36, 44)
        Me.picCopy.Name = UIText.PicCopyName
        Me.picCopy.Size = New System.Drawing.Size(24, 24)
        Me.picCopy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picCopy.TabIndex = 247
        Me.picCopy.TabStop = False
        '
        'MainTopMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = UIText.MainTopMenuName
        Me.Size = New System.Drawing.Size(919, 336)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicHelp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureUac, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDonate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Piclicense, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCopy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel1 As Panel
    Friend WithEvents picSettings As PictureBox
    Friend WithEvents Piclicense As PictureBox
    Friend WithEvents PicDonate As PictureBox
    Friend WithEvents PictureUac As PictureBox
    Friend WithEvents PicHelp As PictureBox
    Friend WithEvents picCopy As PictureBox
End Class
