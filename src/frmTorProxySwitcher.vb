' Hosts a Tor proxy control in the top panel and a kill switch control in the bottom panel, and
' both are built on the first Timer1 tick after Load returns. When HWI.BagisYapmisMi(False) is
' false, a 30-minute countdown strip is added across the top, and when it runs out the Tor control
' is cancelled. Kill switch events flow back through the form: starting it builds firewall rules
' from the Tor control's IPs and ports, and status changes are forwarded to the Tor control.
' Closing is refused unless the user closes, and an enabled kill switch needs a Yes first.
Imports A

Public Class frmTorProxySwitcher

	Private provider As String = OL("Gz:M]9M")
	Public meFriendlyName As String

	''' <summary>
	''' Stays Nothing until Timer1 first ticks; the handlers that use it run under On Error Resume
	''' Next, so a null access skips that statement.
	''' </summary>
	Private TorOcx As TorProxyOcx
	Private _KillSwitchOCX As KillSwitchOcx
	''' <summary>
	''' Created only in Load and only for the countdown case; ArrangeLayout picks its layout by
	''' whether this is Nothing.
	''' </summary>
	Private _CountTimeOCX As CountTimeOCX

	Sub New()
		' This call is required by the designer.
		meFriendlyName = OL("xFiZ]3enm9(NwS?0")
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
	End Sub

	Private Sub frmTorProxySwitcher_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		TorManager.StopAllTorInstances()

		If _KillSwitchOCX.BasKillSwitchButton.Enabled Then
			_KillSwitchOCX.BasKillSwitchButton.PerformClick()
		End If

	End Sub

	Private Sub frmTorProxySwitcher_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		On Error Resume Next
		' e.CloseReason.UserClosing icin atama yapilinca diger tasks manager alttan kapatmalar da engelleniyor.

		If e.CloseReason <> System.Windows.Forms.CloseReason.UserClosing Then
			e.Cancel = True
			Exit Sub
		End If

		' If Timer1 has not ticked yet, or the kill switch button is disabled, the form closes
		' without a prompt.
		If _KillSwitchOCX Is Nothing Then Exit Sub

		If Not _KillSwitchOCX.BasKillSwitchButton.Enabled Then Exit Sub

		Dim msg As String = OL("gUGJPzVe")
		' Both branches pass the same three arguments, the kill switch text and two line breaks;
		' only the format text differs.
		If HWI.BagisYapmisMi() Then
			msg &= String.Format(OL("uSIjeaUFS0YZ-LIvrxDEmIjeh3Q--ud)|I:]:B&j)V4R2NI14MeXWzmdx"), _
								 _KillSwitchOCX.killswitchText.Text, _
								  vbCrLf, _
								 vbCrLf
								)

		Else
			msg &= String.Format(OL("uSIjeaUFS0YZ-LIvrxDEmIjeh3Q--ud)|I:]:B&j)V4R2NI14)ckhR/JpkoZ8vZ<}nn]"), _
								 _KillSwitchOCX.killswitchText.Text, _
								  vbCrLf, _
								 vbCrLf
								)

		End If

		' The default is Button3 (Cancel), so Enter keeps the form open; only Yes lets the close
		' go on.
		If MessageBox.Show(Me, _
						msg, _
						H.cor, _
						MessageBoxButtons.YesNoCancel, _
						MessageBoxIcon.Question, _
						MessageBoxDefaultButton.Button3
					   ) _
					   <> _
					   Windows.Forms.DialogResult.Yes Then
			e.Cancel = True
			Exit Sub
		End If


	End Sub

	Private Sub frmTorProxySwitcher_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		On Error Resume Next
		' The minimum size is capped by the work area, so a 1024x576 work area gives 800x576.
		Me.MinimumSize = New Size(Math.Min(800, Screen.PrimaryScreen.WorkingArea.Width), _
								   Math.Min(600, Screen.PrimaryScreen.WorkingArea.Height))

		If Not HWI.BagisYapmisMi(False) Then
			_CountTimeOCX = New CountTimeOCX()

			_CountTimeOCX.CountDownFromInSecond = 30 * 60

			_CountTimeOCX.Left = 0
			_CountTimeOCX.Top = 0

			_CountTimeOCX.Width = Me.ClientSize.Width

			Me.Controls.Add(_CountTimeOCX)

			AddHandler _CountTimeOCX.TimeIsUp, AddressOf CountTimeOCX_TimeIsUp

			_CountTimeOCX.Show()
			_CountTimeOCX.BringToFront()
			_CountTimeOCX.Start()
		End If


		' Stops any running Tor instances before a new Tor control is created.
		TorManager.StopAllTorInstances()

		If MM.GF.isDebug() Then
			ProxyFileHelperClass.XMLiSifrele(False, False)
		End If

		' A one-shot 50 ms timer defers building the controls until the message loop runs after
		' Load.
		Timer1.Interval = 50
		Timer1.Enabled = True
		ArrangeLayout()
	End Sub

	Private Sub CountTimeOCX_TimeIsUp(sender As Object, e As EventArgs)
		On Error Resume Next
		TorOcx.Cancel()
		TorOcx.HandleCanceling().Visible = False
	End Sub

	Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
		On Error Resume Next
		' Disabled first so the controls are built once only.
		Timer1.Enabled = False

		TorOcx = New TorProxyOcx()
		TorOcx.meFriendlyName = meFriendlyName
		Me.PanelTop.Controls.Add(TorOcx)
		TorOcx.Location = New System.Drawing.Point(0, 0)

		TorOcx.Dock = DockStyle.Fill

		_KillSwitchOCX = New KillSwitchOcx
		PanelBottom.Controls.Add(_KillSwitchOCX)

		_KillSwitchOCX.KillswitchMode = KillSwitchOcx.KillswitchModes.TOR

		_KillSwitchOCX.Location = New Point(0, 0)

		_KillSwitchOCX.Dock = DockStyle.Fill

		_KillSwitchOCX.BackColor = System.Drawing.ColorTranslator.FromHtml(OL("I@0M{a1lJM_]uJ"))

		AddHandler _KillSwitchOCX.StartingKillswitch, AddressOf KillSwitchOCX_StartingKillswitch

		AddHandler _KillSwitchOCX.KillSwitchStatusChanged, AddressOf KillSwitchOCX_KillSwitchStatusChanged


		' Lets pending messages run before the kill switch starts writing to the Tor control's
		' logger.
		Application.DoEvents()

		'start logging
		_KillSwitchOCX.Loggers.Add(TorOcx.Logger)
	End Sub

	Private Sub frmTorProxySwitcher_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
		On Error Resume Next
		ArrangeLayout()
	End Sub

	Private Sub ArrangeLayout()
		On Error Resume Next
		'frmTorProxySwitcher ekranının şekli floating toolu dock eder gibi değildir
		'sol ve aşağı kısımnın yerleri diğerine göre sabit olacaktır.

		If Me.WindowState = FormWindowState.Minimized Then Exit Sub

		PanelBottom.Height = 58

		If Not _CountTimeOCX Is Nothing Then
			_CountTimeOCX.Left = 0
			_CountTimeOCX.Top = 0

			_CountTimeOCX.Width = Me.ClientSize.Width
		End If

		If _CountTimeOCX Is Nothing Then
			' With a client height of 700, PanelBottom.Top is 642 and PanelTop is 641 high, which
			' leaves a one-pixel gap; with a countdown of height h, PanelTop starts at h with
			' height 641-h.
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

			PanelTop.Top = _CountTimeOCX.Top + _CountTimeOCX.Height
			PanelTop.Height = PanelBottom.Top - 1 - _CountTimeOCX.Height
			PanelTop.Left = 0
			PanelTop.Width = Me.ClientSize.Width
		End If
	End Sub


	''' <summary>
	''' Cancel is never set here, so this handler never stops the kill switch from starting.
	''' </summary>
	Private Sub KillSwitchOCX_StartingKillswitch(sender As Object, ByRef Cancel As Boolean)
		On Error Resume Next
		'When kill switch starts, we need to update ip address and ports dynamically
		Dim addTor As Boolean = True

		Dim ipports As TorProxyOcx.IPandPortsForKillswith = TorOcx.GetKillSwitchIPandPorts()

		' addTor=True is passed with the Tor control's IPs and ports to get the final IP and port
		' lists.
		Dim ipports2 As TorProxyOcx.IP_Port_List = TorProxyOcx.GetIpAndPortsForKillswitch(ipports, addTor)

		Dim iplist As New List(Of String)
		Dim portlist As New List(Of Integer)

		iplist.AddRange(ipports2.IpList)
		portlist.AddRange(ipports2.PortList)

		' The dump is only for debug output; the rules come from the lists below.
		Dim sb As New System.Text.StringBuilder
		sb.AppendLine(OL("<5!5*"))
		For Each ip As String In iplist
			sb.AppendLine(ip)
		Next
		sb.AppendLine(OL("<8|#.F#"))
		sb.AppendLine(OL("uYH(C|k"))

		Debug.WriteLine(sb.ToString)

		' Ports come first and IPs second in this call.
		_KillSwitchOCX.AddKilswitchRules(portlist.ToArray(), iplist.ToArray())

	End Sub


	Private Sub KillSwitchOCX_KillSwitchStatusChanged(sender As Object, justStarted As Boolean)
		On Error Resume Next
		' Forwards both the kill switch's current state and whether it just started.
		TorOcx.KillSwitchStatusChanged(_KillSwitchOCX.isKillSwitchOn, justStarted)
	End Sub

End Class
