<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KillSwitchOcx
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
        Me.killswitchText = New DevComponents.DotNetBar.LabelX()
        Me.btnStartKillswitch = New DevComponents.DotNetBar.ButtonX()
        Me.btnStopKillswitch = New DevComponents.DotNetBar.ButtonX()
        Me.SuspendLayout()
        '
        'killswitchText
        '
        Me.killswitchText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.killswitchText.Location = New System.Drawing.Point(0, 0)
        Me.killswitchText.Name = "killswitchText"
        Me.killswitchText.PaddingLeft = 10
        Me.killswitchText.Size = New System.Drawing.Size(440, 58)
        Me.killswitchText.TabIndex = 2
        Me.killswitchText.Text = "Kill switch is OFF"
        Me.killswitchText.WordWrap = True
        '
        'btnStartKillswitch
        '
        Me.btnStartKillswitch.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnStartKillswitch.Location = New System.Drawing.Point(440, 0)
        Me.btnStartKillswitch.Name = "btnStartKillswitch"
        Me.btnStartKillswitch.Size = New System.Drawing.Size(130, 58)
        Me.btnStartKillswitch.TabIndex = 0
        Me.btnStartKillswitch.Text = "Start kill switch"
        '
        'btnStopKillswitch
        '
        Me.btnStopKillswitch.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnStopKillswitch.Enabled = False
        Me.btnStopKillswitch.Location = New System.Drawing.Point(570, 0)
        Me.btnStopKillswitch.Name = "btnStopKillswitch"
        Me.btnStopKillswitch.Size = New System.Drawing.Size(130, 58)
        Me.btnStopKillswitch.TabIndex = 1
        Me.btnStopKillswitch.Text = "Stop kill switch"
        '
        'KillSwitchOcx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.killswitchText)
        Me.Controls.Add(Me.btnStartKillswitch)
        Me.Controls.Add(Me.btnStopKillswitch)
        Me.Name = "KillSwitchOcx"
        Me.Size = New System.Drawing.Size(700, 58)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents killswitchText As DevComponents.DotNetBar.LabelX
    Friend WithEvents btnStartKillswitch As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnStopKillswitch As DevComponents.DotNetBar.ButtonX
End Class
