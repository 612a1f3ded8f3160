<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DoYouSeeThisWindow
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DoYouSeeThisWindow))
        Me.CircularProgress3 = New DevComponents.DotNetBar.Controls.CircularProgress()
        Me.lblContent = New DevComponents.DotNetBar.LabelX()
        Me.btnYes = New DevComponents.DotNetBar.ButtonX()
        Me.TimerStatrUp = New System.Windows.Forms.Timer(Me.components)
        Me.CheckBoxDonotShowAgain = New DevComponents.DotNetBar.Controls.CheckBoxX()
        Me.SuspendLayout()
        '
        'CircularProgress3
        '
        Me.CircularProgress3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.CircularProgress3.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CircularProgress3.FocusCuesEnabled = False
        Me.CircularProgress3.Location = New System.Drawing.Point(2, 35)
        Me.CircularProgress3.Name = "CircularProgress3"
        Me.CircularProgress3.ProgressBarType = DevComponents.DotNetBar.eCircularProgressType.Dot
        Me.CircularProgress3.ProgressColor = System.Drawing.Color.Maroon
        Me.CircularProgress3.ProgressTextFormat = "0"
        Me.CircularProgress3.Size = New System.Drawing.Size(68, 65)
        Me.CircularProgress3.Style = DevComponents.DotNetBar.eDotNetBarStyle.OfficeXP
        Me.CircularProgress3.TabIndex = 251
        Me.CircularProgress3.Value = 100
        '
        'lblContent
        '
        Me.lblContent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.lblContent.BackgroundStyle.BorderBottom = DevComponents.DotNetBar.eStyleBorderType.Solid
        Me.lblContent.BackgroundStyle.BorderBottomWidth = 1
        Me.lblContent.BackgroundStyle.BorderColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(227, Byte), Integer), CType(CType(231, Byte), Integer))
        Me.lblContent.BackgroundStyle.BorderLeftWidth = 1
        Me.lblContent.BackgroundStyle.BorderRightWidth = 1
        Me.lblContent.BackgroundStyle.BorderTopWidth = 1
        Me.lblContent.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.lblContent.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.lblContent.Location = New System.Drawing.Point(85, 12)
        Me.lblContent.Name = "lblContent"
        Me.lblContent.Size = New System.Drawing.Size(533, 111)
        Me.lblContent.TabIndex = 292
        Me.lblContent.Text = "adsa"
        Me.lblContent.WordWrap = True
        '
        'btnYes
        '
        Me.btnYes.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnYes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnYes.FocusCuesEnabled = False
        Me.btnYes.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.btnYes.Image = CType(resources.GetObject("btnYes.Image"), System.Drawing.Image)
        Me.btnYes.Location = New System.Drawing.Point(564, 128)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor()
        Me.btnYes.Size = New System.Drawing.Size(54, 31)
        Me.btnYes.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.btnYes.TabIndex = 308
        Me.btnYes.Text = "Yes"
        Me.btnYes.TextAlignment = DevComponents.DotNetBar.eButtonTextAlignment.Left
        '
        'TimerStatrUp
        '
        Me.TimerStatrUp.Interval = 1000
        '
        'CheckBoxDonotShowAgain
        '
        Me.CheckBoxDonotShowAgain.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        '
        '
        '
        Me.CheckBoxDonotShowAgain.BackgroundStyle.CornerType = DevComponents.DotNetBar.eCornerType.Square
        Me.CheckBoxDonotShowAgain.FocusCuesEnabled = False
        Me.CheckBoxDonotShowAgain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxDonotShowAgain.Location = New System.Drawing.Point(2, 136)
        Me.CheckBoxDonotShowAgain.Name = "CheckBoxDonotShowAgain"
        Me.CheckBoxDonotShowAgain.Size = New System.Drawing.Size(260, 23)
        Me.CheckBoxDonotShowAgain.Style = DevComponents.DotNetBar.eDotNetBarStyle.Metro
        Me.CheckBoxDonotShowAgain.TabIndex = 309
        Me.CheckBoxDonotShowAgain.Text = "Do not show this Window again"
        '
        'DoYouSeeThisWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 163)
        Me.ControlBox = False
        Me.Controls.Add(Me.CheckBoxDonotShowAgain)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.lblContent)
        Me.Controls.Add(Me.CircularProgress3)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(162, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "DoYouSeeThisWindow"
        Me.Text = "Do You See This Window"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CircularProgress3 As DevComponents.DotNetBar.Controls.CircularProgress
    Friend WithEvents lblContent As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnYes As DevComponents.DotNetBar.ButtonX
    Friend WithEvents TimerStatrUp As System.Windows.Forms.Timer
    Friend WithEvents CheckBoxDonotShowAgain As DevComponents.DotNetBar.Controls.CheckBoxX
End Class
