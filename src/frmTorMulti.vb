' Hosts a window that starts Tor instances one at a time, either chained (ChainTor: each new Tor's
' upstream proxy is set to the previous Tor's FinalTorProxy) or as a set of separate Tors
' (MultipleTor). Each Tor gets a SuperTabItem and a TorProxyOcx that point at each other through
' their Tag properties, and the Tors list keeps them in creation order. One KillSwitchOcx is
' created along with the first Tor, and its allowed IPs and ports are gathered from the Tors when
' it starts. TorMode must be set before Load runs, because Load uses it to pick the title, the
' settings key and the Tor count, and the tips text is then built from that title.
Imports System.Text
Imports DevComponents.DotNetBar


Public Class frmTorMulti
    Inherits DevComponents.DotNetBar.Office2007Form
    ' Varsayılan olarak ChainTor mode'una set ediyoruz.
    Public TorMode As TorProxyOcx.TorModes = TorProxyOcx.TorModes.ChainTor
    ''' <summary>
    ''' Settings key passed to both TorSayisiTut on load and TorSayisiSakla on close, so each mode
    ''' reads back the count it saved.
    ''' </summary>
    Dim UzakIpRegEx As String
    ''' <summary>
    ''' Upper bound both for the typed Tor count and for the stored count read in Load.
    ''' </summary>
    Dim MaxTorCount As Integer = 4
    ''' <summary>
    ''' Target number of Tors; btnNewTor stays enabled only while Tors.Count is below it.
    ''' </summary>
    Dim TorCount As Integer = 2
    ''' <summary>
    ''' Kept in creation order, so in ChainTor the last entry is the upstream for the next Tor and
    ''' index 0 is the head of the chain.
    ''' </summary>
    Dim Tors As New List(Of TorProxyOcx)
    ''' <summary>
    ''' Stays Nothing until the first Tor is added.
    ''' </summary>
    Dim MyKillSwitch As KillSwitchOcx
    ''' <summary>
    ''' Created only on the HWI.BagisYapmisMi(False) = False path; whether it is Nothing decides
    ''' which layout ReOrgItems uses.
    ''' </summary>
    Dim MyCountTimeOcx As CountTimeOCX
    ''' <summary>
    ''' Set just before a ChainTor break closes the form, so that later Canceled events don't call
    ''' Close again.
    ''' </summary>
    Dim ayniyiEkleyemezsinfarkli As Boolean = False
    Sub New()
        MyBase.New()
        Call InitializeComponent()
    End Sub

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next
        ' Clamps the 800x600 minimum to the working area; on a 1024x550 area the minimum becomes
        ' 800x550.
        Me.MinimumSize = New Size(Math.Min(800, Screen.PrimaryScreen.WorkingArea.Width), Math.Min(600, Screen.PrimaryScreen.WorkingArea.Height))

        If HWI.BagisYapmisMi(False) = False Then
            Me.MyCountTimeOcx = New CountTimeOCX
            MyCountTimeOcx.CountDownFromInSecond = 1800

            MyCountTimeOcx.Left = 0
            MyCountTimeOcx.Top = 0
            MyCountTimeOcx.Width = Me.ClientSize.Width

            Me.Controls.Add(MyCountTimeOcx)
            AddHandler MyCountTimeOcx.TimeIsUp, AddressOf MyCountTimeOcx_TimeIsUp
            Me.MyCountTimeOcx.Show()
            Me.MyCountTimeOcx.BringToFront()
            MyCountTimeOcx.Start()
        End If
        ' Clears any running Tor instances before this window starts its own.
        TorManager.StopAllTorInstances()
        If MM.GF.isDebug = True Then
            Call ProxyFileHelperClass.XMLiSifrele(False, False)

        End If
        ' SelectedTabChanged brings a tab's Tag control to the front, so this tab shows the tips
        ' label, while the Tor tabs show their TorProxyOcx.
        Me.SuperTabItem1.Tag = Me.lblTips



        If Me.TorMode = TorProxyOcx.TorModes.ChainTor Then
            Me.UzakIpRegEx = "MultiTorChainTorUzakIP"
            Me.Icon = My.Resources.chaintor
            If MM.GF.TR Then
                Me.Text = "ChainTor / Tor Seçilmiş"
            Else
                Me.Text = "Tor"
            End If
        ElseIf Me.TorMode = TorProxyOcx.TorModes.MultipleTor Then
            If MM.GF.TR Then
                Me.Text = "Tor Laşdıkliyok / Multi Tor"
            Else
                Me.Text = "Tor Tasikliyok / Multi Tor"
            End If

            Me.UzakIpRegEx = "MultiTorMultitorUzakIP"
            Me.Icon = My.Resources.multitor
            Me.btnTorCount.Visible = False
        End If
        ' MultipleTor always aims for four Tors with the count button hidden; ChainTor reads the
        ' stored count and passes 2 and MaxTorCount along with the key.
        If Me.TorMode = TorProxyOcx.TorModes.MultipleTor Then
            Me.TorCount = 4
        Else
            Me.TorCount = TorR.TorSayisiTut("ProxyMask", UzakIpRegEx, "TorCount", 2, Me.MaxTorCount, 2)

        End If


        If MM.GF.TR Then

            Me.btnTorCount.Text = "Toplam Tor Sayısı: " & Me.TorCount.ToString
            Me.btnTorCount.Tooltip = "Bu adada kaç tane modum başlatmak istediğinizi Seçiniz"
            Me.btnCopyProxyAddresses.Text = "Torların SOCKS5 Adreslerini Kopyala"
            Me.btnNewTor.Text = "Yeni Tor Başlat"
        Else
            Me.btnTorCount.Text = "Total Tor Count: " & Me.TorCount.ToString
            Me.btnTorCount.Tooltip = "Determine the amount of Tors"
            Me.btnCopyProxyAddresses.Text = "Copy Tor SOCKS5 Info To Clipboard"
            Me.btnNewTor.Text = "New Tor"
        End If


        ' Must run after Me.Text is set above, because the tips HTML starts with the window title.
        Call UpdateTipsInfo()
        Call Me.ReOrgItems()

    End Sub

    Private Sub MyCountTimeOcx_TimeIsUp(sender As Object, e As EventArgs)
        On Error Resume Next
        ' When the countdown ends, every Tor is cancelled and its start button hidden so it can't
        ' be started again from its tab.
        For Each MyTorProxyOcx In Me.Tors
            MyTorProxyOcx.isCancelRequested = True
            MyTorProxyOcx.Cancel()
            MyTorProxyOcx.btnStartTor.Visible = False

        Next


    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing


        On Error Resume Next
        ' Any close not started by the user, such as a Windows shutdown or an Application.Exit
        ' call, is refused and the form stays open.
        If e.CloseReason <> CloseReason.UserClosing Then
            e.Cancel = True
            Exit Sub
        End If
        If Me.MyKillSwitch IsNot Nothing Then
            If Me.MyKillSwitch.btnStopKillswitch.Enabled = True Then
                Dim resultstr1 As String = vbNullString
                If MM.GF.TR Then
                    resultstr1 &= String.Format("{0}butonu ile Killswitch aktif. Killswitch'i pasif hale getirememe riskiniz ile burada kalabilirsiniz ya da çıkabilirsiniz. Çıkacak mısınız?{1}{1}{0}butonuna basılırsa, uygulama kapanması sırasında OpenVPN afterKillswitchHandlerScript scriptini kapatmak " &
                                            "istediğniz sorulacaktır. Burada isteklerinizi önceden belirterek kapatmayı isteyebilirsiniz. 'afterKillswitchHandlerScript' scripti genelde Killswitch'i kapatmak amacı ile " &
                                            "kullanılır.", Me.MyKillSwitch.btnStartKillswitch.Text, vbCrLf, vbCrLf)
                Else
                    resultstr1 &= String.Format("The {0} button immediately re-allows your IP address on the Killswitch. Disable the Killswitch immediately?{1}{1}Please note that when the {0} button is clicked, every time " &
                                                 "you are asked if you need to run the OpenVPN afterKillswitchHandlerScript script when the application closes. If you want your response to be automatically provided " &
                                                 "you can determine your preference beforehand. The 'afterKillswitchHandlerScript' is usually used for closing the killswitch and re-enabling internet access.", Me.MyKillSwitch.btnStartKillswitch.Text, vbCrLf, vbCrLf)
                End If
                ' Only Yes continues; No and Cancel (Cancel is the default button) keep the form
                ' open with the kill switch still active.
                If MessageBox.Show(Me, resultstr1, H.cor, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button3) <> Windows.Forms.DialogResult.Yes Then
                    e.Cancel = True
                    Exit Sub
                Else
                    Me.MyKillSwitch.btnStopKillswitch.PerformClick()
                End If
            End If
        End If
        ' Only flags the Tors here; the instances themselves are stopped in FormClosed.
        For Each MyTorProxyOcx In Me.Tors
            MyTorProxyOcx.isCancelRequested = True
        Next

        ' Saves the count under the same key arguments that TorSayisiTut gets in Load.
        TorR.TorSayisiSakla("ProxyMask", UzakIpRegEx, "TorCount", Me.TorCount.ToString)
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next

        ' Stops the Tor instances once the close can no longer be refused.
        TorManager.StopAllTorInstances()
        If Me.MyKillSwitch.btnStopKillswitch.Enabled = True Then
            Me.MyKillSwitch.btnStopKillswitch.PerformClick()

        End If


    End Sub

    Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        On Error Resume Next
        Me.ReOrgItems()
    End Sub

    Private Sub SuperTabStrip1_Resize(sender As Object, e As EventArgs) Handles SuperTabStrip1.Resize
        On Error Resume Next

        Me.ReOrgItems()

    End Sub

    Private Sub ReOrgItems()

        On Error Resume Next
        ' A minimized form has a zero client area, which would give the panels negative sizes.
        If Me.WindowState = FormWindowState.Minimized Then Exit Sub
        Me.PanelBottom.Height = 58

        ' The countdown bar always spans the full client width at the top.
        If MyCountTimeOcx IsNot Nothing Then
            MyCountTimeOcx.Left = 0
            MyCountTimeOcx.Top = 0
            MyCountTimeOcx.Width = Me.ClientSize.Width

        End If


        If MyCountTimeOcx IsNot Nothing Then
            Me.SuperTabStrip1.Top = MyCountTimeOcx.Top + MyCountTimeOcx.Height

            Me.SuperTabStrip1.Height = Me.ClientSize.Height - Me.SuperTabStrip1.Top

        Else
            Me.SuperTabStrip1.Top = 0
            Me.SuperTabStrip1.Height = Me.ClientSize.Height
        End If
        ' Both branches put PanelBottom (58 px high) at the bottom right of the tab strip and
        ' stretch Panel1 above it. Example with an 800x600 client area, a 200 px wide strip and no
        ' countdown: PanelBottom is at top 542 and left 200 and is 600 wide, and Panel1 is 541
        ' high; with a countdown of height h, Panel1 starts at h and is 541 - h high.
        If MyCountTimeOcx Is Nothing Then
            Me.PanelBottom.Top = Me.ClientSize.Height - Me.PanelBottom.Height
            Me.PanelBottom.Left = Me.SuperTabStrip1.Left + Me.SuperTabStrip1.Width
            Me.PanelBottom.Width = Me.ClientSize.Width - Me.PanelBottom.Left
            Me.Panel1.Top = 0
            Me.Panel1.Height = Me.PanelBottom.Top - 1
            Me.Panel1.Left = Me.PanelBottom.Left
            Me.Panel1.Width = Me.PanelBottom.Width
            Me.PanelTors.Dock = DockStyle.Fill
        Else


            Me.PanelBottom.Top = Me.ClientSize.Height - Me.PanelBottom.Height
            Me.PanelBottom.Left = Me.SuperTabStrip1.Left + Me.SuperTabStrip1.Width
            Me.PanelBottom.Width = Me.ClientSize.Width - Me.PanelBottom.Left
            Me.Panel1.Top = Me.MyCountTimeOcx.Top + Me.MyCountTimeOcx.Height
            Me.Panel1.Height = Me.PanelBottom.Top - 1 - MyCountTimeOcx.Height
            Me.Panel1.Left = Me.PanelBottom.Left
            Me.Panel1.Width = Me.PanelBottom.Width
            Me.PanelTors.Dock = DockStyle.Fill
        End If

    End Sub

    ''' <summary>
    ''' Builds localized HTML for lblTips from the mode; only the ChainTor text mentions the
    ''' killswitch menu, and any other mode leaves the label empty.
    ''' </summary>
    Private Sub UpdateTipsInfo()
        On Error Resume Next
        Dim ReturnValue As String = vbNullString
        If Me.TorMode = TorProxyOcx.TorModes.ChainTor Then
            If MM.GF.TR Then

                ReturnValue = HtmlHelper.HTML(Me.Text, Drawing.Color.Empty, "True")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "ChainTor ile her yeni Tor, bir önceki Tor'un SOCKS5 proxy'si üzerinden bağlanır."
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.B("Tor yazılımı The Tor Project tarafından geliştirilmektedir.")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.HTML("Daha fazla bilgi için yardım bölümüne bakınız.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>"
                ReturnValue &= HtmlHelper.HTML("Sorularınız için destek bölümünü kullanabilirsiniz.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>"
                ReturnValue &= HtmlHelper.HTML("Killswitch kuralları için soldaki menüyü kullanınız.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "<br/>"


            Else

                ReturnValue = HtmlHelper.HTML(Me.Text, Drawing.Color.Empty, "True")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "With ChainTor every new Tor connects through the SOCKS5 proxy of the previous Tor."
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.B("The Tor software is developed by The Tor Project.")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.HTML("See the help section for more information.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>"
                ReturnValue &= HtmlHelper.HTML("Use the support section for your questions.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>"
                ReturnValue &= HtmlHelper.HTML("Use the menu on the left for the killswitch rules.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "<br/>"


            End If
        ElseIf Me.TorMode = TorProxyOcx.TorModes.MultipleTor Then
            If MM.GF.TR Then
                ReturnValue = HtmlHelper.HTML(Me.Text, Drawing.Color.Empty, "True")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "Multi Tor birbirinden bağımsız birden fazla Tor başlatır."
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.B("Tor yazılımı The Tor Project tarafından geliştirilmektedir.")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.HTML("Daha fazla bilgi için yardım bölümüne bakınız.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>"
                ReturnValue &= HtmlHelper.HTML("Sorularınız için destek bölümünü kullanabilirsiniz.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "<br/>"
            Else
                ReturnValue = HtmlHelper.HTML(Me.Text, Drawing.Color.Empty, "True")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "Multi Tor starts several independent Tors."
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.B("The Tor software is developed by The Tor Project.")
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= HtmlHelper.HTML("See the help section for more information.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>"
                ReturnValue &= HtmlHelper.HTML("Use the support section for your questions.", Drawing.Color.DarkRed)
                ReturnValue &= "<br/>" & "<br/>"
                ReturnValue &= "<br/>"
            End If

        End If

        Me.lblTips.Text = ReturnValue
    End Sub

    Private Sub SuperTabStrip1_TabIndexChanged(sender As Object, e As EventArgs) Handles SuperTabStrip1.TabIndexChanged

    End Sub

    Private Sub SuperTabStrip1_SelectedTabChanged(sender As Object, e As SuperTabStripSelectedTabChangedEventArgs) Handles SuperTabStrip1.SelectedTabChanged
        On Error Resume Next
        ' Brings whatever control the selected tab carries in its Tag to the front: lblTips for
        ' the first tab, or the tab's TorProxyOcx, which all sit docked Fill in PanelTors.
        Dim STI As SuperTabItem = TryCast(e.NewValue, SuperTabItem)
        If STI Is Nothing Then Exit Sub
        Dim PanelTor As Control = TryCast(STI.Tag, Control)
        If PanelTor Is Nothing Then Exit Sub
        PanelTor.BringToFront()

    End Sub

    Private Sub btnTorCount_Click(sender As Object, e As EventArgs) Handles btnTorCount.Click
        Try

            Dim msgstr1 As String = vbNullString
            If MM.GF.TR Then
                msgstr1 = String.Format("Başlatmak istediğiniz toplam tor adedini giriniz (2 ile {0} arasında). Default 2.", Me.MaxTorCount)
            Else
                msgstr1 = String.Format("How many Tors you want to run? Enter between 2 and {0}. Default is 2", Me.MaxTorCount)
            End If
            ' Cancelling the input box or leaving it empty returns an empty string, which leaves
            ' the count unchanged.
            Dim i As String = InputBox(msgstr1, "", "")
            If String.IsNullOrEmpty(i) = True Then Exit Sub
            ' Byte.Parse throws for text that isn't a number or is outside 0-255, such as "abc",
            ' "-1" or "300", and the Catch shows the error. Parsed values are then clamped: "1"
            ' becomes 2 and "7" becomes MaxTorCount (4).
            Dim answerInt As Integer = Byte.Parse(i)
            If answerInt < 2 Then answerInt = 2
            If answerInt > Me.MaxTorCount Then answerInt = Me.MaxTorCount
            Me.TorCount = answerInt
            If MM.GF.TR Then
                Me.btnTorCount.Text = "Toplam Tor Sayısı: " & Me.TorCount.ToString
                Me.btnTorCount.Tooltip = "Bu adada kaç tane modum başlatmak istediğinizi Seçiniz"
            Else
                Me.btnTorCount.Text = "Total Tor Count: " & Me.TorCount.ToString
                Me.btnTorCount.Tooltip = "Determine the amount of Tors"
            End If

            ' The new count may already equal the number of Tors started, which disables
            ' btnNewTor.
            Call EnabDisab()
        Catch ex As Exception
            D.ErrorShow(ex, True, 10, LocationNew.BotomRight)

        End Try
    End Sub

    Private Sub btnNewTor_Click(sender As Object, e As EventArgs) Handles btnNewTor.Click
        On Error Resume Next
        Dim MyTorProxyOcx As TorProxyOcx

        ' The tab title number comes from the strip's tab count minus three, so it rises by one
        ' with each tab added.
        Dim tabindex As Integer = Me.SuperTabStrip1.Tabs.Count - 3
        Dim titleStr As String

        ' In ChainTor the new Tor's upstream is the previous Tor's FinalTorProxy, so adding one is
        ' refused until the previous Tor's progress bar reaches 100.
        If TorMode = TorProxyOcx.TorModes.ChainTor Then
            If Tors.Count > 0 Then
                Dim LastTorProxy As TorProxyOcx = Tors(Tors.Count - 1)
                If LastTorProxy.pbTorProgress.Value < 100 Then
                    Dim result As String = vbNullString
                    If MM.GF.TR Then
                        result &= "Üstteki Tor " & HtmlHelper.B(LastTorProxy.meFriendlyName) & " henüz doğrulanmadı. "
                        result &= "Yeni Chain Tor, " & HtmlHelper.B(LastTorProxy.meFriendlyName) & " proxy'si socks5 üzerinden doğrulandıktan (" & HtmlHelper.B(LastTorProxy.btnStartTor.Text) & ") sonra başlatılabilir."
                    Else
                        result &= HtmlHelper.B(LastTorProxy.meFriendlyName) & " is not validated yet. "
                        result &= "Another ChainTor can be created after " & HtmlHelper.B(LastTorProxy.btnStartTor.Text) & " has validated the upstream proxy of " & HtmlHelper.B(LastTorProxy.meFriendlyName)
                    End If

                    D.ErrorShow(result, True, 10, LocationNew.BotomRight)
                    Exit Sub

                End If
            End If

        End If

        titleStr = "Tor-" & tabindex.ToString
        ' The Tor that will fill the last slot is named "Server-ExitNode" in ChainTor; for
        ' example, with TorCount 3 and two Tors started, the third gets this name. The Canceled
        ' handler checks for this name.
        If Tors.Count = Me.TorCount - 1 Then
            If Me.TorMode = TorProxyOcx.TorModes.ChainTor Then titleStr = "Server-ExitNode"
        End If


        ' tabStrip
        Dim MyTorBaseItem As New SuperTabItem
        MyTorBaseItem.Text = titleStr & " (Not Started)"
        ' TabStrip'e tabı Add ediyoruz
        MyTorBaseItem.Image = My.Resources.document_prepare_ao
        Me.SuperTabStrip1.Tabs.Add(MyTorBaseItem)

        ' Add new TorProxyOcx Instance and set its properties
        MyTorProxyOcx = New TorProxyOcx
        ' Two-way link: the tab's Tag holds the Tor control and the control's Tag holds the tab,
        ' which lets the event handlers find a Tor's tab from the sender.
        MyTorBaseItem.Tag = MyTorProxyOcx

        MyTorProxyOcx.meFriendlyName = titleStr

        MyTorProxyOcx.TorMode = Me.TorMode

        Me.PanelTors.Controls.Add(MyTorProxyOcx)
        MyTorProxyOcx.Dock = DockStyle.Fill

        ' ve TorProxyOcx tagını da SuperTabitemi set ediyoruz
        MyTorProxyOcx.Tag = MyTorBaseItem

        MyTorProxyOcx.Show()

        ' TorCennected relabels the tab with the proxy address; Canceled marks it stopped and may
        ' close the form in ChainTor.
        AddHandler MyTorProxyOcx.TorCennected, AddressOf MyTorProxyOcx_TorCennected
        AddHandler MyTorProxyOcx.Canceled, AddressOf MyTorProxyOcx_Canceled

        Dim previosProxy As TorProxyOcx = Nothing
        ' The previous Tor's FinalTorProxy is assigned as the upstream in either mode, not only in
        ' ChainTor.
        If Me.Tors.Count > 0 Then
            previosProxy = Tors(Tors.Count - 1)
            MyTorProxyOcx.ForcedUpstreamProxy4Chain = previosProxy.FinalTorProxy

        End If

        Application.DoEvents()
        Me.SuperTabStrip1.SelectedTab = MyTorBaseItem
        ' Added after the tab is selected; EnabDisab and the Count = 1 test below both rely on the
        ' list already including this Tor.
        Me.Tors.Add(MyTorProxyOcx)
        Me.EnabDisab()

        ' True only for the first Tor, so exactly one KillSwitchOcx is created and its handlers
        ' are attached only once.
        Dim SufficientTorsStarted As Boolean = (Me.Tors.Count = 1)
        If SufficientTorsStarted = True Then

            Me.MyKillSwitch = New KillSwitchOcx
            Me.PanelBottom.Controls.Add(MyKillSwitch)
            Me.MyKillSwitch.KillswitchMode = KillSwitchOcx.KillswitchModes.TOR
            Me.MyKillSwitch.Location = New Point(0, 0)
            Me.MyKillSwitch.Dock = DockStyle.Fill
            Me.MyKillSwitch.BackColor = ColorTranslator.FromHtml("#F2F0EF")
            AddHandler Me.MyKillSwitch.StartingKillswitch, AddressOf MyKillSwitch_StartingKillswitch
            AddHandler Me.MyKillSwitch.KillSwitchStatusChanged, AddressOf MyKillSwitch_KillSwitchStatusChanged

        End If

        If Me.MyKillSwitch IsNot Nothing Then
            Application.DoEvents()
            ' Runs for every Tor, the first included, so the kill switch gets the logger of each
            ' Tor.
            Me.MyKillSwitch.Loggers.Add(MyTorProxyOcx.Logger)
        End If
        Me.ReOrgInfos()

    End Sub

    Private Sub MyKillSwitch_StartingKillswitch(sender As Object, ByRef doNotStart As Boolean)
        On Error Resume Next

        Dim AllUpstreamProxiesIpPorts As New List(Of TorProxyOcx.IPandPortsForKillswith)
        ' In ChainTor the loop stops after Tors(0), so only the head of the chain supplies allowed
        ' addresses; in MultipleTor every Tor does.
        For i = 0 To Tors.Count - 1
            Dim SingleTorInstance As TorProxyOcx = Tors(i)
            Dim STIIPandPorts = SingleTorInstance.GetKillSwitchIPandPorts
            AllUpstreamProxiesIpPorts.Add(STIIPandPorts)
            If TorMode = TorProxyOcx.TorModes.ChainTor Then Exit For
        Next
        Dim AllowLoopbackAddresses As Boolean = True
        Dim KillswitchAllowedIPs = New List(Of String)()

        Dim KillswitchAllowedPorts = New List(Of Integer)()
        Dim TorWithEmptyConfig As TorProxyOcx.IPandPortsForKillswith = Nothing
        ' If any Tor gives both an empty IP list and an empty port list, its lists alone are used
        ' and no union is built, so in that case the rules get empty arrays.
        For Each MyUpstreamProxy In AllUpstreamProxiesIpPorts
            Dim MyKillswitchIPandPorts As TorProxyOcx.IP_Port_List = TorProxyOcx.GetIpAndPortsForKillswitch(MyUpstreamProxy, AllowLoopbackAddresses)
            If MyKillswitchIPandPorts.IpList.Count = 0 AndAlso MyKillswitchIPandPorts.PortList.Count = 0 Then
                TorWithEmptyConfig = MyUpstreamProxy
                Exit For
            End If
        Next

        If TorWithEmptyConfig IsNot Nothing Then
            Dim MyKillswitchIPandPorts As TorProxyOcx.IP_Port_List = TorProxyOcx.GetIpAndPortsForKillswitch(TorWithEmptyConfig, AllowLoopbackAddresses)

            KillswitchAllowedIPs.AddRange(MyKillswitchIPandPorts.IpList)
            KillswitchAllowedPorts.AddRange(MyKillswitchIPandPorts.PortList)

        Else
            ' Otherwise the lists of all collected Tors are merged and de-duplicated; two Tors
            ' that both give port 9050 contribute it once.
            For Each MyUpstreamProxy In AllUpstreamProxiesIpPorts

                Dim MyKillswitchIPandPorts As TorProxyOcx.IP_Port_List = TorProxyOcx.GetIpAndPortsForKillswitch(MyUpstreamProxy, AllowLoopbackAddresses)
                KillswitchAllowedIPs.AddRange(MyKillswitchIPandPorts.IpList)
                KillswitchAllowedPorts.AddRange(MyKillswitchIPandPorts.PortList)
            Next
            KillswitchAllowedIPs = KillswitchAllowedIPs.Distinct().ToList()
            KillswitchAllowedPorts = KillswitchAllowedPorts.Distinct().ToList()
        End If

        Dim sbdebug As New StringBuilder
        sbdebug.AppendLine("Killswitch allowed IP list:")
        For Each MytmpIP In KillswitchAllowedIPs
            sbdebug.AppendLine(MytmpIP)
        Next
        sbdebug.AppendLine("-----------------------------------------------")
        sbdebug.AppendLine("")
        Debug.WriteLine(sbdebug.ToString)

        ' Rules are applied while the StartingKillswitch event is being handled, that is, before
        ' the kill switch finishes starting; doNotStart is left as it was passed in.
        Me.MyKillSwitch.AddKilswitchRules(KillswitchAllowedPorts.ToArray, KillswitchAllowedIPs.ToArray)


    End Sub

    Private Sub MyKillSwitch_KillSwitchStatusChanged(sender As Object, isLeakedByUIOrScript As Boolean)
        On Error Resume Next

    End Sub

    Private Sub EnabDisab()
        On Error Resume Next

        ' Example with TorCount 3: btnNewTor turns off once three Tors exist, and btnTorCount
        ' turns off as soon as two Tors exist.
        Me.btnNewTor.Enabled = Tors.Count < Me.TorCount
        Me.btnTorCount.Enabled = Tors.Count < 2

    End Sub

    Private Sub MyTorProxyOcx_Canceled(sender As Object, e As EventArgs)

        On Error Resume Next
        Dim MyModemOcx As TorProxyOcx = TryCast(sender, TorProxyOcx)
        If MyModemOcx Is Nothing Then Exit Sub
        Dim MyTorBaseItem As SuperTabItem = TryCast(MyModemOcx.Tag, SuperTabItem)
        ' The tab is relabelled through the control's Tag even when the form goes on to close.
        MyTorBaseItem.Text = String.Format("{0}{1}{2} ({3})", MyModemOcx.meFriendlyName, vbCrLf, "Modem eROR", "Stopped")
        ' ChainTor'da zincirin ortasındaki bir Tor durursa form kapatılıyor.
        If Me.TorMode = TorProxyOcx.TorModes.ChainTor Then
            If Not Me.ayniyiEkleyemezsinfarkli Then
                If Me.Tors.Count > 1 Then
                    ' A cancelled Tor closes the form only in ChainTor, only when more than one
                    ' Tor exists, and only when it isn't the exit node and isn't the last in the
                    ' list. For example, if the first of three Tors stops, index 0 is below 2 and
                    ' the form closes; if the second of two stops while the count allows four,
                    ' index 1 is the last and the form stays open.
                    If String.Compare(MyModemOcx.meFriendlyName, "Server-ExitNode", True) <> 0 Then
                        Dim CanceledIndex As Integer = -1
                        For i As Integer = 0 To Me.Tors.Count - 1
                            Dim SingleTorInstance As TorProxyOcx = Me.Tors(i)
                            ' Lookup is by friendly name, which works because the titles come from
                            ' a growing tab count.
                            If String.CompareOrdinal(SingleTorInstance.meFriendlyName, MyModemOcx.meFriendlyName) = 0 Then
                                CanceledIndex = i
                                Exit For
                            End If
                        Next
                        If CanceledIndex >= 0 AndAlso CanceledIndex < Me.Tors.Count - 1 Then
                            Me.ayniyiEkleyemezsinfarkli = True
                            Me.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        EnabDisab()
    End Sub

    Private Sub MyTorProxyOcx_TorCennected(sender As Object, e As EventArgs)

        On Error Resume Next
        ' The connected event may arrive on another thread, so the handler calls itself again
        ' through Invoke on the UI thread before touching the tab.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub() MyTorProxyOcx_TorCennected(sender, e)))
        Else
            Dim MyTorProxyOcx As TorProxyOcx = TryCast(sender, TorProxyOcx)
            Dim MyTorBaseItem As SuperTabItem = TryCast(MyTorProxyOcx.Tag, SuperTabItem)

            ' The tab shows the friendly name, then on a new line the final proxy host with its
            ' port in parentheses.
            MyTorBaseItem.Text = String.Format("{0}{1}{2} ({3})", MyTorProxyOcx.meFriendlyName, vbCrLf, MyTorProxyOcx.FinalTorProxy.Hostname, MyTorProxyOcx.FinalTorProxy.Port)
            Me.ReOrgInfos()
        End If

    End Sub

    Private Sub ReOrgInfos()
        On Error Resume Next
    End Sub

    Private Sub SuperTabStrip1_ItemClick(sender As Object, e As EventArgs) Handles SuperTabStrip1.ItemClick

    End Sub


    Private Sub SuperTabStrip1_Click(sender As Object, e As EventArgs) Handles SuperTabStrip1.Click

    End Sub

    Private Sub btnCopyProxyAddresses_Click(sender As Object, e As EventArgs) Handles btnCopyProxyAddresses.Click

        Try
            Dim TorInfoStringBuilder As New StringBuilder
            For Each MyTorProxyOcx In Tors
                If MyTorProxyOcx.FinalTorProxy IsNot Nothing AndAlso MyTorProxyOcx.FinalTorProxy.Port > 0 Then
                    TorInfoStringBuilder.AppendLine(String.Format("socks5://{0}:{1}", MyTorProxyOcx.FinalTorProxy.Hostname, MyTorProxyOcx.FinalTorProxy.Port))
                End If
            Next
            Dim TorInfoStringStr As String = TorInfoStringBuilder.ToString
            If String.IsNullOrEmpty(TorInfoStringStr) Then
                If MM.GF.TR Then
                    TorInfoStringStr = "Hiç bir Tor henüz başlatılmamış"
                Else
                    TorInfoStringStr = "Sorry, No Tors have been initiated yet"

                End If
                ' With no usable Tor, the localized message is thrown so the Catch shows it the
                ' same way as a clipboard failure, and nothing is copied.
                Throw New Exception(TorInfoStringStr)
            End If
            Clipboard.SetText(TorInfoStringBuilder.ToString)
            MessageBox.Show(Me, TorInfoStringBuilder.ToString, H.cor, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            D.ErrorShow(ex, True, 10, LocationNew.BotomRight)
        End Try


    End Sub

End Class
