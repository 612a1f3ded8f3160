' Builds and runs the proxy grid's context menu, the usage tips label, the per-browser "what is my
' IP" buttons and the custom test URL list for the proxy tester control. initPopupmenu creates
' named menu items. btnPopupmenu_PopupShowing uses each item's Name to enable it from the grid
' selection count, and b_click uses the same Name to pick the action. ClonePopupMenu copies those
' items, disabled, into Bar2, so it must run after initPopupmenu. Selected grid rows are mapped
' back to ProxyItem objects by row index into the grid's virtual item list, anonymity levels 0 to
' 4 become images and localized text, and running windowed processes are gathered with their
' executable paths and icons through a shared path cache.
#Region "Imports"
Imports System.Collections.Concurrent
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions.Regex
Imports System.Linq
Imports System.Collections.Generic
Imports System.Management
Imports System.Drawing
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM.GF
Imports ZalsaNo.MM
Imports HWI
#End Region
Partial Public Class ProxyTesterOcx
    Inherits MyOcxBase

    ''' <summary>
    ''' Fills lblTips with localized markup: Turkish when Language.Tr is set, English otherwise. The
    ''' current captions of btnCheckUpdatedProxyList_ and btnSetProxy are copied into the text, so
    ''' call this after those buttons are localized or the tips will show stale captions.
    ''' </summary>
    Private Sub ShowTips()

        Dim LinkProxyMask = "https://www.vendor.example/products/proxy-mask/proxy-mask.aspx"
        Dim LinkYoutube = "https://www.vendor.example/products/videoconverter/youtube-downloader-free.aspx"
        Dim LinkSmartDns = "https://www.vendor.example/products/smart-dns-changer/smart-dns-changer.aspx"

        If Language.Tr Then
            LinkProxyMask = "https://www.vendor.example/products/proxy-mask/proxy-mask-tr.aspx"
            LinkYoutube = "https://www.vendor.example/products/videoconverter/youtube-downloader-free-tr.aspx"
            LinkSmartDns = "https://www.vendor.example/products/smart-dns-changer/smart-dns-changer-tr.aspx"
        End If

        Dim s_ As String = ""
        Dim u As String = ""
        If Language.Tr Then
            u = "<b>Kullanım:</b>"
            u += "<br/>"
            u += "<b>1- </b> <b>" + btnCheckUpdatedProxyList_.Text + "</b> düğmesini kullanarak proxy listesini güncelleyin."
            u += "<br/>"
            u += "<b>2- </b> Dilediğiniz test modunu seçerek Proxylerin çalışıp çalışmadıklarını test edin."
            u += "<br/>"

            u += "<b>3- </b> Çalışan bir proxy seçin ve <b>" + btnSetProxy.Text + "</b> düğmesini kullanarak sistem proxy ayarı (tüm programlar için) veya dilediğiniz bir program için set edin."
            u += "<br/>"
            u += "<b>4- </b> Web tarayıcınızı kullanarak IP gizle, İnternette takip edilmeden sörf yap, Engellenmiş web sitelerine bağlan..."
            u += "<br/>"
            u += " Web tarayıcınızın proxy ayarları <b>Sistem Proxy ayarlarını Kullan</b> (Use System Proxy Settings) şeklinde olmalıdır."
            u += " Aynı anda farklı proxy kullanmak istiyorsanız seçilen proxyi sağ tıklayın ve <b>"
            u += Localization.GetLocalString("Set Proxy to a Process", ResName, Nothing) + "</b> menüsünü kullanarak proxyi listedeki bir programa set edin."
            u += "Örneğin böylece Firefox ile IP'niz farklı Google Chrom ile farkı olacaktır."
            u += "<br/>"

            ' The closing note is coloured dark red through wrapSpecialStringsInColor; the English
            ' branch below ends the same way.
            u += wrapSpecialStringsInColor("<b>NOT:</b> Bu pencereyi kapattığınızda sistem proxy ayarları eski haline döndürülecektir.", Color.DarkRed)

        Else
            u = "<b>Usage:</b>"
            u += "<br/>"
            u += "<b>- </b> Click the <b>" + btnCheckUpdatedProxyList_.Text + "</b> button to update Proxy List."
            u += "<br/>"
            u += "<b>- </b> Check proxies with desired test mode to see which proxies are working (up or down)"
            u += "<br/>"
            u += "<b>- </b> Select a working proxy and set it to system proxy (for all applications) or a process by clicking the <b>" + btnSetProxy.Text + "</b> button. "
            u += "<br/>"
            u += "<b>- </b> and use your web browser to hide your IP address, Bypass Internet Censorship and Filtering, Surf on the Internet ANONYMOUSLY, Access blocked websites. "
            u += "<br/>"
            u += " Web Browsers proxy settings should be set to <b>Use System Proxy Settings</b> (Most browsers normally use the system proxy settings)"
            u += " if you want to use different proxy with different web browser at the same time, right click a working proxy and click the <b>"
            u += Localization.GetLocalString("Set Proxy to a Process", ResName, Nothing) + "</b> menu and click a process or web browser to set proxy for processes."
            u += "In this way your IP address seems different with Firefox and chrome browsers at the same time."
            u += "<br/>"

            u += wrapSpecialStringsInColor("<b>NOTE:</b> When you close this window, system original proxy settings will be restored.", Color.DarkRed)

        End If

        ' The label renders the markup tags, so the bold parts and line breaks show as formatting
        ' rather than literal text.
        lblTips.Text = u


    End Sub
    Private Sub lblTips_MarkupLinkClick(sender As Object, e As DevComponents.DotNetBar.MarkupLinkClickEventArgs) Handles lblTips.MarkupLinkClick
        ' Any error from opening the link is ignored, so a bad HRef does nothing visible.
        On Error Resume Next
        GF.OpenLinkInWebBrowser(e.HRef, True)
    End Sub
    ''' <summary>
    ''' Rebuilds the sub-items of btnWhatIsMyIP as one button per browser found in the registry.
    ''' Each button's Tag holds its browser entry for bb_Click to use.
    ''' </summary>
    Private Sub initInstalledBrowsers()
        On Error Resume Next

        ' The old items are cleared first, so calling this again replaces the list instead of
        ' adding duplicates.
        btnWhatIsMyIP.SubItems.Clear()

        btnWhatIsMyIP.AutoExpandOnClick = True
        btnWhatIsMyIP.ShowSubItems = True
        btnWhatIsMyIP.Invalidate()
        ' Lets the button repaint before the registry scan runs.
        Application.DoEvents()

        Dim b As DevComponents.DotNetBar.ButtonItem
        Dim L = GetInstalledWebBrowsersFromRegistry()
        For Each l5 In L
            b = New DevComponents.DotNetBar.ButtonItem
            b.Tooltip = l5.Path
            b.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
            ' The caption is the executable name without its extension, so two browsers with the
            ' same exe name show the same text.
            b.Name = l5.JustExeNameNoextension
            ' Takes a 24x24 image from the browser entry and shows it above the caption.
            b.Image = l5(24, 24)
            b.ImagePosition = DevComponents.DotNetBar.eImagePosition.Top
            AddHandler b.Click, AddressOf bb_Click
            b.Text = b.Name
            b.Tag = l5
            btnWhatIsMyIP.SubItems.Add(b)
        Next
        btnWhatIsMyIP.ShowSubItems = True
    End Sub
    ''' <summary>
    ''' Opens the language-specific IP check page in the browser chosen in initInstalledBrowsers.
    ''' </summary>
    Private Sub bb_Click(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim b As DevComponents.DotNetBar.ButtonItem = TryCast(sender, DevComponents.DotNetBar.ButtonItem)
        If b Is Nothing Then Exit Sub

        Dim ipchecklink As String
        ipchecklink = "https://www.vendor.example/whatismyipaddress.aspx"
        If Language.Tr Then
            ipchecklink = "https://www.vendor.example/whatismyipaddress-tr.aspx"
        End If
        Dim b1 As BrowserInfo = TryCast(b.Tag, BrowserInfo)
        ' Falls back to the default browser when the Tag is not a BrowserInfo or its executable is
        ' no longer on disk.
        If (b1 Is Nothing OrElse Not File.Exists(b1.Path)) Then
            OpenLinkInWebBrowser(ipchecklink, True)
        Else
            OpenLinkInWebBrowser1(ipchecklink, b1.Path)
        End If
    End Sub

    ''' <summary>
    ''' Copies every btnPopupmenu item into Bar2 as disabled display items. It walks from the last
    ''' item to the first and inserts each copy at index 0, so the copies end up in menu order.
    ''' After each insert, the item just before Bar2's last item is removed, so Bar2 keeps its item
    ''' count and its last item. Example: Bar2 [A,B,C,D] with menu items p0,p1 becomes [p1',A,B,D]
    ''' and then [p0',p1',A,D].
    ''' </summary>
    Private Sub ClonePopupMenu()
        On Error Resume Next
        Dim ic As Integer = btnPopupmenu.SubItems.Count - 1
        Dim it As DevComponents.DotNetBar.ButtonItem
        Dim itt As DevComponents.DotNetBar.ButtonItem
        For i As Integer = ic To 0 Step -1
            it = TryCast(btnPopupmenu.SubItems(i), DevComponents.DotNetBar.ButtonItem)
            itt = TryCast(it.Clone, DevComponents.DotNetBar.ButtonItem)
            ' The first menu item (set to system proxy) carries a markup explanation after
            ' "<br/>". Its copy keeps only the text before the first break, with tags stripped,
            ' and the full text goes to the tooltip.
            If i = 0 Then
                itt.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
                itt.Text = removeHtmlTags(Split(it.Text, "<br/>")(0))
                itt.Tooltip = it.Text
            Else
                itt.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.Default
                itt.BeginGroup = True
                itt.Tooltip = it.Text
            End If
            ' The copies are only shown in Bar2; none of them can be clicked.
            itt.Enabled = False
            Bar2.Items.Insert(0, itt)
            Bar2.Items.RemoveAt(Bar2.Items.Count - 2)
        Next

        Bar2.ItemSpacing = 5
        Bar2.Refresh()

    End Sub
    ''' <summary>
    ''' Builds the context menu. The Name of each item is the key used by btnPopupmenu_PopupShowing
    ''' and b_click, so renaming one silently stops its enabling or its action. Item order matters
    ''' too: ClonePopupMenu treats index 0 specially.
    ''' </summary>
    Private Sub initPopupmenu()
        btnPopupmenu.SubItems.Clear()
        btnPopupmenu.ShowSubItems = False
        btnPopupmenu.AutoExpandOnClick = True
        ' These handlers are added on every call, so calling this more than once makes them run
        ' once per call.
        AddHandler btnPopupmenu.PopupShowing, AddressOf btnPopupmenu_PopupShowing
        AddHandler btnPopupmenu.PopupClose, AddressOf btnPopupmenu_PopupClose
        Dim exstr As String = ""
        Dim exstr2 As String = ""
        If Language.Tr Then
            exstr = wrapSpecialStringsInColor("Sistem Proxy ayarlarını kullanan bütün uygulamalar içindir", Color.Green, "-1")
            exstr2 += "Her bir uygulama kendisi için atanmış proxy ayarını kullanır"
            exstr2 += "<br/>"
            exstr2 += "Bu ayar Fiddler Core kullanır"
        Else
            exstr = wrapSpecialStringsInColor("For all processes which are using system proxy", Color.Green, "-1")
            exstr2 += "each process will use it's own proxy settings"
            exstr2 += "<br/>"
            exstr2 += "this option uses fiddler core"
        End If
        exstr2 = wrapSpecialStringsInColor(exstr2, Color.Green, "-1")

        Dim bnSetSystemProxy As New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_setassystemproxy"
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Image = Drwing.ResizeImage(Drwing.ImageFromBase64String(My.Resources.ResourceImagesBase64.Windows32), 16, 16, False, False)
        bnSetSystemProxy.BeginGroup = True
        ' The localized caption and the green explanation are joined with "<br/>". ClonePopupMenu
        ' splits on that exact tag.
        bnSetSystemProxy.Text = Localization.GetLocalString("Set to System Proxy", ResName, Nothing) + "<br/>" + exstr

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)

        bnSetSystemProxy = New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_testanonymity"
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Text = Localization.GetLocalString("Check Anonymity", ResName, Nothing)

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)

        bnSetSystemProxy = New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_add2favorites"
        bnSetSystemProxy.BeginGroup = True
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Image = PicFav.Image
        bnSetSystemProxy.Text = Localization.GetLocalString("Add to Favorites", ResName, Nothing)

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)

        bnSetSystemProxy = New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_removefromfavorites"
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Image = PicNotFav.Image
        bnSetSystemProxy.Text = Localization.GetLocalString("Remove from Favorites", ResName, Nothing)

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)

        bnSetSystemProxy = New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_copy"
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Image = PicCopy.Image
        bnSetSystemProxy.BeginGroup = True
        bnSetSystemProxy.Text = Localization.GetLocalString("Copy Proxy", ResName, Nothing)

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)

        bnSetSystemProxy = New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_deleteselected"
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Image = PicSelected.Image
        bnSetSystemProxy.BeginGroup = True
        bnSetSystemProxy.Text = Localization.GetLocalString("Delete selected Proxies", ResName, Nothing)

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)


        bnSetSystemProxy = New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_deletedownproxies"
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Image = PicDislike.Image
        bnSetSystemProxy.Text = Localization.GetLocalString("Delete Down Proxies", ResName, Nothing)

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)

        bnSetSystemProxy = New DevComponents.DotNetBar.ButtonItem
        bnSetSystemProxy.Name = "b_deleteuselessproxies"
        bnSetSystemProxy.ButtonStyle = DevComponents.DotNetBar.eButtonStyle.ImageAndText
        bnSetSystemProxy.Image = PicRecycle.Image
        bnSetSystemProxy.Text = Localization.GetLocalString("Delete USELESS Proxies", ResName, Nothing)

        AddHandler bnSetSystemProxy.Click, AddressOf b_click
        btnPopupmenu.SubItems.Add(bnSetSystemProxy)

        btnPopupmenu.ShowSubItems = True


    End Sub
    ''' <summary>
    ''' Repaints the grid once the menu closes so no menu artefacts stay over the rows.
    ''' </summary>
    Private Sub btnPopupmenu_PopupClose(sender As Object, e As EventArgs)
        On Error Resume Next

        VirtualSuperGridX1.Invalidate()

    End Sub
    ''' <summary>
    ''' Enables items from the grid's selection count: favourites and delete-selected need at least
    ''' one row; system proxy and anonymity check need exactly one; copy needs 1 to 99 rows. The
    ''' delete-down and delete-useless items are never disabled here.
    ''' </summary>
    Private Sub btnPopupmenu_PopupShowing(sender As Object, e As EventArgs)
        On Error Resume Next

        ' With On Error Resume Next, a missing item name skips only that line and the other items
        ' are still updated.
        btnPopupmenu.SubItems.Item("b_add2favorites").Enabled = VirtualSuperGridX1.PrimaryGrid.SelectedRowCount > 0
        btnPopupmenu.SubItems.Item("b_removefromfavorites").Enabled = VirtualSuperGridX1.PrimaryGrid.SelectedRowCount > 0
        btnPopupmenu.SubItems.Item("b_deleteselected").Enabled = VirtualSuperGridX1.PrimaryGrid.SelectedRowCount > 0
        btnPopupmenu.SubItems.Item("b_setassystemproxy").Enabled = VirtualSuperGridX1.PrimaryGrid.SelectedRowCount = 1
        btnPopupmenu.SubItems.Item("b_copy").Enabled = (VirtualSuperGridX1.PrimaryGrid.SelectedRowCount > 0 AndAlso VirtualSuperGridX1.PrimaryGrid.SelectedRowCount < 100)
        btnPopupmenu.SubItems.Item("b_testanonymity").Enabled = (VirtualSuperGridX1.PrimaryGrid.SelectedRowCount = 1)

    End Sub
    ''' <summary>
    ''' Returns the first proxy whose IPaddress equals prxcustom. The port is not compared, so with
    ''' two entries on the same IP the earlier one wins. Any exception, such as a missing list,
    ''' gives Nothing.
    ''' </summary>
    Private Function GEtProxyFirstOrDefault(FoundedProxiesItems_ As ProxyItemsClass, prxcustom As String) As ProxyItem
        Try
            Return FoundedProxiesItems_.ProxiesItems.FirstOrDefault(Function(w) w.IPaddress = prxcustom)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Sets the anonymity icon on the ButtonX hosted in the node's second cell. A negative level
    ''' clears the image. Levels 1 to 4 map to transparent, anonymous, elite and elite+. Level 0 and
    ''' anything above 4 show the unknown icon.
    ''' </summary>
    Private Sub SetAnonymityForNode(n As DevComponents.AdvTree.Node, Anonymity As Integer)

        ' Nodes whose second cell hosts no ButtonX are left unchanged.
        Dim AnonymButtonX1 As ButtonX = TryCast(n.Cells(1).HostedControl, ButtonX)
        If AnonymButtonX1 Is Nothing Then Exit Sub
        If Anonymity < 0 Then
            AnonymButtonX1.Image = Nothing
        ElseIf Anonymity = 0 Then
            AnonymButtonX1.Image = PicAnonymityUnknown.Image
        ElseIf Anonymity = 1 Then
            AnonymButtonX1.Image = PicTransparent.Image
        ElseIf Anonymity = 2 Then
            AnonymButtonX1.Image = PicAnonymous.Image
        ElseIf Anonymity = 3 Then
            AnonymButtonX1.Image = PicElite.Image
        ElseIf Anonymity = 4 Then
            AnonymButtonX1.Image = PicElitePlus.Image
        Else
            AnonymButtonX1.Image = PicAnonymityUnknown.Image
        End If
    End Sub
    ''' <summary>
    ''' Collects windowed processes with their executable path and icon. The first pass runs in
    ''' parallel and fills ProcessPathCache, keyed by process name, for windowed processes not
    ''' already cached. The second pass builds a holder for every process whose name is in the
    ''' cache.
    ''' </summary>
    Private Function GetCurrentProcessess() As ConcurrentBag(Of ProcessTree.ProcessHolder)

        Dim LL1 As New ConcurrentBag(Of ProcessTree.ProcessHolder)

        Try

            Dim processes As Process() = HWI.ProcessHelper.GetProcesses(True).ToArray

            Dim r1 = New ParallelOptions() With {.MaxDegreeOfParallelism = Environment.ProcessorCount}
            Parallel.ForEach(processes, r1, Sub(o)

                                                 Try
                                                     ' ProcessPathCache is written from several threads
                                                     ' here, so it must allow concurrent TryAdd. It also
                                                     ' lasts across calls, so each process name is
                                                     ' resolved only once, and later processes with that
                                                     ' name reuse the first path found.
                                                     If o.MainWindowHandle <> IntPtr.Zero AndAlso Not ProcessPathCache.ContainsKey(o.ProcessName) Then

                                                         Dim exepath1 = ProcessH.GetProcessExecutablePath(o)

                                                         ' An empty path is not cached, so that process name
                                                         ' is tried again on the next call.
                                                         If Not String.IsNullOrEmpty(exepath1) Then
                                                             ProcessPathCache.TryAdd(o.ProcessName, exepath1)
                                                         End If
                                                     End If
                                                 Catch ex As Exception
                                                 End Try
                                             End Sub)
            ' This pass also includes processes without a main window whose name matches a cached
            ' entry.
            For Each o In processes
                Try
                    Dim exepath2 = ""
                    If ProcessPathCache.TryGetValue(o.ProcessName, exepath2) Then
                        Dim ico = NativeMethods.GetIcon(exepath2, True)
                        Dim icobm As Bitmap = Nothing
                        ' A missing icon leaves Icon as Nothing rather than skipping the process.
                        If ico IsNot Nothing Then
                            icobm = ico.ToBitmap
                        End If

                        ' Errors for a single process are swallowed, so one inaccessible process
                        ' only drops that entry. The bag gives no ordering guarantee.
                        LL1.Add(New ProcessTree.ProcessHolder With {.P = o, .ExePath = exepath2, .ProcessName = o.ProcessName, .Icon = icobm})
                    End If


                Catch ex As Exception

                End Try

            Next

        Catch ex As Exception

        End Try

        Return LL1
    End Function
    ''' <summary>
    ''' Maps an anonymity level to its picture using the same 1 to 4 scale as SetAnonymityForNode.
    ''' Unlike that method, negative levels return the unknown image here, not an empty one.
    ''' </summary>
    Private Function GetAnonymityImage(Anonymity As Integer) As Image
        Try
            If Anonymity = 0 Then
                Return PicAnonymityUnknown.Image
            ElseIf Anonymity = 1 Then
                Return PicTransparent.Image
            ElseIf Anonymity = 2 Then
                Return PicAnonymous.Image
            ElseIf Anonymity = 3 Then
                Return PicElite.Image
            ElseIf Anonymity = 4 Then
                Return PicElitePlus.Image
            Else
                Return PicAnonymityUnknown.Image
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the display name for an anonymity level in Turkish or English. 0 and any value
    ''' outside 1 to 4 give the "unknown" text. "Transparent" is the same word in both languages.
    ''' </summary>
    Private Function GetAnonymityString(Anonymity As Integer) As String
        If Language.Tr Then
            If Anonymity = 0 Then
                Return "Bilinmiyor"
            ElseIf Anonymity = 1 Then
                Return "Transparent"
            ElseIf Anonymity = 2 Then
                Return "Anonim"
            ElseIf Anonymity = 3 Then
                Return "Elit (Yüksek anonim)"
            ElseIf Anonymity = 4 Then
                Return "Elit+ (Yüksek anonim)"
            Else
                Return "Bilinmiyor"
            End If

        Else
            If Anonymity = 0 Then
                Return "Unknown"
            ElseIf Anonymity = 1 Then
                Return "Transparent"
            ElseIf Anonymity = 2 Then
                Return "Anonymous"
            ElseIf Anonymity = 3 Then
                Return "Elite (High Anonymous)"
            ElseIf Anonymity = 4 Then
                Return "Elite+ (High Anonymous)"
            Else
                Return "Unknown"
            End If

        End If
    End Function
    ''' <summary>
    ''' Runs the menu action named by the clicked item's Name. Any exception is shown as a red
    ''' bottom alert in a monospace font instead of being thrown.
    ''' </summary>
    Private Sub b_click(sender As Object, e As System.EventArgs)
        Try
            Dim bt As DevComponents.DotNetBar.ButtonItem = TryCast(sender, DevComponents.DotNetBar.ButtonItem)
            If bt Is Nothing Then Exit Sub
            Select Case bt.Name
                Case "b_add2favorites"
                    AddSelectedProxies2Favorites()
                Case "b_removefromfavorites"
                    removeSelectedProxiesFromFavorites()
                ' Deleting selected proxies and down proxies asks for confirmation first. The
                ' footer is refreshed afterwards so the shown counts match the grid.
                Case "b_deleteselected"

                    Dim s As String = Localization.GetLocalString("Delete?", ResName, Nothing)
                    If MessageBox.Show(Me, s, AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        deleteSelectedProxies()
                        UpdateGridFooterText()

                    End If
                Case "b_deletedownproxies"
                    Dim s As String = Localization.GetLocalString("Delete?", ResName, Nothing)
                    If MessageBox.Show(Me, s, AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        deleteDownProxies()
                        UpdateGridFooterText()
                    End If


                ' Useless proxies are deleted without a confirmation prompt.
                Case "b_deleteuselessproxies"
                    deleteUselessProxies()
                    UpdateGridFooterText()


                Case "b_setassystemproxy"
                    ApplyProxy()
                Case "b_copy"

                    Dim pl = Me.GetSelectedProxyFromGrid
                    If pl IsNot Nothing AndAlso pl.Count > 0 Then
                        If HWI.BagisYapmisMi(False) Then
                            Dim stb As New StringBuilder
                            For Each p As ProxyItem In pl
                                Dim pr As ProxyHelperClass.ProxyType = p.ProxyType
                                Dim prto As String = "HTTP"
                                If pr = ProxyHelperClass.ProxyType.SOCKS5 Then
                                    prto = "socks5"
                                ElseIf pr = ProxyHelperClass.ProxyType.SOCKS4a5 Then
                                    prto = "socks5"
                                ElseIf pr = ProxyHelperClass.ProxyType.SOCKS45 Then
                                    prto = "socks5"
                                ElseIf pr = ProxyHelperClass.ProxyType.SOCKS4A Then
                                    prto = "socks4a"
                                ElseIf pr = ProxyHelperClass.ProxyType.SOCKS4 Then
                                    prto = "socks4"
                                End If
                                stb.AppendFormat("{0}://{1}:{2}", prto.ToLowerInvariant, p.IPaddress, p.Port).AppendLine()
                            Next

                            Dim s As String = stb.ToString
                            Clipboard.SetText(s)

                        Else
                            frmKayit._ShowDonationRequestOrBuy4ThisFeature(Me, False)
                        End If
                    End If

                ' Reuses the existing anonymity check button so the menu runs the same code path.
                Case "b_testanonymity"
                    Me.btnCheckAnonymity.PerformClick()

                Case ""
            End Select
        Catch ex As Exception
            ShowBottomAlert(wrapSpecialStringsInColor(ex.Message, Color.DarkRed, "+3", "courier new"), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BottomCenter)
        End Try


    End Sub
    ''' <summary>
    ''' Returns the ProxyItem for the first selected row. It looks up the row's Index in the grid's
    ''' virtual item list, so row indexes must line up with that list. Returns Nothing when nothing
    ''' is selected or a lookup fails.
    ''' </summary>
    Private Function GetFirstSelectedProxyFromGrid() As ProxyItem
        Try
            For Each n As DevComponents.DotNetBar.SuperGrid.GridRow In VirtualSuperGridX1.PrimaryGrid.SelectedRows
                If n Is Nothing Then
                Else
                    Return Me.VirtualSuperGridX1._VirtualItemList.Item(CType(n, DevComponents.DotNetBar.SuperGrid.GridRow).Index)
                End If
            Next
        Catch ex As Exception

        End Try

        Return Nothing
    End Function
    ''' <summary>
    ''' Returns ProxyItems for all selected rows in the grid's selection order, or an empty array
    ''' when none are selected. If a lookup throws, the items gathered before it are still returned.
    ''' </summary>
    Private Function GetSelectedProxyFromGrid() As ProxyItem()
        Dim l As New List(Of ProxyItem)
        Try
            For Each n As DevComponents.DotNetBar.SuperGrid.GridRow In VirtualSuperGridX1.PrimaryGrid.SelectedRows
                If n Is Nothing Then
                Else
                    l.Add(Me.VirtualSuperGridX1._VirtualItemList.Item(CType(n, DevComponents.DotNetBar.SuperGrid.GridRow).Index))
                End If
            Next
        Catch ex As Exception

        End Try
        Return l.ToArray
    End Function
    Private Sub ComboTreeX1_Load(sender As Object, e As EventArgs) Handles ComboTreeX1.Load

    End Sub
    ''' <summary>
    ''' Points ComboTreeX1 at the URL list file under the app data or startup folder and loads it
    ''' under the "customurlholder" key.
    ''' </summary>
    Private Sub initCustomTestURL()
        On Error Resume Next
        ComboTreeX1.FilePath = AppDataOrStartupPath() + "UrlList4TestingProxis.txt"
        ' The add-item handler is attached before init, so requests raised during loading are also
        ' handled.
        AddHandler ComboTreeX1._AddItemRequested, AddressOf ComboTreeX1_AddItemRequested
        ComboTreeX1.init("customurlholder")

        ' Selects the first URL by default only when more than one item exists and nothing is
        ' selected yet.
        If ComboTreeX1.itemCount > 1 Then
            If String.IsNullOrEmpty(ComboTreeX1.SelectedItem) Then
                ComboTreeX1.DropDownList.SelectedIndex = 0
            End If
        Else
        End If
    End Sub


End Class
