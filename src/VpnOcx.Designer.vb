<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VpnOcx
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
        Me.gridServers = New DevComponents.DotNetBar.SuperGrid.SuperGridControl()
        Me.colHostName = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.colCountryLong = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.colIP = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.colPort = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.colScore = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.colPing = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.colSpeed = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.colNumVpnSessions = New DevComponents.DotNetBar.SuperGrid.GridColumn()
        Me.pnButtons = New System.Windows.Forms.Panel()
        Me.btnConnect = New DevComponents.DotNetBar.ButtonX()
        Me.btnImport = New DevComponents.DotNetBar.ButtonX()
        Me.lblStatus = New DevComponents.DotNetBar.LabelX()
        Me.RichTextBoxEx1 = New DevComponents.DotNetBar.Controls.RichTextBoxEx()
        Me.pnButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridServers
        '
        Me.gridServers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridServers.Name = "gridServers"
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colHostName)
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colCountryLong)
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colIP)
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colPort)
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colScore)
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colPing)
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colSpeed)
        Me.gridServers.PrimaryGrid.Columns.Add(Me.colNumVpnSessions)
        Me.gridServers.PrimaryGrid.VirtualMode = True
        Me.gridServers.PrimaryGrid.ShowRowHeaders = False
        Me.gridServers.TabIndex = 2
        '
        'columns: Name is the VPNHolder property shown and sorted by
        '
        Me.colHostName.Name = "HostName"
        Me.colHostName.HeaderText = "Host"
        Me.colHostName.Width = 200
        Me.colCountryLong.Name = "CountryLong"
        Me.colCountryLong.HeaderText = "Country"
        Me.colCountryLong.Width = 140
        Me.colIP.Name = "IP"
        Me.colIP.HeaderText = "IP"
        Me.colIP.Width = 120
        Me.colPort.Name = "Port"
        Me.colPort.HeaderText = "Port"
        Me.colPort.Width = 60
        Me.colScore.Name = "Score"
        Me.colScore.HeaderText = "Score"
        Me.colScore.Width = 90
        Me.colPing.Name = "Ping"
        Me.colPing.HeaderText = "Ping"
        Me.colPing.Width = 60
        Me.colSpeed.Name = "Speed"
        Me.colSpeed.HeaderText = "Speed"
        Me.colSpeed.Width = 100
        Me.colNumVpnSessions.Name = "NumVpnSessions"
        Me.colNumVpnSessions.HeaderText = "Sessions"
        Me.colNumVpnSessions.Width = 70
        '
        'pnButtons
        '
        Me.pnButtons.Controls.Add(Me.btnConnect)
        Me.pnButtons.Controls.Add(Me.btnImport)
        Me.pnButtons.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnButtons.Location = New System.Drawing.Point(0, 24)
        Me.pnButtons.Name = "pnButtons"
        Me.pnButtons.Size = New System.Drawing.Size(800, 36)
        Me.pnButtons.TabIndex = 1
        '
        'btnConnect
        '
        Me.btnConnect.ColorTable = DevComponents.DotNetBar.eButtonColor.OrangeWithBackground
        Me.btnConnect.Location = New System.Drawing.Point(190, 4)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(140, 28)
        Me.btnConnect.TabIndex = 1
        Me.btnConnect.Text = "Connect"
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(4, 4)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(180, 28)
        Me.btnImport.TabIndex = 0
        Me.btnImport.Text = "Import VPN Gate CSV ..."
        '
        'lblStatus
        '
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStatus.Location = New System.Drawing.Point(0, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(800, 24)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "Not connected"
        '
        'RichTextBoxEx1
        '
        Me.RichTextBoxEx1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RichTextBoxEx1.Location = New System.Drawing.Point(0, 400)
        Me.RichTextBoxEx1.Name = "RichTextBoxEx1"
        Me.RichTextBoxEx1.RichTextBox.ReadOnly = True
        Me.RichTextBoxEx1.Size = New System.Drawing.Size(800, 150)
        Me.RichTextBoxEx1.TabIndex = 3
        '
        'VpnOcx
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gridServers)
        Me.Controls.Add(Me.RichTextBoxEx1)
        Me.Controls.Add(Me.pnButtons)
        Me.Controls.Add(Me.lblStatus)
        Me.Name = "VpnOcx"
        Me.Size = New System.Drawing.Size(800, 550)
        Me.pnButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gridServers As DevComponents.DotNetBar.SuperGrid.SuperGridControl
    Friend WithEvents colHostName As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents colCountryLong As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents colIP As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents colPort As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents colScore As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents colPing As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents colSpeed As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents colNumVpnSessions As DevComponents.DotNetBar.SuperGrid.GridColumn
    Friend WithEvents pnButtons As System.Windows.Forms.Panel
    Friend WithEvents btnConnect As DevComponents.DotNetBar.ButtonX
    Friend WithEvents btnImport As DevComponents.DotNetBar.ButtonX
    Friend WithEvents lblStatus As DevComponents.DotNetBar.LabelX
    Friend WithEvents RichTextBoxEx1 As DevComponents.DotNetBar.Controls.RichTextBoxEx

End Class
