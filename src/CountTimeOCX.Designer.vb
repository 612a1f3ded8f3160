<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CountTimeOCX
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CountTimeOCX))
        Me.lblTime = New DevComponents.DotNetBar.LabelX()
        Me.lblUpgrade = New DevComponents.DotNetBar.LabelX()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.picWarning = New System.Windows.Forms.PictureBox()
        Me.panelWarning = New System.Windows.Forms.Panel()
        Me.lblWarning = New DevComponents.DotNetBar.LabelX()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.picWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelWarning.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.BackColor = System.Drawing.Color.Black
        '
        '
        '
        Me.lblTime.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.lblTime.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.Aqua
        Me.lblTime.Location = New System.Drawing.Point(44, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(115, 37)
        Me.lblTime.TabIndex = 285
        Me.lblTime.Text = "00:00:10"
        Me.lblTime.TextAlignment = System.Drawing.StringAlignment.Center
        '
        'lblUpgrade
        '
        Me.lblUpgrade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblUpgrade.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.lblUpgrade.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblUpgrade.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblUpgrade.ForeColor = System.Drawing.Color.White
        Me.lblUpgrade.Location = New System.Drawing.Point(180, 0)
        Me.lblUpgrade.Name = "lblUpgrade"
        Me.lblUpgrade.PaddingLeft = 10
        Me.lblUpgrade.Size = New System.Drawing.Size(474, 40)
        Me.lblUpgrade.TabIndex = 287
        Me.lblUpgrade.Text = "Trial period expired. Upgrade now 40% OFF"
        Me.lblUpgrade.WordWrap = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'picWarning
        '
        Me.picWarning.Image = CType(resources.GetObject("picWarning.Image"), System.Drawing.Image)
        Me.picWarning.Location = New System.Drawing.Point(5, 3)
        Me.picWarning.Name = "picWarning"
        Me.picWarning.Size = New System.Drawing.Size(33, 34)
        Me.picWarning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picWarning.TabIndex = 288
        Me.picWarning.TabStop = False
        '
        'panelWarning
        '
        Me.panelWarning.Controls.Add(Me.lblWarning)
        Me.panelWarning.Controls.Add(Me.PictureBox1)
        Me.panelWarning.Location = New System.Drawing.Point(180, 132)
        Me.panelWarning.Name = "panelWarning"
        Me.panelWarning.Padding = New System.Windows.Forms.Padding(5)
        Me.panelWarning.Size = New System.Drawing.Size(315, 105)
        Me.panelWarning.TabIndex = 311
        Me.panelWarning.Visible = False
        '
        'lblWarning
        '
        Me.lblWarning.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblWarning.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblWarning.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblWarning.BackgroundStyle.BorderLeftWidth = 1
        Me.lblWarning.BackgroundStyle.BorderRightWidth = 1
        Me.lblWarning.BackgroundStyle.BorderTopWidth = 1
        Me.lblWarning.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblWarning.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblWarning.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(69, 4)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(238, 96)
        Me.lblWarning.TabIndex = 296
        Me.lblWarning.Text = "Danger Scripts Detected. If you have problem in running this software please send" & _
    " the save file from the folder Save to support@helpdesk.example.<br/><br/>Save Fi" & _
    "le location is in the software Menu -> File -> Backup."
        Me.lblWarning.WordWrap = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 96)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 295
        Me.PictureBox1.TabStop = False
        '
        'CountTimeOCX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.Controls.Add(Me.panelWarning)
        Me.Controls.Add(Me.picWarning)
        Me.Controls.Add(Me.lblUpgrade)
        Me.Controls.Add(Me.lblTime)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.Name = "CountTimeOCX"
        Me.Size = New System.Drawing.Size(654, 340)
        CType(Me.picWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelWarning.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTime As DevComponents.DotNetBar.LabelX
    Friend WithEvents lblUpgrade As DevComponents.DotNetBar.LabelX
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents picWarning As System.Windows.Forms.PictureBox
    Friend WithEvents panelWarning As System.Windows.Forms.Panel
    Friend WithEvents lblWarning As DevComponents.DotNetBar.LabelX
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
