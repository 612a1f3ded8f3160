<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVirtuallicense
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVirtuallicense))
        Me.btnVirtualLicense = New DevComponents.DotNetBar.ButtonX()
        Me.lblHelp = New DevComponents.DotNetBar.LabelX()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ProgressBarX1 = New DevComponents.DotNetBar.Controls.ProgressBarX()
        Me.RichTextBoxEx1 = New DevComponents.DotNetBar.Controls.RichTextBoxEx()
        Me.btnUniversallicense = New DevComponents.DotNetBar.ButtonX()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnVirtualLicense
        '
        Me.btnVirtualLicense.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnVirtualLicense.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnVirtualLicense.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnVirtualLicense.FocusCuesEnabled = False
        Me.btnVirtualLicense.Font = New System.Drawing.Font(My.Resources.FontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnVirtualLicense.Image = CType(resources.GetObject("btnVirtualLicense.Image"), System.Drawing.Image)
        Me.btnVirtualLicense.Location = New System.Drawing.Point(4, 281)
        Me.btnVirtualLicense.Name = "btnVirtualLicense"
        Me.btnVirtualLicense.Size = New System.Drawing.Size(159, 37)
        Me.btnVirtualLicense.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnVirtualLicense.TabIndex = 3
        Me.btnVirtualLicense.Text = My.Resources.btnMachineKeyValue
        '
        'lblHelp
        '
        Me.lblHelp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblHelp.Font = New System.Drawing.Font(My.Resources.FontName, 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblHelp.Location = New System.Drawing.Point(0, 2)
        Me.lblHelp.Name = "lblHelp"
        Me.lblHelp.PaddingBottom = 5
        Me.lblHelp.PaddingLeft = 5
        Me.lblHelp.PaddingRight = 5
        Me.lblHelp.PaddingTop = 5
        Me.lblHelp.Size = New System.Drawing.Size(661, 273)
        Me.lblHelp.TabIndex = 4
        Me.lblHelp.Text = "LabelX1"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ProgressBarX1)
        Me.Panel1.Controls.Add(Me.RichTextBoxEx1)
        Me.Panel1.Location = New System.Drawing.Point(205, 261)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(142, 59)
        Me.Panel1.TabIndex = 5
        Me.Panel1.Visible = False
        '
        'ProgressBarX1
        '
        Me.ProgressBarX1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.ProgressBarX1.ColorTable = DevComponents.DotNetBar.eProgressBarItemColor.Paused
        Me.ProgressBarX1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBarX1.FocusCuesEnabled = False
        Me.ProgressBarX1.Location = New System.Drawing.Point(0, 41)
        Me.ProgressBarX1.Name = "ProgressBarX1"
        Me.ProgressBarX1.Size = New System.Drawing.Size(142, 18)
        Me.ProgressBarX1.TabIndex = 3
        Me.ProgressBarX1.TextVisible = True
        '
        'RichTextBoxEx1
        '
        Me.RichTextBoxEx1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBoxEx1.BackgroundStyle.Class = ""
        Me.RichTextBoxEx1.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.RichTextBoxEx1.Font = New System.Drawing.Font(My.Resources.FontName, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.RichTextBoxEx1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBoxEx1.Name = "RichTextBoxEx1"
        Me.RichTextBoxEx1.Size = New System.Drawing.Size(142, 41)
        Me.RichTextBoxEx1.TabIndex = 1
        '
        'btnUniversallicense
        '
        Me.btnUniversallicense.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUniversallicense.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUniversallicense.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnUniversallicense.FocusCuesEnabled = False
        Me.btnUniversallicense.Font = New System.Drawing.Font(My.Resources.FontName, 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnUniversallicense.Image = CType(resources.GetObject("btnUniversallicense.Image"), System.Drawing.Image)
        Me.btnUniversallicense.Location = New System.Drawing.Point(437, 281)
        Me.btnUniversallicense.Name = "btnUniversallicense"
        Me.btnUniversallicense.Size = New System.Drawing.Size(224, 37)
        Me.btnUniversallicense.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnUniversallicense.TabIndex = 6
        Me.btnUniversallicense.Text = My.Resources.btnUniversalkey
        '
        'frmVirtuallicense
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(665, 322)
        Me.Controls.Add(Me.btnUniversallicense)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnVirtualLicense)
        Me.Controls.Add(Me.lblHelp)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font(My.Resources.FontName, 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmVirtuallicense"
        Me.Text = "Virtual License"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnVirtualLicense As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblHelp As DevComponents.DotNetBar.LabelX
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBarX1 As DevComponents.DotNetBar.Controls.ProgressBarX
    Friend WithEvents RichTextBoxEx1 As DevComponents.DotNetBar.Controls.RichTextBoxEx
    Friend WithEvents btnUniversallicense As DevComponents.DotNetBar.ButtonX
End Class
