Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Validator

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKayit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKayit))
        Me.CustomValidator1 = New DevComponents.DotNetBar.Validator.CustomValidator()
        Me.lblProductSerial = New DevComponents.DotNetBar.LabelX()
        Me.RegularExpressionValidator1 = New DevComponents.DotNetBar.Validator.RegularExpressionValidator()
        Me.txtACode = New DevComponents.DotNetBar.Controls.TextBoxX()
        Me.lblActivationCode = New DevComponents.DotNetBar.LabelX()
        Me.btnPasteActivationcode = New DevComponents.DotNetBar.ButtonX()
        Me.btnCopyPSerial = New DevComponents.DotNetBar.ButtonX()
        Me.lblTop = New DevComponents.DotNetBar.LabelX()
        Me.SuperTooltip1 = New DevComponents.DotNetBar.SuperTooltip()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblSerial = New DevComponents.DotNetBar.LabelX()
        Me.btnActivate1 = New System.Windows.Forms.Button()
        Me.PicCoins = New System.Windows.Forms.PictureBox()
        Me.btnBuyOrMakeDonation1 = New System.Windows.Forms.Button()
        Me.lblMessage = New DevComponents.DotNetBar.LabelX()
        Me.LinkLabelWebSite = New System.Windows.Forms.LinkLabel()
        Me.lblSendEmailForHelp = New DevComponents.DotNetBar.LabelX()
        Me.btnCopyEmail = New DevComponents.DotNetBar.ButtonX()
        Me.panelLine = New System.Windows.Forms.Panel()
        Me.btnActivate2 = New DevComponents.DotNetBar.ButtonX()
        Me.picHand = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        CType(Me.PicCoins, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CustomValidator1
        '
        Me.CustomValidator1.ErrorMessage = "Fill!"
        Me.CustomValidator1.HighlightColor = DevComponents.DotNetBar.Validator.eHighlightColor.Red
        '
        'lblProductSerial
        '
        '
        '
        '
        Me.lblProductSerial.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblProductSerial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductSerial.Location = New System.Drawing.Point(9, 74)
        Me.lblProductSerial.Name = "lblProductSerial"
        Me.lblProductSerial.Size = New System.Drawing.Size(115, 22)
        Me.lblProductSerial.TabIndex = 10
        Me.lblProductSerial.Text = "Product Serial:"
        '
        'RegularExpressionValidator1
        '
        Me.RegularExpressionValidator1.ErrorMessage = "Fill!"
        Me.RegularExpressionValidator1.HighlightColor = DevComponents.DotNetBar.Validator.eHighlightColor.Red
        Me.RegularExpressionValidator1.ValidationExpression = "[\w]+"
        '
        'txtACode
        '
        Me.txtACode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtACode.BackColor = System.Drawing.Color.White
        '
        '
        '
        Me.txtACode.Border.Class = "TextBoxBorder"
        Me.txtACode.Border.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.txtACode.FocusHighlightEnabled = True
        Me.txtACode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.txtACode.ForeColor = System.Drawing.Color.Black
        Me.txtACode.Location = New System.Drawing.Point(79, 37)
        Me.txtACode.Multiline = True
        Me.txtACode.Name = "txtACode"
        Me.txtACode.Size = New System.Drawing.Size(511, 48)
        Me.txtACode.TabIndex = 1
        '
        'lblActivationCode
        '
        Me.lblActivationCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblActivationCode.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblActivationCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblActivationCode.ForeColor = System.Drawing.Color.Maroon
        Me.lblActivationCode.Location = New System.Drawing.Point(79, 10)
        Me.lblActivationCode.Name = "lblActivationCode"
        Me.lblActivationCode.Size = New System.Drawing.Size(694, 23)
        Me.lblActivationCode.TabIndex = 3
        Me.lblActivationCode.Text = "1. Copy your computer serial number via right-click ""Copy To Clipboard&quot;<b>" & Global.Microsoft.VisualBasic.ChrW(9) & "or" & Global.Microsoft.VisualBasic.ChrW(9) & "</b>Send your computer serial by email<b>" & Global.Microsoft.VisualBasic.ChrW(9) & "or" & Global.Microsoft.VisualBasic.ChrW(9) & "<" & _
            "/b>" & Global.Microsoft.VisualBasic.ChrW(10) & "           <i>Paste it </i><b>back</b><i> to the registration site, click the buy " & _
            "or spend button and it will give you the registration code</i>"
        '
        'btnPasteActivationcode
        '
        Me.btnPasteActivationcode.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnPasteActivationcode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPasteActivationcode.CausesValidation = False
        Me.btnPasteActivationcode.ColorTable = DevComponents.DotNetBar.eButtonColor.BlueOrb
        Me.btnPasteActivationcode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPasteActivationcode.FocusCuesEnabled = False
        Me.btnPasteActivationcode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnPasteActivationcode.Image = CType(resources.GetObject("btnPasteActivationcode.Image"), System.Drawing.Image)
        Me.btnPasteActivationcode.Location = New System.Drawing.Point(593, 37)
        Me.btnPasteActivationcode.Name = "btnPasteActivationcode"
        Me.btnPasteActivationcode.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnPasteActivationcode.Size = New System.Drawing.Size(180, 48)
        Me.btnPasteActivationcode.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnPasteActivationcode.TabIndex = 2
        Me.btnPasteActivationcode.Text = "            Paste from Clipboard"
        Me.btnPasteActivationcode.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btnCopyPSerial
        '
        Me.btnCopyPSerial.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCopyPSerial.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopyPSerial.CausesValidation = False
        Me.btnCopyPSerial.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnCopyPSerial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCopyPSerial.FocusCuesEnabled = False
        Me.btnCopyPSerial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyPSerial.Image = CType(resources.GetObject("btnCopyPSerial.Image"), System.Drawing.Image)
        Me.btnCopyPSerial.Location = New System.Drawing.Point(239, 75)
        Me.btnCopyPSerial.Name = "btnCopyPSerial"
        Me.btnCopyPSerial.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnCopyPSerial.Size = New System.Drawing.Size(149, 21)
        Me.btnCopyPSerial.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCopyPSerial.TabIndex = 2
        Me.btnCopyPSerial.Text = "                Copy to Clipboard"
        Me.btnCopyPSerial.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'lblTop
        '
        Me.lblTop.AutoSize = True
        '
        '
        '
        Me.lblTop.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblTop.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTop.ForeColor = System.Drawing.Color.DarkViolet
        Me.lblTop.Location = New System.Drawing.Point(88, 15)
        Me.lblTop.Name = "lblTop"
        Me.lblTop.Size = New System.Drawing.Size(328, 15)
        Me.lblTop.TabIndex = 8
        Me.lblTop.Text = "Enterprise License"
        Me.lblTop.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'SuperTooltip1
        '
        Me.SuperTooltip1.LicenseKey = "YOUR-DOTNETBAR-LICENSE-KEY"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblSerial)
        Me.Panel1.Controls.Add(Me.btnActivate1)
        Me.Panel1.Controls.Add(Me.PicCoins)
        Me.Panel1.Controls.Add(Me.btnCopyPSerial)
        Me.Panel1.Controls.Add(Me.lblTop)
        Me.Panel1.Controls.Add(Me.lblProductSerial)
        Me.Panel1.Location = New System.Drawing.Point(12, 343)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(551, 162)
        Me.Panel1.TabIndex = 77
        Me.Panel1.Visible = False
        '
        'lblSerial
        '
        Me.lblSerial.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblSerial.BackgroundStyle.BackColor = System.Drawing.Color.WhiteSmoke
        Me.lblSerial.BackgroundStyle.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.lblSerial.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblSerial.BackgroundStyle.BorderBottomWidth = 1
        Me.lblSerial.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.lblSerial.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblSerial.BackgroundStyle.BorderLeftWidth = 1
        Me.lblSerial.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblSerial.BackgroundStyle.BorderRightWidth = 1
        Me.lblSerial.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblSerial.BackgroundStyle.BorderTopWidth = 1
        Me.lblSerial.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSerial.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSerial.Location = New System.Drawing.Point(88, 75)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.Size = New System.Drawing.Size(145, 21)
        Me.lblSerial.TabIndex = 0
        Me.lblSerial.WordWrap = True
        '
        'btnActivate1
        '
        Me.btnActivate1.BackColor = System.Drawing.Color.Navy
        Me.btnActivate1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnActivate1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActivate1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnActivate1.ForeColor = System.Drawing.Color.White
        Me.btnActivate1.Location = New System.Drawing.Point(358, 15)
        Me.btnActivate1.Name = "btnActivate1"
        Me.btnActivate1.Size = New System.Drawing.Size(173, 35)
        Me.btnActivate1.TabIndex = 3
        Me.btnActivate1.Text = "Activate"
        Me.btnActivate1.UseVisualStyleBackColor = False
        '
        'PicCoins
        '
        Me.PicCoins.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicCoins.Image = CType(resources.GetObject("PicCoins.Image"), System.Drawing.Image)
        Me.PicCoins.Location = New System.Drawing.Point(9, 15)
        Me.PicCoins.Name = "PicCoins"
        Me.PicCoins.Size = New System.Drawing.Size(32, 32)
        Me.PicCoins.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicCoins.TabIndex = 77
        Me.PicCoins.TabStop = False
        '
        'btnBuyOrMakeDonation1
        '
        Me.btnBuyOrMakeDonation1.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnBuyOrMakeDonation1.BackColor = System.Drawing.Color.Navy
        Me.btnBuyOrMakeDonation1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBuyOrMakeDonation1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBuyOrMakeDonation1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnBuyOrMakeDonation1.ForeColor = System.Drawing.Color.White
        Me.btnBuyOrMakeDonation1.Location = New System.Drawing.Point(193, 465)
        Me.btnBuyOrMakeDonation1.Name = "btnBuyOrMakeDonation1"
        Me.btnBuyOrMakeDonation1.Size = New System.Drawing.Size(314, 40)
        Me.btnBuyOrMakeDonation1.TabIndex = 0
        Me.btnBuyOrMakeDonation1.Text = "Donate"
        Me.btnBuyOrMakeDonation1.UseVisualStyleBackColor = False
        Me.btnBuyOrMakeDonation1.Visible = False
        '
        'lblMessage
        '
        Me.lblMessage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblMessage.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblMessage.BackgroundStyle.BorderBottomWidth = 1
        Me.lblMessage.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.lblMessage.BackgroundStyle.BorderLeft = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblMessage.BackgroundStyle.BorderLeftWidth = 1
        Me.lblMessage.BackgroundStyle.BorderRight = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblMessage.BackgroundStyle.BorderRightWidth = 1
        Me.lblMessage.BackgroundStyle.BorderTop = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblMessage.BackgroundStyle.BorderTopWidth = 1
        Me.lblMessage.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblMessage.Location = New System.Drawing.Point(10, 140)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.PaddingBottom = 5
        Me.lblMessage.PaddingLeft = 5
        Me.lblMessage.PaddingRight = 5
        Me.lblMessage.PaddingTop = 5
        Me.lblMessage.Size = New System.Drawing.Size(763, 319)
        Me.lblMessage.TabIndex = 79
        Me.lblMessage.Text = "<b><i>{msg}</i></b>"
        Me.lblMessage.WordWrap = True
        '
        'LinkLabelWebSite
        '
        Me.LinkLabelWebSite.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabelWebSite.AutoSize = True
        Me.LinkLabelWebSite.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabelWebSite.LinkColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LinkLabelWebSite.Location = New System.Drawing.Point(612, 531)
        Me.LinkLabelWebSite.Name = "LinkLabelWebSite"
        Me.LinkLabelWebSite.Size = New System.Drawing.Size(162, 16)
        Me.LinkLabelWebSite.TabIndex = 6
        Me.LinkLabelWebSite.TabStop = True
        Me.LinkLabelWebSite.Text = "www.supportdesk.example"
        '
        'lblSendEmailForHelp
        '
        Me.lblSendEmailForHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblSendEmailForHelp.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblSendEmailForHelp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblSendEmailForHelp.Location = New System.Drawing.Point(41, 525)
        Me.lblSendEmailForHelp.Name = "lblSendEmailForHelp"
        Me.lblSendEmailForHelp.Size = New System.Drawing.Size(307, 23)
        Me.lblSendEmailForHelp.TabIndex = 5
        Me.lblSendEmailForHelp.Text = "Need more help? <a href=""mailto:help@supportdesk.example""><b><u>help@supportdesk" & _
            ".example</u></b></a>"
        '
        'btnCopyEmail
        '
        Me.btnCopyEmail.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnCopyEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopyEmail.CausesValidation = False
        Me.btnCopyEmail.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnCopyEmail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCopyEmail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopyEmail.Image = CType(resources.GetObject("btnCopyEmail.Image"), System.Drawing.Image)
        Me.btnCopyEmail.Location = New System.Drawing.Point(10, 524)
        Me.btnCopyEmail.Name = "btnCopyEmail"
        Me.btnCopyEmail.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnCopyEmail.Size = New System.Drawing.Size(25, 24)
        Me.btnCopyEmail.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnCopyEmail.TabIndex = 0
        Me.btnCopyEmail.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'panelLine
        '
        Me.panelLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panelLine.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.panelLine.Location = New System.Drawing.Point(10, 511)
        Me.panelLine.Name = "panelLine"
        Me.panelLine.Size = New System.Drawing.Size(763, 10)
        Me.panelLine.TabIndex = 84
        Me.panelLine.Visible = False
        '
        'btnActivate2
        '
        Me.btnActivate2.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnActivate2.CausesValidation = False
        Me.btnActivate2.ColorTable = DevComponents.DotNetBar.eButtonColor.Flat
        Me.btnActivate2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnActivate2.FocusCuesEnabled = False
        Me.btnActivate2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnActivate2.Location = New System.Drawing.Point(197, 92)
        Me.btnActivate2.Name = "btnActivate2"
        Me.btnActivate2.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnActivate2.Size = New System.Drawing.Size(127, 34)
        Me.btnActivate2.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnActivate2.TabIndex = 2
        Me.btnActivate2.Text = "Activate"
        '
        'picHand
        '
        Me.picHand.Cursor = System.Windows.Forms.Cursors.Default
        Me.picHand.Image = CType(resources.GetObject("picHand.Image"), System.Drawing.Image)
        Me.picHand.Location = New System.Drawing.Point(41, 37)
        Me.picHand.Name = "picHand"
        Me.picHand.Size = New System.Drawing.Size(32, 26)
        Me.picHand.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picHand.TabIndex = 85
        Me.picHand.TabStop = False
        '
        'frmKayit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(781, 556)
        Me.Controls.Add(Me.btnBuyOrMakeDonation1)
        Me.Controls.Add(Me.picHand)
        Me.Controls.Add(Me.btnActivate2)
        Me.Controls.Add(Me.panelLine)
        Me.Controls.Add(Me.btnCopyEmail)
        Me.Controls.Add(Me.lblSendEmailForHelp)
        Me.Controls.Add(Me.LinkLabelWebSite)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnPasteActivationcode)
        Me.Controls.Add(Me.txtACode)
        Me.Controls.Add(Me.lblActivationCode)
        Me.Controls.Add(Me.lblMessage)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKayit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reg. {msg}"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicCoins, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CustomValidator1 As CustomValidator
    Private WithEvents lblProductSerial As LabelX
    Friend WithEvents RegularExpressionValidator1 As RegularExpressionValidator
    Private WithEvents txtACode As DevComponents.DotNetBar.Controls.TextBoxX
    Private WithEvents lblActivationCode As LabelX
    Friend WithEvents btnPasteActivationcode As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnCopyPSerial As DevComponents.DotNetBar.ButtonX
    Private WithEvents lblTop As LabelX
    Friend WithEvents SuperTooltip1 As DevComponents.DotNetBar.SuperTooltip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PicCoins As System.Windows.Forms.PictureBox
    Friend WithEvents lblMessage As DevComponents.DotNetBar.LabelX
    Friend WithEvents LinkLabelWebSite As System.Windows.Forms.LinkLabel
    Private WithEvents lblSendEmailForHelp As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnCopyEmail As DevComponents.DotNetBar.ButtonX
    Friend WithEvents panelLine As System.Windows.Forms.Panel
    Friend WithEvents btnBuyOrMakeDonation1 As System.Windows.Forms.Button
    Friend WithEvents btnActivate1 As System.Windows.Forms.Button
    Private WithEvents lblSerial As LabelX
    Friend WithEvents btnActivate2 As DevComponents.DotNetBar.ButtonX
    Friend WithEvents picHand As PictureBox
End Class
