<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DonateButtonOcx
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DonateButtonOcx))
        Me.btnDonateTR = New DevComponents.DotNetBar.ButtonX()
        Me.btnDonate = New DevComponents.DotNetBar.ButtonX()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TimerFlicker = New System.Windows.Forms.Timer(Me.components)
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.btnBuyEn = New DevComponents.DotNetBar.ButtonX()
        Me.btnBuyTR = New DevComponents.DotNetBar.ButtonX()
        Me.btnUpgrade = New DevComponents.DotNetBar.ButtonX()
        Me.btnUpgradeTR = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'btnDonateTR
        '
        Me.btnDonateTR.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDonateTR.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDonateTR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDonateTR.FocusCuesEnabled = False
        Me.btnDonateTR.Font = New System.Drawing.Font(My.Resources.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDonateTR.Image = CType(resources.GetObject(My.Resources.ben.Xg()), System.Drawing.Image)
        Me.btnDonateTR.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnDonateTR.Location = New System.Drawing.Point(11, 235)
        Me.btnDonateTR.Name = My.Resources.ben.XH()
        Me.btnDonateTR.Size = New System.Drawing.Size(169, 39)
        Me.btnDonateTR.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnDonateTR.TabIndex = 96
        Me.btnDonateTR.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'btnDonate
        '
        Me.btnDonate.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDonate.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnDonate.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDonate.Font = New System.Drawing.Font(My.Resources.ben.aL(), 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDonate.Image = CType(resources.GetObject(My.Resources.ben.Xh()), System.Drawing.Image)
        Me.btnDonate.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnDonate.Location = New System.Drawing.Point(19, 142)
        Me.btnDonate.Name = My.Resources.ben.WS()
        Me.btnDonate.Size = New System.Drawing.Size(161, 42)
        Me.btnDonate.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnDonate.TabIndex = 94
        Me.btnDonate.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.LicenseKey = My.Resources.ben.XI()
        '
        'btnBuyEn
        '
        Me.btnBuyEn.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnBuyEn.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnBuyEn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBuyEn.FocusCuesEnabled = False
        Me.btnBuyEn.Font = New System.Drawing.Font(My.Resources.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuyEn.Image = CType(resources.GetObject(My.Resources.ben.Xi()), System.Drawing.Image)
        Me.btnBuyEn.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnBuyEn.Location = New System.Drawing.Point(19, 93)
        Me.btnBuyEn.Name = My.Resources.ben.XJ()
        Me.btnBuyEn.Size = New System.Drawing.Size(161, 43)
        Me.btnBuyEn.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnBuyEn.TabIndex = 97
        Me.btnBuyEn.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'btnBuyTR
        '
        Me.btnBuyTR.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnBuyTR.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnBuyTR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBuyTR.FocusCuesEnabled = False
        Me.btnBuyTR.Font = New System.Drawing.Font(My.Resources.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuyTR.Image = CType(resources.GetObject(My.Resources.ben.Xj()), System.Drawing.Image)
        Me.btnBuyTR.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnBuyTR.Location = New System.Drawing.Point(19, 190)
        Me.btnBuyTR.Name = My.Resources.ben.XK()
        Me.btnBuyTR.Size = New System.Drawing.Size(161, 39)
        Me.btnBuyTR.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnBuyTR.TabIndex = 98
        Me.btnBuyTR.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'btnUpgrade
        '
        Me.btnUpgrade.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUpgrade.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnUpgrade.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUpgrade.FocusCuesEnabled = False
        Me.btnUpgrade.Font = New System.Drawing.Font(My.Resources.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpgrade.Image = CType(resources.GetObject(My.Resources.ben.Xk()), System.Drawing.Image)
        Me.btnUpgrade.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnUpgrade.Location = New System.Drawing.Point(3, 3)
        Me.btnUpgrade.Name = My.Resources.ben.XL()
        Me.btnUpgrade.Size = New System.Drawing.Size(161, 39)
        Me.btnUpgrade.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnUpgrade.TabIndex = 99
        Me.btnUpgrade.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'btnUpgradeTR
        '
        Me.btnUpgradeTR.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUpgradeTR.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnUpgradeTR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUpgradeTR.FocusCuesEnabled = False
        Me.btnUpgradeTR.Font = New System.Drawing.Font(My.Resources.ben.aL(), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpgradeTR.Image = CType(resources.GetObject(My.Resources.ben.Xl()), System.Drawing.Image)
        Me.btnUpgradeTR.ImagePosition = DevComponents.DotNetBar.eImagePosition.Right
        Me.btnUpgradeTR.Location = New System.Drawing.Point(19, 48)
        Me.btnUpgradeTR.Name = My.Resources.ben.XM()
        Me.btnUpgradeTR.Size = New System.Drawing.Size(161, 39)
        Me.btnUpgradeTR.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnUpgradeTR.TabIndex = 100
        Me.btnUpgradeTR.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Right
        '
        'DonateButtonOcx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnUpgrade)
        Me.Controls.Add(Me.btnBuyTR)
        Me.Controls.Add(Me.btnUpgradeTR)
        Me.Controls.Add(Me.btnDonate)
        Me.Controls.Add(Me.btnBuyEn)
        Me.Controls.Add(Me.btnDonateTR)
        Me.Name = My.Resources.ben.Xm()
        Me.Size = New System.Drawing.Size(485, 469)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnDonateTR As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnDonate As DevComponents.DotNetBar.ButtonX
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TimerFlicker As System.Windows.Forms.Timer
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents btnBuyEn As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnBuyTR As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnUpgrade As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnUpgradeTR As DevComponents.DotNetBar.ButtonX
End Class
