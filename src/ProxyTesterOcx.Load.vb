' Prepares the proxy tester control in MeLoad. It picks Turkish or English captions and tooltips,
' restores saved DOH and timeout choices from settings.ini, and then runs the grid, list, menu,
' proxy and parallel-job setup in a fixed order. MeLoad runs under On Error Resume Next, so a
' failing step is skipped and the rest still runs, including the cursor reset and the isloaded
' flag. isTRR is set first and chooses the language branch for every later text block. Several
' tooltips embed control captions, so those captions must be assigned before the tooltip text is
' built. A separate Load handler queues a country lookup on the thread pool so the UI thread does
' not wait for it.
Imports Microsoft.Win32
Imports ZalsaNo.ProxyHub.Proxy
Imports DevComponents.DotNetBar
Imports ZalsaNo.MM
Imports ZalsaNo.ProxyHub.ProxySpecialFunctions
Imports System.Net.NetworkInformation
Imports System.ServiceProcess
Imports DevComponents.DotNetBar.SuperGrid
Imports System.Management
Imports ZalsaNo.ProxyHub
Imports C = A.c
Imports System.Runtime.InteropServices

Partial Public Class ProxyTesterOcx
    Inherits MyOcxBase


#Region "Load sub"
    Public Overrides Sub MeLoad()
        ' Every statement below runs even if an earlier one raises an error; that error is dropped
        ' and execution continues at the next line, so a partly failed load still reaches the end
        ' of the method.
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' This must be set before anything else: each If isTRR branch below reads it to choose
        ' between Turkish and English text.
        isTRR = ProxyTRfunc.IsTurkish
        Is_Windows_8_or_Later = MM.OS.Is_Windows_8_or_Later
        Dim Msg As String = ""
        CheckBoxFavoritesFiter.Image = PicFav.Image
        btnFullTestAll.Image = picFullTest.Image
        btnFullTestSelected.Image = picFullTest.Image
        btnNormalTestAll.Image = picNormalTest.Image
        btnNormalTestSelected.Image = picNormalTest.Image
        btnRapidTestAll.Image = picRapidTest.Image
        btnRapidTestSelected.Image = picRapidTest.Image
        btnTestNewlyAddedProxies.Image = PicAnonymityUnknown.Image
        ' The Set Proxy icon comes from an image stored as Base64 text in the resources. It is
        ' decoded and scaled to 24 by 24 so it matches the size of the other button images.
        btnSetProxy.Image = MM.Drwing.ResizeImage(MM.Drwing.ImageFromBase64String(My.Resources.ResourceImagesBase64.Windows32), 24, 24, False, False)
        btnSetProxy.Text = "Set to System Proxy"
        ' The caption is markup, so <br/> puts "Restore Defaults" on a second line of the button.
        btnUseNoProxy.Text = "No Proxy" & "<br/>" & "Restore Defaults"
        ' In Turkish mode only these captions are replaced; every other caption keeps the text set
        ' before this point.
        If isTRR Then
            btnSetProxy.Text = "Proksi kullan"
            btnUseNoProxy.Text = "Proksiyi iptal et" & "<br/>" & "Eski ayarlara dön"
            btnFullTestAll.Text = "Tam"
            btnFullTestSelected.Text = "Tam"
            btnRapidTestAll.Text = "Hızlı"
            btnRapidTestSelected.Text = "Hızlı"
            byAnonimityUnknown.Text = "Belirsiz"
            btnExportList.Text = "Listeyi Dışa aktar CSV"
            btnWhatIsMyIP.Text = "IP Adresinizi Öğrenin"
            CheckBoxUseDOH.Text = "DOH Kullan (DNS over HTTPS, socks4 için lazım)"
            CheckBoxUseDOHwithProxy.Text = "Proxy ile DOH Kullan (socks4 için lazım)"
        Else
            ' In English mode only the two DOH checkboxes get new text; the other captions stay as
            ' they are.
            CheckBoxUseDOH.Text = "Use DOH (DNS over HTTPS for socks4 only)"
            CheckBoxUseDOHwithProxy.Text = "Use DOH over proxy (for socks 4 only)"
        End If
        ' The tooltip for DOH over proxy repeats the plain DOH text and adds one more paragraph.
        ' Both are built with the same sequence of steps, so a wording change usually has to be
        ' made in both.
        If isTRR Then
            Msg = "SOCKS4 ile bağlanmak için DNS sorgusu yapmak gerekir. "
            Msg = Msg & "DNS sorgu trafiğinizi gizlemek istiyorsanız veya Internet servis sağlayıcınızın DNS sansürünü geçmek istiyorsanız DOH kullanmalısınız, yavaştır. "
            MM.Devcomponent.AddToolTip(CheckBoxUseDOH, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)

            Msg = "SOCKS4 ile bağlanmak için DNS sorgusu yapmak gerekir. "
            Msg = Msg & "DNS sorgu trafiğinizi gizlemek istiyorsanız veya Internet servis sağlayıcınızın DNS sansürünü geçmek istiyorsanız DOH kullanmalısınız, yavaştır. "
            Msg = Msg & "<br/>"
            Msg = Msg & "DOH sunucusundan da IP adresinizi gizlemek istiyorsanız Proxy üzerinden DOH Kullanabilirsiniz, daha da yavaştır. "
            MM.Devcomponent.AddToolTip(CheckBoxUseDOHwithProxy, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)
        Else
            Msg = "SOCKS4 proxies require resolving DNS for host names. "
            Msg = Msg & "If you want to hide your DNS queries from ISP, or bypass DNS censorship you should use DOH (DNS over HTTPS) (slow) "
            MM.Devcomponent.AddToolTip(CheckBoxUseDOH, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)

            Msg = "SOCKS4 proxies require resolving DNS for host names. "
            Msg = Msg & "If you want to hide your DNS queries from ISP, or bypass DNS censorship you should use DOH (DNS over HTTPS) (slow) "
            Msg = Msg & "<br/>"
            Msg = Msg & "Also if you want to hide your IP from DOH server you should use 'DOH over proxy' (slower) "
            MM.Devcomponent.AddToolTip(CheckBoxUseDOHwithProxy, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)
        End If

        ' Clearing first keeps a repeated MeLoad call from adding duplicate entries. Index 0 is
        ' "Auto", 1 is "SOCKS5", 2 is "SOCKS4" and 3 is "HTTPS", so the list opens on Auto.
        ComboClipboardProxyType.Items.Clear()
        ComboClipboardProxyType.Items.Add("Auto")
        ComboClipboardProxyType.Items.Add("SOCKS5")
        ComboClipboardProxyType.Items.Add("SOCKS4")
        ComboClipboardProxyType.Items.Add("HTTPS")
        ComboClipboardProxyType.SelectedIndex = 0
        If isTRR Then
            lblClipboardProxyType.Text = "(5x hızlı test) Proxy Tipi Seç:"
        Else
            lblClipboardProxyType.Text = "(5x faster test) Choose Proxy Type:"
        End If

        ' The filter radio buttons and the legend labels show the same anonymity pictures, so a
        ' filter option and its legend entry look alike.
        byAnonimityElitePlus.Image = PicElitePlus.Image
        byAnonimityElite.Image = PicElite.Image
        byAnonimityAnonymous.Image = PicAnonymous.Image
        byAnonimityTransparent.Image = PicTransparent.Image
        byAnonimityUnknown.Image = PicAnonymityUnknown.Image

        lblElitePlus.Image = PicElitePlus.Image
        lblElite.Image = PicElite.Image
        lblAnonymous.Image = PicAnonymous.Image
        lblTransparent.Image = PicTransparent.Image
        lblUnknown.Image = PicAnonymityUnknown.Image


        ' The with-proxy DOH option is only read from settings.ini when plain DOH is checked.
        ' Otherwise it is disabled, but its Checked state is not changed here.
        CheckBoxUseDOH.Checked = INI.Read("settings.ini", "proxychecker", "CheckBoxUseDOH", True)
        If CheckBoxUseDOH.Checked Then
            CheckBoxUseDOHwithProxy.Checked = INI.Read("settings.ini", "proxychecker", "CheckBoxUseDOHwithProxy", False)
        Else
            CheckBoxUseDOHwithProxy.Enabled = False
        End If

        initHTTPWarning()

        ' Both buttons start disabled. enDisButtons, the last call in MeLoad, runs after the proxy
        ' list and settings have been loaded.
        btnCheckAnonymity.Enabled = False
        btnSetProxy.Enabled = False
        ' The timeout value is read with the input's own MinValue and MaxValue handed to INI.Read,
        ' together with 5.
        IntegerTimeOut.Value = INI.Read("settings.ini", "proxychecker", "IntegerTimeOut", IntegerTimeOut.MinValue, IntegerTimeOut.MaxValue, 5)
        ' The country dictionary and the country filter list are emptied here, before the grid and
        ' proxy list are set up further down, so a repeated MeLoad call starts with both empty.
        CountriesDic.Clear()
        ComboCountryFilter.Items.Clear()
        GetProxyVheckingTypeFromIni()

        ' The Rapid and Full captions are localized, but NORMAL is fixed text. Tooltips below
        ' embed RadioChekingTypeRapid.Text and RadioChekingTypeFull.Text, so these assignments
        ' must come first.
        RadioChekingTypeRapid.Text = MM.Localization.GetLocalString("Rapid", ResName, Nothing)
        RadioChekingTypeNromal.Text = "NORMAL"
        RadioChekingTypeFull.Text = MM.Localization.GetLocalString("Full", ResName, Nothing)
        GroupFilter.Text = MM.Localization.GetLocalString("Proxy Filter", ResName, Nothing)
        Dim SuggestionTip As String = ""
        'RadioChekingTypeRapid, RadioChekingTypeNromal, RadioChekingTypeFull
        If isTRR Then
            ' SuggestionTip is built once per language and appended to the end of each test-mode
            ' tooltip. Editing it changes the Rapid, Normal and Full tooltips at the same time.
            Msg = A.Bold("Öneri")
            Msg = Msg & "<br/>"
            Msg = Msg & "Sadece ihtiyaç duyduğunuz proksileri test ederek zaman kazanabilirsiniz. "
            ' This embeds GroupFilter.Text as it is at this moment. The localized "Proxy
            ' Filter" caption is assigned above, so the tip holds the caption the user sees.
            Msg = Msg & A.Bold(GroupFilter.Text) & " bölümünü kullanın. "
            Msg = Msg & "<br/>"
            Msg = Msg & "Örneğin; IP adresinizi gizlemek istiyorsanız sadece <b>Elit ve Anonim</b> proksi türlerini seçin. "
            Msg = Msg & "HTTPS veya SOCKS proksileri tercih etmeniz önerilir. "

            SuggestionTip = Msg
            Msg = A.Bold("Hız:") & " Optimum hız"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Çalışıyor gözüken proksilerin açık olup olmadığı kontrol edilir (Hızlı test)."
            Msg = Msg & "<br/>"
            Msg = Msg & "- Tipi veya anonimlik türü belli olmayanlar TAM Test edilir"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Geri kalanlar ise NORMAL Test edilir"
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip


            'RadioChekingTypeRapid
            Msg = Msg & SuggestionTip
            Msg = A.Bold("Hız:") & " En hızlı"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Sadece Proksi sunucusunun açık olup olmadığı kontrol edilir."
            Msg = Msg & "<br/>"
            Msg = Msg & "- En sonki test sonuçlarına göre çalışıyor gözüken ancak şu anda kapalı olan proksileri hızlıca eleyebilirsiniz. "
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip
            ' Each AddToolTip call here attaches the Msg built just above to one radio button. Msg
            ' is then overwritten for the next button.
            MM.Devcomponent.AddToolTip(RadioChekingTypeRapid, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)


            'RadioChekingTypeNromal
            Msg = "<b>ÖNERİLİR</b>"
            Msg = Msg & "<br/>"
            Msg = Msg & A.Bold("Hız:") & " Normal hızlı"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Proksi sunucusunun açık olup olmadığı kontrol edilir."
            Msg = Msg & "<br/>"
            Msg = Msg & "- Proksi ile Websitelerine bağlantı yapılıp yapılamadığına da bakılır. "
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip
            MM.Devcomponent.AddToolTip(RadioChekingTypeNromal, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)

            'RadioChekingTypeFull
            Msg = A.Bold("Hız:") & " En Yavaş"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Proksi sunucusunun açık olup olmadığı kontrol edilir."
            Msg = Msg & "<br/>"
            Msg = Msg & "- Proksi türü ve anonimlik derecesi test edilir. "
            Msg = Msg & "<br/>"
            Msg = Msg & "- Proksi ile Websitelerine bağlantı yapılıp yapılamadığına da bakılır. "
            Msg = Msg & "<br/>"
            Msg = Msg & A.Bold("Not:")
            ' This embeds the Full caption localized earlier in MeLoad, so the note names the mode
            ' exactly as the radio button shows it.
            Msg = Msg & "Yeni eklenen proksiler otomatik olarak " & A.Bold(RadioChekingTypeFull.Text) & " ile test edilirler."
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip
            MM.Devcomponent.AddToolTip(RadioChekingTypeFull, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)
        Else
            Msg = A.Bold("Suggestions;")
            Msg = Msg & "<br/>"
            Msg = Msg & "You should test only proxies that you need by using the " & A.Bold(GroupFilter.Text) & " section."
            Msg = Msg & "<br/>"
            Msg = Msg & "E.g. If you want to hide your IP address you need only <b>Elite or Anonymous</b> proxies. "
            Msg = Msg & "HTTPS and SOCKS proxy are recommended "
            SuggestionTip = Msg
            Msg = A.Bold("Speed:") & " Optimal"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Performs RAPID test for working proxies"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Performs FULL test for proxies when proxy type or anonymity is unknown"
            Msg = Msg & "<br/>"
            Msg = Msg & "- NORMAL Test for other proxies"
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip

            'RadioChekingTypeRapid
            Msg = A.Bold("Speed:") & " very fast"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Checks only whether proxy is up or down."
            Msg = Msg & "<br/>"
            ' This embeds RadioChekingTypeRapid.Text, so the tip follows whatever localized
            ' caption that radio button was given above.
            Msg = Msg & "- You should test working proxies with " & A.Bold(RadioChekingTypeRapid.Text) & " mode to see which are still working. "
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip
            ' In English mode the Rapid, Normal and Full tooltips are attached here in the same
            ' order as in the Turkish branch. Each one ends with SuggestionTip.
            MM.Devcomponent.AddToolTip(RadioChekingTypeRapid, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)

            'RadioChekingTypeNromal
            Msg = "<b>RECOMMENDED</b> "
            Msg = Msg & "<br/>"
            Msg = Msg & A.Bold("Speed:") & " Normal"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Checks whether proxy is up or down."
            Msg = Msg & "<br/>"
            Msg = Msg & "- Try to connect web sites with proxy. "
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip
            MM.Devcomponent.AddToolTip(RadioChekingTypeNromal, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)

            'RadioChekingTypeFull
            Msg = A.Bold("Speed:") & " Slow"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Checks whether proxy is up or down."
            Msg = Msg & "<br/>"
            Msg = Msg & "- Checks anonymity and type of proxies (elite, anonymous, HTTP, HTTPS, SOCKS). "
            Msg = Msg & "<br/>"
            Msg = Msg & "- Try to connect web sites with proxy. "
            Msg = Msg & "<br/>"
            Msg = Msg & A.Bold("Note:")
            Msg = Msg & "New proxies will be automatically tested with " & A.Bold(RadioChekingTypeFull.Text)
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & SuggestionTip
            MM.Devcomponent.AddToolTip(RadioChekingTypeFull, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)
        End If

        If isTRR Then
            ' Both branches leave the custom-URL help text in Msg. The two AddToolTip calls after
            ' this If block use it.
            Msg = "Proxy ile girmek istediğiniz websitesinin adresini buraya girin (veya listeden seçin), proxyleri <b>normal</b> test modunda test ederek"
            Msg = Msg & " girmek istediğiniz web sitesine girebilen proxyleri hızlıca bulabilirsiniz."
            Msg = Msg & "<br/>"
            Msg = Msg & "Örneğin;"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Ülke tercihi yapın (gerekli ise)"
            Msg = Msg & "<br/>"
            Msg = Msg & "-Proksi tip tercihi yapın (HTTPS, SOCKS vb.)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Proksi anonimlik tip tercihi yapın (anonim, elit vb.)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websitesi adresi girin"
            Msg = Msg & "<br/>"
            Msg = Msg & "- NORMAL test başlatın"
            Msg = Msg & "<br/>"
            Msg = Msg & "<b>UYARI:</b> Engellenmiş bir site adresi buraya girerseniz "
            Msg = Msg & "ve ISP (Internet Servis Sağlayıcısı) DNS ayarlarını kullanıyorsanız Socket4 proksiler çalışymıyor gözükebilir (ISP DNS engeli) "
        Else
            Msg = "to save your time, you should choose or enter a website address that you want to connect with proxy. "
            Msg = Msg & "in this way you can find working proxies for that website rapidly."
            Msg = Msg & "<br/>"
            Msg = Msg & "E.g."
            Msg = Msg & "<br/>"
            Msg = Msg & "- Choose a country (if you need a specific country)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Choose proxy type (HTTPS, SOCKS etc.)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Choose anonymity (anonymous, elite etc.)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Choose a website address that you want to connect"
            Msg = Msg & "<br/>"
            Msg = Msg & "- perform NORMAL test"
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & "<b>ATTENTION!</b> "
            Msg = Msg & "When ISP DNS server is used, Socks4 proxies might not work for blocked websites.  "
            Msg = Msg & "<br/>"
        End If
        ' The same help text goes on lblCustomURL and on each child control of ComboTreeX1.
        ' Pointing at the label or at any part of the combo shows it.
        MM.Devcomponent.AddToolTip(lblCustomURL, Msg, "", "", New Size(400, 0), Nothing, Nothing, False, 1, True)
        For Each ctrl As Control In ComboTreeX1.Controls
            MM.Devcomponent.AddToolTip(ctrl, Msg, "", "", New Size(400, 0), Nothing, Nothing, False, 1, True)
        Next
        ' This caps the drop-down list of countries at 400 pixels; a longer list scrolls.
        ComboCountryFilter.DropDownHeight = 400

        Dim TipLocSettings As String = MM.Localization.GetLocalString("Open Internet Properties / LAN Settings", ResName, Nothing)
        ' Unlike the other tooltips in MeLoad, this one passes its text in the third argument and
        ' leaves the second empty. It also passes an image.
        MM.Devcomponent.AddToolTip(btnOpenLANSettings, "", TipLocSettings, "", New Size(), C.LocalButtonImage, Nothing, False, 1, False)
        btnOpenLANSettings.Text = MM.Localization.GetLocalString("System Proxy Settings", ResName, Nothing)
        lblCustomURL.Text = MM.Localization.GetLocalString("Website address that you want to connect with proxy", ResName, Nothing)

        lblElite.Text = MM.Localization.GetLocalString("Elite", ResName, Nothing)
        lblAnonymous.Text = MM.Localization.GetLocalString("Anonymous", ResName, Nothing)
        lblTransparent.Text = MM.Localization.GetLocalString("Transparent", ResName, Nothing)
        lblUnknown.Text = MM.Localization.GetLocalString("Unknown", ResName, Nothing)
        ' The "Proxy Filter" caption is assigned a second time here with the same localized
        ' string. The tooltips above already used the first assignment.
        GroupFilter.Text = MM.Localization.GetLocalString("Proxy Filter", ResName, Nothing)

        btnPasteListOfProxies_.Text = MM.Localization.GetLocalString("Add Proxy", ResName, Nothing)
        lblTestAll.Text = MM.Localization.GetLocalString("Test All:", ResName, Nothing)
        lblTestSelected.Text = MM.Localization.GetLocalString("Test Selected:", ResName, Nothing)
        btnRestore_.Text = MM.Localization.GetLocalString("Restore", ResName, Nothing)
        btnBackup_.Text = MM.Localization.GetLocalString("Backup", ResName, Nothing)
        btnCheckUpdatedProxyList_.Text = MM.Localization.GetLocalString("Update Proxy List", ResName, Nothing)
        btnHelp_.Text = MM.Localization.GetLocalString("How and why to use this tool?", ResName, Nothing)
        ' The Click events of these five buttons are wired in code. Each AddHandler adds one
        ' subscription, and the handlers are attached after the captions are set.
        AddHandler btnPasteListOfProxies_.Click, AddressOf btnPasteListOfProxies_Click
        AddHandler btnRestore_.Click, AddressOf btnRestore_Click
        AddHandler btnBackup_.Click, AddressOf btnBackup_Click
        AddHandler btnCheckUpdatedProxyList_.Click, AddressOf btnCheckUpdatedProxyList_Click
        AddHandler btnHelp_.Click, AddressOf btnHelp_Click

        btnPasteListOfProxies_.Image = picPlus.Image
        btnRestore_.Image = PicRestore.Image
        btnBackup_.Image = PicBackup.Image
        btnCheckUpdatedProxyList_.Image = PicUpdate.Image
        btnHelp_.Image = PicHelp.Image

        ' Setting BeginGroup on each of the five items makes each one start its own group in its
        ' container.
        btnPasteListOfProxies_.BeginGroup = True
        btnRestore_.BeginGroup = True
        btnBackup_.BeginGroup = True
        btnCheckUpdatedProxyList_.BeginGroup = True
        btnHelp_.BeginGroup = True

        btnPasteListOfProxies_.ButtonStyle = eButtonStyle.ImageAndText
        btnRestore_.ButtonStyle = eButtonStyle.ImageAndText
        btnBackup_.ButtonStyle = eButtonStyle.ImageAndText
        btnCheckUpdatedProxyList_.ButtonStyle = eButtonStyle.ImageAndText
        btnHelp_.ButtonStyle = eButtonStyle.ImageAndText

        ' This processes pending window messages so the new captions and images are painted before
        ' the longer setup calls below. Queued input events, such as clicks on the buttons just
        ' wired, can also run at this point.
        Application.DoEvents()

        lblCountryFilter.Text = MM.Localization.GetLocalString("Proxy by Country", ResName, Nothing) & ":"
        ' Checking "All" in both radio groups starts the list with no anonymity or proxy-type
        ' filter.
        byAnonimityAll.Checked = True
        byProxyTypeAll.Checked = True
        byAnonimityAll.Text = MM.Localization.GetLocalString("All", ResName, Nothing)
        byProxyTypeAll.Text = MM.Localization.GetLocalString("All", ResName, Nothing)
        byAnonimityElite.Text = MM.Localization.GetLocalString("Elite", ResName, Nothing)
        byAnonimityElitePlus.Text = "Elite+"
        byAnonimityAnonymous.Text = MM.Localization.GetLocalString("Anonymous", ResName, Nothing)
        byAnonimityTransparent.Text = MM.Localization.GetLocalString("Transparent", ResName, Nothing)

        lblchekingTimeout.Text = MM.Localization.GetLocalString("Response Timeout (sec):", ResName, Nothing)
        lblParallelJobs.Text = MM.Localization.GetLocalString("Parallel Jobs:", ResName, Nothing)

        ' btnTestNewlyAddedProxies.Text is set here because the clipboard help text further down
        ' embeds this caption.
        btnTestNewlyAddedProxies.Text = MM.Localization.GetLocalString("Test <b>New</b> Proxies", ResName, Nothing)

        GroupBox2.Text = MM.Localization.GetLocalString("Proxy Testing Options", ResName, Nothing)

        WatchingClipboardClose.Text = MM.Localization.GetLocalString("STOP detecting proxies from clipboard", ResName, Nothing)
        CheckUseProxy.BackColor = Color.Transparent
        CheckByPassForLocal.BackColor = Color.Transparent

        ' These setup calls run in a fixed order after all captions and tooltips are in place.
        ' Because of On Error Resume Next, a failure in one of them does not stop the ones after
        ' it.
        initSuperGrid()
        LoadWorkingProxies("")
        BackUpProxySettings()
        initPopupmenu()
        ClonePopupMenu()
        initCustomTestURL()
        initProxy()
        initParallelJobs()
        ' The nested test forces comboParallelJobs to index 14, overriding what initParallelJobs
        ' chose. This happens only when HWI.BagisYapmisMi(False) is True and
        ' Requirements.TCP_MAXUSERPORT.Available is False. The assignment comes after
        ' initParallelJobs, which runs just above. If the list has fewer than fifteen entries, the
        ' out-of-range index raises an error that is skipped, and the earlier selection stays.
        If HWI.BagisYapmisMi(False) = True Then
            If Requirements.TCP_MAXUSERPORT.Available = False Then
                comboParallelJobs.SelectedIndex = 14
            End If
        End If
        StartRegistryWatcher()

        ' The update timer and the registry watcher are started only after the grid, list and
        ' proxy setup above have run.
        TimerCheck4Updates.Enabled = True
        initInstalledBrowsers()

        ' isloaded becomes True only here, after all setup calls, and the wait cursor set at the
        ' start is cleared with it. Under On Error Resume Next both lines run even if earlier
        ' steps failed.
        isloaded = True
        Me.Cursor = Cursors.Default
        ShowTips()

        Msg = ""
        If isTRR Then
            Msg = Msg & A.Bold("Otomatik Proksi dedektörü devrede")
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & "Proksilerin bulunduğu sayfaları kopyalamaya devam edin. "
            Msg = Msg & "Proksiler panodan otomatik eklenecektir."
            ' Only the heading block built so far is passed to A.Bold with a colour and a size
            ' argument. The tips appended after this stay outside that call. Turkish passes "+4"
            ' and English passes "+3".
            Msg = A.Bold(Msg, Color.DarkRed, "+4")
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & "<b>Öneri;</b>"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Google'da proksi aratın  (<b>Proxy List</b> veya <b>Public Proxy</b> vb. anahtar kelimeler kullanın)."
            Msg = Msg & "<br/>"
            Msg = Msg & "- Arama sonuçları arasından dilediğin web sayfalarını aç."
            Msg = Msg & "<br/>"
            Msg = Msg & "- <b>CTRL+A</b> ile Proksilerin bulunduğu sayfanın tamamını seç ve <b>CTRL+C</b> ile kopyala. "
            Msg = Msg & "<br/>"
            Msg = Msg & "Proksiler panodan otomatik eklenecektir."
            Msg = Msg & "<br/>"
            ' This embeds the "Test New Proxies" caption localized earlier, so the help text names
            ' the button with its on-screen caption.
            Msg = Msg & "Eklemeyi tamamladıktan sonra " & A.Bold(btnTestNewlyAddedProxies.Text) & " düğmesini kullanrak yeni proksileri test edin."
        Else
            Msg = Msg & A.Bold("Detecting Proxies from clipboard")
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & "No need to paste data over here, just continue copying proxy lists."
            Msg = Msg & "Proxies will be detected from clipboard automatically."
            Msg = A.Bold(Msg, Color.DarkRed, "+3")
            Msg = Msg & "<br/>"
            Msg = Msg & "<br/>"
            Msg = Msg & "<b>Tips;</b>"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Search Google for proxy lists (sample keywords <b>Socks5 proxy list</b> or <b>Socks4 proxy list</b>, <b>HTTPS proxy list</b> etc.)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Open related search results in new window"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Select all text on visited web page (by pressing <b>CTRL+A</b> select all and <b>CTRL+C</b> copy all)"
            Msg = Msg & "<br/>"
            Msg = Msg & "Proxies will be detected from clipboard automatically."
            Msg = Msg & "<br/>"
            Msg = Msg & "When you complete adding proxies, click the " & A.Bold(btnTestNewlyAddedProxies.Text) & " button and test new proxies."
        End If

        ' The whole clipboard help text, heading and tips together, is passed through A.Bold with
        ' Color.Empty and "+2" before it is shown in WatchingClipboardContent.
        WatchingClipboardContent.Text = A.Bold(Msg, Color.Empty, "+2")


        ' Msg is reset here so the anonymity legend tooltips below do not start with the clipboard
        ' text.
        Msg = ""
        Msg = ""
        If isTRR Then
            Msg = A.Bold("Elite+ Proxy (Elit+)")
            Msg = Msg & "<br/>"
            ' The arrows are written as &lt; and &gt; because this text is markup: a literal
            ' "<" would be read as the start of a tag, as in <br/> and <b>.
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Chained Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri IP adresinizi göremez"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri proksi kulandığınızı anlayamaz"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri bağlandığınız proksi IP adresini de göremez (sadece 'Chained Proxy' IP adresini görürler)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Görünen IP adresiniz ('Chained Proxy') düzenli olarak değişebilir (ihtimal)"
            ' The Elite+ tooltip is given a width of 600, while the other three legend tooltips
            ' use 300. The Elite+ text has more and longer lines.
            MM.Devcomponent.AddToolTip(lblElitePlus, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)

            Msg = A.Bold("Elite Proxy (Elit)")
            Msg = Msg & "<br/>"
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri IP adresinizi göremez"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri proksi kulandığınızı anlayamaz"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri sadece proksi IP adresini görebilir"
            MM.Devcomponent.AddToolTip(lblElite, Msg, "", "", New Size(300, 0), Nothing, Nothing, False, 1, False)

            Msg = A.Bold("Anonymous Proxy (Anonim)")
            Msg = Msg & "<br/>"
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri IP adresinizi göremez"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri proksi kulandığınızı BİLİRLER"
            MM.Devcomponent.AddToolTip(lblAnonymous, Msg, "", "", New Size(300, 0), Nothing, Nothing, False, 1, False)

            Msg = A.Bold("Transparent Proxy (Şeffaf)")
            Msg = Msg & "<br/>"
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri gerçek IP adresinmizi BİLİRLER"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Web siteleri proksi kulandığınızı BİLİRLER"
            MM.Devcomponent.AddToolTip(lblTransparent, Msg, "", "", New Size(300, 0), Nothing, Nothing, False, 1, False)
        Else
            Msg = A.Bold("Elite+ Proxy")
            Msg = Msg & "<br/>"
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Chained Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites cannot see your IP address"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites cannot know that you are using proxy"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites cannot see proxy ip address that you are using (can only see IP address of chained proxy)"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Your visible IP address (not real IP) might changed regularly or based on website address"
            MM.Devcomponent.AddToolTip(lblElitePlus, Msg, "", "", New Size(600, 0), Nothing, Nothing, False, 1, False)

            Msg = A.Bold("Elite Proxy")
            Msg = Msg & "<br/>"
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites cannot see your IP address"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites cannot know that you are using proxy"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites can see proxy ip address"
            MM.Devcomponent.AddToolTip(lblElite, Msg, "", "", New Size(300, 0), Nothing, Nothing, False, 1, False)

            Msg = A.Bold("Anonymous Proxy")
            Msg = Msg & "<br/>"
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites cannot see your IP address"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites can know that you are using proxy"
            MM.Devcomponent.AddToolTip(lblAnonymous, Msg, "", "", New Size(300, 0), Nothing, Nothing, False, 1, False)

            Msg = A.Bold("Transparent Proxy")
            Msg = Msg & "<br/>"
            Msg = Msg & "- PC&lt;--&gt;Proxy&lt;--&gt;Websites"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites can see your IP addresses and Proxy IP addresses"
            Msg = Msg & "<br/>"
            Msg = Msg & "- Websites can know that you are using proxy"
            MM.Devcomponent.AddToolTip(lblTransparent, Msg, "", "", New Size(300, 0), Nothing, Nothing, False, 1, False)
        End If

        ' This warning is attached to btnUseNoProxy, the button whose caption reads "Restore
        ' Defaults" in English and "Eski ayarlara dön" in Turkish.
        If isTRR Then
            Msg = "<b>UYARI:</b> Orijinal proxy ayarlarını geri yüklemeden önce açık olan web tarayıcılarınızı kapatmanız önerilir. "
            Msg = Msg & "Web tarayıcınız varsa yarım kalan sayfaları proxy olmadan direkt yüklemeye devam edebilir ve gerçek IP adresiniz ve konumunuz belli olur."
        Else
            Msg = "<b>ATTENTION:</b> You should close your web browser(s) before restoring original proxy settings. "
            Msg = Msg & "Web browser(s) might continue loading pages without proxy and your real IP address and location might be revealed. "
        End If
        MM.Devcomponent.AddToolTip(btnUseNoProxy, Msg, "", "", New Size(200, 0), Nothing, Nothing, False, 1, False)


        ShowHowToAddProxyTips()

        ' enDisButtons is called last, after the list, the proxy setup and all flags are in place,
        ' so the button states it sets match the finished load.
        enDisButtons()
    End Sub


    ''' <summary>
    ''' This matches the WaitCallback signature, so obj is required even though it is not read. The
    ''' CountryInfoMini returned by GetCountryInfo is not used; only what the call does inside
    ''' CountryNameFromIP matters here. On Error Resume Next keeps an exception from leaving this
    ''' thread-pool thread, where an unhandled exception would end the process.
    ''' </summary>
    Private Sub initIpCountryList(ByVal obj As Object)
        On Error Resume Next
        Dim cik As CountryInfoMini = CountryNameFromIP.GetCountryInfo("")
    End Sub
    Private Sub ProxyTesterOcx_Load(sender As Object, e As EventArgs)
        On Error Resume Next
        ' QueueUserWorkItem is called without a state object, so initIpCountryList receives
        ' Nothing in obj. This method returns at once and the lookup runs on a pool thread.
        Threading.ThreadPool.QueueUserWorkItem(New Threading.WaitCallback(AddressOf initIpCountryList))
    End Sub
#End Region

End Class
