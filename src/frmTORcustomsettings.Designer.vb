<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmTORcustomsettings
    Inherits DevComponents.DotNetBar.Office2007Form

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTORcustomsettings))
        Me.TextBoxX1 = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.btnReset2Default = New DevComponents.DotNetBar.ButtonX()
        Me.btnRedo = New DevComponents.DotNetBar.ButtonX()
        Me.btnUndo = New DevComponents.DotNetBar.ButtonX()
        Me.btnSave = New DevComponents.DotNetBar.ButtonX()
        Me.PanelCustomTorSettings = New System.Windows.Forms.Panel()
        Me.lblTips = New DevComponents.DotNetBar.LabelX()
        Me.LabelXX1 = New LabelXX()
        Me.PanelCustomTorSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxX1
        '
        Me.TextBoxX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.TextBoxX1.Border.Class = ApplicationWideSettings.NothingString
        Me.TextBoxX1.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.TextBoxX1.Font = New System.Drawing.Font(ApplicationWideSettings.VpnFixedFontFamily, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxX1.Location = New System.Drawing.Point(3, 91)
        Me.TextBoxX1.Multiline = True
        Me.TextBoxX1.Name = "TextBoxX1"
        Me.TextBoxX1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxX1.Size = New System.Drawing.Size(918, 526)
        Me.TextBoxX1.TabIndex = 289
        Me.TextBoxX1.WatermarkEnabled = False
        Me.TextBoxX1.WordWrap = False
        '
        'btnReset2Default
        '
        Me.btnReset2Default.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnReset2Default.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset2Default.FocusCuesEnabled = False
        Me.btnReset2Default.Font = New System.Drawing.Font(ApplicationWideSettings.VpnFixedFontFamily, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset2Default.Image = CType(resources.GetObject("btnReset2Default.Image"), System.Drawing.Image)
        Me.btnReset2Default.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnReset2Default.Location = New System.Drawing.Point(790, 61)
        Me.btnReset2Default.Name = "btnReset2Default"
        Me.btnReset2Default.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnReset2Default.Size = New System.Drawing.Size(131, 24)
        Me.btnReset2Default.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnReset2Default.TabIndex = 294
        Me.btnReset2Default.Text = "Restore"
        Me.btnReset2Default.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'btnRedo
        '
        Me.btnRedo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnRedo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRedo.Enabled = False
        Me.btnRedo.FocusCuesEnabled = False
        Me.btnRedo.Font = New System.Drawing.Font(ApplicationWideSettings.VpnFixedFontFamily, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.Location = New System.Drawing.Point(35, 61)
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnRedo.Size = New System.Drawing.Size(25, 24)
        Me.btnRedo.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnRedo.TabIndex = 293
        '
        'btnUndo
        '
        Me.btnUndo.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUndo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUndo.Enabled = False
        Me.btnUndo.FocusCuesEnabled = False
        Me.btnUndo.Font = New System.Drawing.Font(ApplicationWideSettings.VpnFixedFontFamily, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.Location = New System.Drawing.Point(4, 61)
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnUndo.Size = New System.Drawing.Size(25, 24)
        Me.btnUndo.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnUndo.TabIndex = 292
        '
        'btnSave
        '
        Me.btnSave.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSave.Enabled = False
        Me.btnSave.FocusCuesEnabled = False
        Me.btnSave.Font = New System.Drawing.Font(ApplicationWideSettings.VpnFixedFontFamily, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(66, 61)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnSave.Size = New System.Drawing.Size(70, 24)
        Me.btnSave.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnSave.TabIndex = 291
        Me.btnSave.Text = "&Save Changes"
        Me.btnSave.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'PanelCustomTorSettings
        '
        Me.PanelCustomTorSettings.Controls.Add(Me.LabelXX1)
        Me.PanelCustomTorSettings.Controls.Add(Me.TextBoxX1)
        Me.PanelCustomTorSettings.Controls.Add(Me.btnReset2Default)
        Me.PanelCustomTorSettings.Controls.Add(Me.btnUndo)
        Me.PanelCustomTorSettings.Controls.Add(Me.btnRedo)
        Me.PanelCustomTorSettings.Controls.Add(Me.btnSave)
        Me.PanelCustomTorSettings.Controls.Add(Me.lblTips)
        Me.PanelCustomTorSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelCustomTorSettings.Location = New System.Drawing.Point(0, 0)
        Me.PanelCustomTorSettings.Name = "PanelCustomTorSettings"
        Me.PanelCustomTorSettings.Size = New System.Drawing.Size(924, 620)
        Me.PanelCustomTorSettings.TabIndex = 318
        '
        'lblTips
        '
        '
        '
        '
        Me.lblTips.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTips.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTips.Font = New System.Drawing.Font(ApplicationWideSettings.VpnFixedFontFamily, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblTips.Location = New System.Drawing.Point(0, 0)
        Me.lblTips.Name = "lblTips"
        Me.lblTips.PaddingLeft = 5
        Me.lblTips.PaddingRight = 5
        Me.lblTips.Size = New System.Drawing.Size(924, 55)
        Me.lblTips.TabIndex = 314
        Me.lblTips.Text = "Tips"
        Me.lblTips.WordWrap = True
        '
        'LabelXX1
        '
        Me.LabelXX1._DocumentText = ApplicationWideSettings.NothingString
        Me.LabelXX1.FullScreenButonText = ApplicationWideSettings.NothingString
        Me.LabelXX1.Location = New System.Drawing.Point(233, 5)
        Me.LabelXX1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.LabelXX1.Name = "LabelXX1"
        Me.LabelXX1.ScriptErrorsSuppressed = True
        Me.LabelXX1.Size = New System.Drawing.Size(359, 24)
        Me.LabelXX1.TabIndex = 285
        Me.LabelXX1.Visible = False
        '
        'frmTORcustomsettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(924, 620)
        Me.Controls.Add(Me.PanelCustomTorSettings)
        Me.DoubleBuffered = True
        Me.Name = "frmTORcustomsettings"
        Me.Text = "Tor Custom Settings Editor (System.Net.Torrc)"
        Me.PanelCustomTorSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTips As DevComponents.DotNetBar.LabelX
    Friend WithEvents PanelCustomTorSettings As System.Windows.Forms.Panel
    Friend WithEvents btnReset2Default As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnUndo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnRedo As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnSave As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TextBoxX1 As DevComponents.DotNetBar.Controls.TextBoxX
    Friend WithEvents LabelXX1 As LabelXX
End Class
