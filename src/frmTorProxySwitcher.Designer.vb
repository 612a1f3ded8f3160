<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTorProxySwitcher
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTorProxySwitcher))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.PanelTop = New System.Windows.Forms.Panel()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'PanelTop
        '
        Me.PanelTop.Location = New System.Drawing.Point(165, 73)
        Me.PanelTop.Name = frmTorProxySwitcher.OL("vIG2&DK8tzQCs5k<^W]/bI/")
        Me.PanelTop.Size = New System.Drawing.Size(200, 100)
        Me.PanelTop.TabIndex = 0
        '
        'PanelBottom
        '
        Me.PanelBottom.Location = New System.Drawing.Point(165, 194)
        Me.PanelBottom.Name = frmTorProxySwitcher.OL("eG2BR2LIt^Pzu,Wbrz~RF~m&|ppb")
        Me.PanelBottom.Size = New System.Drawing.Size(200, 90)
        Me.PanelBottom.TabIndex = 1
        '
        'frmTorProxySwitcher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 572)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.PanelTop)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font(frmTorProxySwitcher.OL("iS*GqlM:sK"), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject(frmTorProxySwitcher.OL("'(t,Q^Uwf5'wv?4'&*sz")), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = frmTorProxySwitcher.OL("iG2BR2LU]Ws*FNpv1")
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = frmTorProxySwitcher.OL("iH2JX5LxzQA")
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Timer2 As Timer
    Friend WithEvents PanelTop As Panel
    Friend WithEvents PanelBottom As Panel
End Class
