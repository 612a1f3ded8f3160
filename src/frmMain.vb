''' <summary>
''' Main window: the toolbar, the ad box and the donate button, and one button for each tool window.
''' </summary>
Public Class frmMain

    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = A.H.AppName
        Me.MainTopMenu1.Init()
        DonateButtonOcx.initBuyOrDonation(Me, True, Me.DonateButtonOcx1)
        Me.MyAdsBox1.initShareButtons(UIText.WebsiteUrl, A.H.AppName)
        AddOpener("Tor Proxy Switcher", Sub() Call New frmTorProxySwitcher().Show(Me))
        AddOpener("Chain Tor", Sub() Call New frmTorMulti With {.TorMode = TorProxyOcx.TorModes.ChainTor}.Show(Me))
        AddOpener("Multiple Tor", Sub() Call New frmTorMulti With {.TorMode = TorProxyOcx.TorModes.MultipleTor}.Show(Me))
        AddOpener("Proxy Checker", Sub() Call New frmProxyChecker With {.StartUpMode_ = frmProxyChecker.StartUpMode.ProxyChecker}.Show(Me))
        AddOpener("Proxy Chain", Sub() Call New frmProxyChecker With {.StartUpMode_ = frmProxyChecker.StartUpMode.ProxyChain}.Show(Me))
        AddOpener("VPN", Sub() Call New frmVpn().Show(Me))
    End Sub

    Private Sub AddOpener(ByVal text As String, ByVal open As Action)
        Dim b As New DevComponents.DotNetBar.ButtonX With {.Text = text, .Width = 220, .Height = 32}
        AddHandler b.Click, Sub() open()
        Me.PanelTools.Controls.Add(b)
    End Sub
End Class
