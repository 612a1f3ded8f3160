<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlertCustom
    Inherits DevComponents.DotNetBar.Balloon
    
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>  _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents LabelX2 As DevComponents.DotNetBar.LabelX
    Friend WithEvents imgExclamation As DevComponents.DotNetBar.Controls.ReflectionImage
    Friend WithEvents imgError As DevComponents.DotNetBar.Controls.ReflectionImage
    Friend WithEvents imgInformation As DevComponents.DotNetBar.Controls.ReflectionImage
    Friend WithEvents btnClose As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblTitle As DevComponents.DotNetBar.LabelX
    Friend WithEvents imgInfo As DevComponents.DotNetBar.Controls.ReflectionImage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>  _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlertCustom))
        Me.imgInfo = New DevComponents.DotNetBar.Controls.ReflectionImage()
        Me.LabelX2 = New DevComponents.DotNetBar.LabelX()
        Me.imgExclamation = New DevComponents.DotNetBar.Controls.ReflectionImage()
        Me.imgError = New DevComponents.DotNetBar.Controls.ReflectionImage()
        Me.imgInformation = New DevComponents.DotNetBar.Controls.ReflectionImage()
        Me.btnClose = New DevComponents.DotNetBar.ButtonX()
        Me.lblTitle = New DevComponents.DotNetBar.LabelX()
        Me.SuspendLayout()
        '
        'imgInfo
        '
        Me.imgInfo.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.imgInfo.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.imgInfo.Image = CType(resources.GetObject("imgInfo.Image"), System.Drawing.Image)
        Me.imgInfo.Location = New System.Drawing.Point(8, 4)
        Me.imgInfo.Name = "imgInfo"
        Me.imgInfo.Size = New System.Drawing.Size(27, 46)
        Me.imgInfo.TabIndex = 8
        '
        'LabelX2
        '
        Me.LabelX2.AutoSize = True
        Me.LabelX2.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.LabelX2.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.LabelX2.Location = New System.Drawing.Point(41, 30)
        Me.LabelX2.MinimumSize = New System.Drawing.Size(263, 89)
        Me.LabelX2.Name = "LabelX2"
        Me.LabelX2.Size = New System.Drawing.Size(263, 89)
        Me.LabelX2.TabIndex = 11
        '
        'imgExclamation
        '
        Me.imgExclamation.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.imgExclamation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.imgExclamation.Image = CType(resources.GetObject("imgExclamation.Image"), System.Drawing.Image)
        Me.imgExclamation.Location = New System.Drawing.Point(8, 4)
        Me.imgExclamation.Name = "imgExclamation"
        Me.imgExclamation.Size = New System.Drawing.Size(27, 46)
        Me.imgExclamation.TabIndex = 12
        '
        'imgError
        '
        Me.imgError.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.imgError.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.imgError.Image = CType(resources.GetObject("imgError.Image"), System.Drawing.Image)
        Me.imgError.Location = New System.Drawing.Point(8, 4)
        Me.imgError.Name = "imgError"
        Me.imgError.Size = New System.Drawing.Size(27, 46)
        Me.imgError.TabIndex = 13
        '
        'imgInformation
        '
        Me.imgInformation.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.imgInformation.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.imgInformation.Image = CType(resources.GetObject("imgInformation.Image"), System.Drawing.Image)
        Me.imgInformation.Location = New System.Drawing.Point(8, 4)
        Me.imgInformation.Name = "imgInformation"
        Me.imgInformation.Size = New System.Drawing.Size(27, 46)
        Me.imgInformation.TabIndex = 8
        '
        'btnClose
        '
        Me.btnClose.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.Transparent
        Me.btnClose.ColorTable = CType(8, DevComponents.DotNetBar.eButtonColor)
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.FocusCuesEnabled = False
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(318, 2)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(20, 20)
        Me.btnClose.Style = CType(8, DevComponents.DotNetBar.eDotNetBarStyle)
        Me.btnClose.TabIndex = 14
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        '
        '
        '
        Me.lblTitle.BackgroundStyle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.BackgroundStyle.BackColor2 = System.Drawing.Color.Transparent
        Me.lblTitle.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Maroon
        Me.lblTitle.Location = New System.Drawing.Point(41, 4)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(271, 20)
        Me.lblTitle.TabIndex = 204
        Me.lblTitle.Text = "<b>Error Message</b>"
        Me.lblTitle.TextAlignment = System.Drawing.StringAlignment.Center
        Me.lblTitle.WordWrap = True
        '
        'AlertCustom
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(201, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.BorderColor = System.Drawing.Color.FromArgb(CType(CType(101, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(207, Byte), Integer))
        Me.CaptionFont = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClientSize = New System.Drawing.Size(341, 139)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.imgError)
        Me.Controls.Add(Me.imgExclamation)
        Me.Controls.Add(Me.LabelX2)
        Me.Controls.Add(Me.imgInfo)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer), CType(CType(76, Byte), Integer))
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "AlertCustom"
        Me.ShowCloseButton = False
        Me.Style = DevComponents.DotNetBar.eBallonStyle.Office2007Alert
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
