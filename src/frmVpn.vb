''' <summary>
''' Shows a VPN client control above a kill switch control and supplies the kill switch with data
''' from the VPN client. Load sizes the form and, when HWI.BagisYapmisMi(False) returns False, adds
''' a countdown across the top whose TimeIsUp event disconnects the VPN and hides its connect
''' button. A 50 ms one-shot timer then builds both controls and wires the kill switch's events to
''' the VPN client. Closing the form while the kill switch button is enabled asks the user first,
''' and only Yes lets the close go ahead.
''' </summary>
Public Class frmVpn
    Dim StrServis As String = ben.aJw
    Private _IsLoading As Boolean = False
    Private vpnOCX As VpnOcx
    Private killOCX As KillSwitchOcx
    Private _CTimeOcx As CountTimeOCX

    Private Sub frmVpn_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        MM.Devcomponent.MeClosing(Me)
        ' MeClosing runs even for closes that are cancelled below. A close by the user, Windows
        ' shutdown or logoff, Task Manager, Application.Exit or the owner window goes ahead; any
        ' other close is refused.
        If Not {CloseReason.UserClosing, CloseReason.WindowsShutDown, CloseReason.TaskManagerClosing, CloseReason.ApplicationExitCall, CloseReason.FormOwnerClosing}.Contains(e.CloseReason) Then
            e.Cancel = True
            Exit Sub
        End If

        ' The kill switch control exists only after the timer tick, so a close before then skips
        ' the prompt.
        If IsNothing(killOCX) = False Then
            If killOCX.btnKillSwitch.Enabled = True Then
                Dim msg As String = ben.an
                If MM.Language.IsTurkish() = True Then
                    msg = msg + String.Format(ben.aNR, killOCX.lblKillSwitch.Text, ben.aR, ben.aR)
                Else
                    msg = msg + String.Format(ben.aNr, killOCX.lblKillSwitch.Text, ben.aR, ben.aR)
                End If

                ' Cancel is the default button; Yes clicks the kill switch button and lets the
                ' close continue, while No or Cancel keeps the form open.
                If MessageBox.Show(Me, msg, MM.AppInfo.Title, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3) = Windows.Forms.DialogResult.Yes Then
                    killOCX.btnKillSwitch.PerformClick()
                Else
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

    End Sub

    Private Sub frmVpn_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        On Error Resume Next

        ' Caps the 1000x700 minimum at the primary screen's working area.
        Me.MinimumSize = New Size(System.Math.Min(1000, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width), System.Math.Min(700, System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height))
        MM.Devcomponent.MeLoading(Me, Me.MinimumSize)


        If HWI.BagisYapmisMi(False) = False Then
            ' Placed across the top edge; whenever it exists, ChangeDimension moves the top panel
            ' below it.
            _CTimeOcx = New CountTimeOCX
            _CTimeOcx.CountDownFromInSecond = 1800
            _CTimeOcx.Left = 0
            _CTimeOcx.Top = 0
            _CTimeOcx.Width = Me.ClientSize.Width
            Me.Controls.Add(_CTimeOcx)
            AddHandler _CTimeOcx.TimeIsUp, AddressOf CountDoneVPN
            _CTimeOcx.Show()
            _CTimeOcx.BringToFront()
            _CTimeOcx.Start()
        End If


        ' Defers creating the VPN and kill switch controls until Load has returned;
        ' ChangeDimension runs now only to place the panels.
        Timer1.Interval = 50
        Timer1.Enabled = True
        ChangeDimension()

    End Sub


    Private Sub CountDoneVPN(sender As Object, e As EventArgs)
        On Error Resume Next
        ' If vpnOCX has not been built yet, On Error Resume Next skips both lines.
        vpnOCX.VpnClient.DisConnect()
        vpnOCX.VpnClient.btnConnect.Visible = False
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next

        Timer1.Enabled = False
        vpnOCX = New VpnOcx()
        PanelTop.Controls.Add(vpnOCX)
        vpnOCX.Location = New Point(0, 0)
        vpnOCX.Dock = DockStyle.Fill


        killOCX = New KillSwitchOcx
        PanelBottom.Controls.Add(killOCX)
        killOCX.Location = New Point(0, 0)
        killOCX.KillswitchMode = KillSwitchOcx.KillswitchModes.VPN
        killOCX.Dock = DockStyle.Fill
        killOCX.BackColor = ColorTranslator.FromHtml(ben.anE)
        AddHandler killOCX.StartingKillswitch, AddressOf VpnOcx1_GetKillSwitchIPandPorts
        AddHandler killOCX.KillSwitchStatusChanged, AddressOf killOCX_KillSwitchStatusChanged
        AddHandler killOCX.GetVPNStatus, AddressOf killOCX_GetVPNStatus
        ' Lets pending window messages run before the tick returns.
        Application.DoEvents()
    End Sub

    Private Sub frmVpn_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        ChangeDimension()
    End Sub

    Private Sub ChangeDimension()
        On Error Resume Next
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub

        ' The bottom panel is fixed at 58 px and pinned to the client bottom, and the top panel
        ' takes the rest less a 1 px gap; with a 40 px countdown and a 700 px client height, the
        ' bottom panel's Top is 642, the top panel's Top is 40 and its Height is 642 - 1 - 40 =
        ' 601.
        PanelBottom.Height = 58

        If Not IsNothing(_CTimeOcx) Then
            _CTimeOcx.Left = 0
            _CTimeOcx.Top = 0
            _CTimeOcx.Width = Me.ClientSize.Width
        End If

        If IsNothing(_CTimeOcx) Then
            PanelBottom.Top = Me.ClientSize.Height - PanelBottom.Height
            PanelBottom.Left = 0
            PanelBottom.Width = Me.ClientSize.Width

            PanelTop.Top = 0
            PanelTop.Height = PanelBottom.Top - 1
            PanelTop.Left = 0
            PanelTop.Width = Me.ClientSize.Width
        Else
            PanelBottom.Top = Me.ClientSize.Height - PanelBottom.Height
            PanelBottom.Left = 0
            PanelBottom.Width = Me.ClientSize.Width

            PanelTop.Top = _CTimeOcx.Top + _CTimeOcx.Height
            PanelTop.Height = PanelBottom.Top - 1 - _CTimeOcx.Height
            PanelTop.Left = 0
            PanelTop.Width = Me.ClientSize.Width


        End If

    End Sub


    Private Sub killOCX_GetVPNStatus(sender As Object, ByRef IsVpnConnected As Boolean)
        On Error Resume Next
        ' Answers the kill switch's ByRef query with the VPN client's current connection state.
        IsVpnConnected = vpnOCX.VpnClient.Is_VPN_Connected
    End Sub

    Private Sub VpnOcx1_GetKillSwitchIPandPorts(sender As Object, ByRef Cancel As Boolean)
        On Error Resume Next
        Dim IPList As New List(Of String)
        Dim PortList As New List(Of Integer)

        Dim IpListVPN As New List(Of String)
        Dim PortListVPN As New List(Of Integer)

        ' The VPN client fills the lists, which reach the kill switch as ports first and then IPs;
        ' Cancel is left as received.
        vpnOCX.VpnClient.GetKillSwitchIPandPorts(IpListVPN, PortListVPN)
        IPList.AddRange(IpListVPN)
        PortList.AddRange(PortListVPN)

        killOCX.AddKilswitchRules(PortList.ToArray, IPList.ToArray)
    End Sub

    Private Sub killOCX_KillSwitchStatusChanged(sender As Object, IsOn As Boolean)
        On Error Resume Next
        ' Adds the VPN client's logger only while the list is empty, so repeated status changes do
        ' not add it again.
        If killOCX.Loggers.Count < 1 Then
            killOCX.Loggers.Add(vpnOCX.VpnClient.Logger)
        End If
    End Sub

End Class
