<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetTorBridgeWithWebProxy
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetTorBridgeWithWebProxy))
        Me.ComboBoxEx1 = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.TextBoxobfs4 = New System.Windows.Forms.TextBox()
        Me.lblchoosebridgetype = New DevComponents.DotNetBar.LabelX()
        Me.ComboWebProxies = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        Me.lblChooseWebProxy = New DevComponents.DotNetBar.LabelX()
        Me.btnUpdateWebProxyList = New DevComponents.DotNetBar.ButtonX()
        Me.btnOpenWebProxy = New DevComponents.DotNetBar.ButtonX()
        Me.btncopybridgeurl = New DevComponents.DotNetBar.ButtonX()
        Me.btnOpenBridgePage = New DevComponents.DotNetBar.ButtonX()
        Me.lblBrdigeAddress = New DevComponents.DotNetBar.LabelX()
        Me.LabelXX1 = New ZalsaNo.LabelXX()
        Me.SuspendLayout()
        '
        'ComboBoxEx1
        '
        Me.ComboBoxEx1.DisplayMember = "Text"
        Me.ComboBoxEx1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboBoxEx1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxEx1.FocusCuesEnabled = False
        Me.ComboBoxEx1.FormattingEnabled = True
        Me.ComboBoxEx1.ItemHeight = 14
        Me.ComboBoxEx1.Location = New System.Drawing.Point(123, 3)
        Me.ComboBoxEx1.Name = "ComboBoxEx1"
        Me.ComboBoxEx1.Size = New System.Drawing.Size(212, 20)
        Me.ComboBoxEx1.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboBoxEx1.TabIndex = 288
        '
        'TextBoxobfs4
        '
        Me.TextBoxobfs4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxobfs4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxobfs4.Location = New System.Drawing.Point(123, 29)
        Me.TextBoxobfs4.Name = "TextBoxobfs4"
        Me.TextBoxobfs4.ReadOnly = True
        Me.TextBoxobfs4.Size = New System.Drawing.Size(502, 20)
        Me.TextBoxobfs4.TabIndex = 287
        '
        'lblchoosebridgetype
        '
        '
        '
        '
        Me.lblchoosebridgetype.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblchoosebridgetype.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblchoosebridgetype.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblchoosebridgetype.Location = New System.Drawing.Point(4, 3)
        Me.lblchoosebridgetype.Name = "lblchoosebridgetype"
        Me.lblchoosebridgetype.Size = New System.Drawing.Size(113, 20)
        Me.lblchoosebridgetype.TabIndex = 286
        Me.lblchoosebridgetype.Text = "Choose Bridge Type:"
        Me.lblchoosebridgetype.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'ComboWebProxies
        '
        Me.ComboWebProxies.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboWebProxies.DisplayMember = "Text"
        Me.ComboWebProxies.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ComboWebProxies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboWebProxies.FocusCuesEnabled = False
        Me.ComboWebProxies.FormattingEnabled = True
        Me.ComboWebProxies.ItemHeight = 14
        Me.ComboWebProxies.Location = New System.Drawing.Point(123, 55)
        Me.ComboWebProxies.Name = "ComboWebProxies"
        Me.ComboWebProxies.Size = New System.Drawing.Size(423, 20)
        Me.ComboWebProxies.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.ComboWebProxies.TabIndex = 292
        '
        'lblChooseWebProxy
        '
        '
        '
        '
        Me.lblChooseWebProxy.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblChooseWebProxy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChooseWebProxy.Location = New System.Drawing.Point(4, 55)
        Me.lblChooseWebProxy.Name = "lblChooseWebProxy"
        Me.lblChooseWebProxy.Size = New System.Drawing.Size(113, 20)
        Me.lblChooseWebProxy.TabIndex = 291
        Me.lblChooseWebProxy.Text = "Choose Web Proxy:"
        Me.lblChooseWebProxy.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'btnUpdateWebProxyList
        '
        Me.btnUpdateWebProxyList.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnUpdateWebProxyList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUpdateWebProxyList.FocusCuesEnabled = False
        Me.btnUpdateWebProxyList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdateWebProxyList.Image = CType(resources.GetObject("btnUpdateWebProxyList.Image"), System.Drawing.Image)
        Me.btnUpdateWebProxyList.Location = New System.Drawing.Point(123, 81)
        Me.btnUpdateWebProxyList.Name = "btnUpdateWebProxyList"
        Me.btnUpdateWebProxyList.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnUpdateWebProxyList.Size = New System.Drawing.Size(218, 20)
        Me.btnUpdateWebProxyList.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnUpdateWebProxyList.TabIndex = 293
        Me.btnUpdateWebProxyList.Text = "Update Web Proxy List"
        Me.btnUpdateWebProxyList.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btnOpenWebProxy
        '
        Me.btnOpenWebProxy.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOpenWebProxy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenWebProxy.FocusCuesEnabled = False
        Me.btnOpenWebProxy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenWebProxy.Image = CType(resources.GetObject("btnOpenWebProxy.Image"), System.Drawing.Image)
        Me.btnOpenWebProxy.ImageFixedSize = New System.Drawing.Size(20, 20)
        Me.btnOpenWebProxy.Location = New System.Drawing.Point(552, 55)
        Me.btnOpenWebProxy.Name = "btnOpenWebProxy"
        Me.btnOpenWebProxy.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnOpenWebProxy.Size = New System.Drawing.Size(184, 20)
        Me.btnOpenWebProxy.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnOpenWebProxy.TabIndex = 294
        Me.btnOpenWebProxy.Text = "Open Web Proxy"
        Me.btnOpenWebProxy.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btncopybridgeurl
        '
        Me.btncopybridgeurl.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btncopybridgeurl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btncopybridgeurl.FocusCuesEnabled = False
        Me.btncopybridgeurl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btncopybridgeurl.Image = CType(resources.GetObject("btncopybridgeurl.Image"), System.Drawing.Image)
        Me.btncopybridgeurl.ImageFixedSize = New System.Drawing.Size(20, 20)
        Me.btncopybridgeurl.Location = New System.Drawing.Point(663, 29)
        Me.btncopybridgeurl.Name = "btncopybridgeurl"
        Me.btncopybridgeurl.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btncopybridgeurl.Size = New System.Drawing.Size(73, 20)
        Me.btncopybridgeurl.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btncopybridgeurl.TabIndex = 295
        Me.btncopybridgeurl.Text = "Copy"
        Me.btncopybridgeurl.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'btnOpenBridgePage
        '
        Me.btnOpenBridgePage.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnOpenBridgePage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenBridgePage.FocusCuesEnabled = False
        Me.btnOpenBridgePage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpenBridgePage.Image = CType(resources.GetObject("btnOpenBridgePage.Image"), System.Drawing.Image)
        Me.btnOpenBridgePage.ImageFixedSize = New System.Drawing.Size(20, 20)
        Me.btnOpenBridgePage.Location = New System.Drawing.Point(631, 29)
        Me.btnOpenBridgePage.Name = "btnOpenBridgePage"
        Me.btnOpenBridgePage.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnOpenBridgePage.Size = New System.Drawing.Size(26, 20)
        Me.btnOpenBridgePage.Style = DevComponents.DotNetBar.eDotNetBarStyle.StyleManagerControlled
        Me.btnOpenBridgePage.TabIndex = 296
        Me.btnOpenBridgePage.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        Me.btnOpenBridgePage.TextColor = System.Drawing.Color.Maroon
        '
        'lblBrdigeAddress
        '
        '
        '
        '
        Me.lblBrdigeAddress.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblBrdigeAddress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBrdigeAddress.Location = New System.Drawing.Point(4, 29)
        Me.lblBrdigeAddress.Name = "lblBrdigeAddress"
        Me.lblBrdigeAddress.Size = New System.Drawing.Size(113, 20)
        Me.lblBrdigeAddress.TabIndex = 297
        Me.lblBrdigeAddress.Text = "Bridge Address:"
        Me.lblBrdigeAddress.TextAlignment = System.Drawing.StringAlignment.Far
        '
        'LabelXX1
        '
        Me.LabelXX1._DocumentText = ""
        Me.LabelXX1.AllowWebBrowserDrop = False
        Me.LabelXX1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelXX1.FullScreenButonText = ""
        Me.LabelXX1.Location = New System.Drawing.Point(4, 116)
        Me.LabelXX1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.LabelXX1.Name = "LabelXX1"
        Me.LabelXX1.ScriptErrorsSuppressed = True
        Me.LabelXX1.Size = New System.Drawing.Size(732, 356)
        Me.LabelXX1.TabIndex = 290
        '
        'frmGetTorBridgeWithWebProxy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(739, 477)
        Me.Controls.Add(Me.lblBrdigeAddress)
        Me.Controls.Add(Me.btnOpenBridgePage)
        Me.Controls.Add(Me.btncopybridgeurl)
        Me.Controls.Add(Me.ComboWebProxies)
        Me.Controls.Add(Me.btnOpenWebProxy)
        Me.Controls.Add(Me.btnUpdateWebProxyList)
        Me.Controls.Add(Me.lblChooseWebProxy)
        Me.Controls.Add(Me.LabelXX1)
        Me.Controls.Add(Me.ComboBoxEx1)
        Me.Controls.Add(Me.TextBoxobfs4)
        Me.Controls.Add(Me.lblchoosebridgetype)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGetTorBridgeWithWebProxy"
        Me.Text = "Get Tor Bridge with Web Proxy"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelXX1 As LabelXX
    Friend WithEvents ComboBoxEx1 As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents TextBoxobfs4 As System.Windows.Forms.TextBox
    Friend WithEvents lblchoosebridgetype As DevComponents.DotNetBar.LabelX
    Friend WithEvents ComboWebProxies As DevComponents.DotNetBar.Controls.ComboBoxEx
    Friend WithEvents lblChooseWebProxy As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnUpdateWebProxyList As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnOpenWebProxy As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btncopybridgeurl As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnOpenBridgePage As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblBrdigeAddress As DevComponents.DotNetBar.LabelX
End Class
