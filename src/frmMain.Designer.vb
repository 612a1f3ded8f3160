<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMain
    Inherits DevComponents.DotNetBar.Office2007Form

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
        Me.MainTopMenu1 = New ZalsaNo.MainTopMenu()
        Me.PanelTools = New System.Windows.Forms.FlowLayoutPanel()
        Me.MyAdsBox1 = New ZalsaNo.MyAdsBox()
        Me.DonateButtonOcx1 = New ZalsaNo.DonateButtonOcx()
        Me.SuspendLayout()
        '
        'MainTopMenu1
        '
        Me.MainTopMenu1.Dock = System.Windows.Forms.DockStyle.Top
        Me.MainTopMenu1.Name = "MainTopMenu1"
        '
        'PanelTools
        '
        Me.PanelTools.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelTools.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.PanelTools.Name = "PanelTools"
        Me.PanelTools.Padding = New System.Windows.Forms.Padding(12)
        '
        'MyAdsBox1
        '
        Me.MyAdsBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.MyAdsBox1.Name = "MyAdsBox1"
        '
        'DonateButtonOcx1
        '
        Me.DonateButtonOcx1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DonateButtonOcx1.Name = "DonateButtonOcx1"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(520, 420)
        Me.Controls.Add(Me.PanelTools)
        Me.Controls.Add(Me.MyAdsBox1)
        Me.Controls.Add(Me.DonateButtonOcx1)
        Me.Controls.Add(Me.MainTopMenu1)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents MainTopMenu1 As ZalsaNo.MainTopMenu
    Friend WithEvents PanelTools As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents MyAdsBox1 As ZalsaNo.MyAdsBox
    Friend WithEvents DonateButtonOcx1 As ZalsaNo.DonateButtonOcx
End Class
