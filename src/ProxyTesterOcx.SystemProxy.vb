''' <summary>
''' ProxyTesterOcx's own members the other parts call: the system proxy (back up at load, apply,
''' no proxy, restore at close, follow registry changes), the pasted-list parser, the filters'
''' reset, the list export and the results of the anonymity check and of the list update.
''' </summary>
Partial Public Class ProxyTesterOcx

    Private ReadOnly UserProxyList_locker As New Object

    ''' <summary>The designer's controls, then the lists and helpers the other parts use before
    ''' anything fills them (the list itself is loaded in MeLoad).</summary>
    Public Sub New()
        InitializeComponent()
        ResName = "ProxyMaskRes"
        MeFriendlyName = AppTitle
        FoundedProxiesHashSet = New HashSet(Of String)
        FavoriteProxiesHashSet = New HashSet(Of String)
        FoundedProxiesItems = New ProxyItemsClass With {.ProxiesItems = New List(Of ProxyItem)}
        FavoriteProxiesItems = New ProxyItemsClass With {.ProxiesItems = New List(Of ProxyItem)}
        CountriesDic = New Dictionary(Of String, ComboCountryItem)
        ProcessPathCache = New Concurrent.ConcurrentDictionary(Of String, String)
        PleaseWaitOcx1 = New PleaseWaitOcx
        ' Without a custom URL a Normal test expects the what-is-my-IP page's address.
        DefaultTestURL = ProxyCheckerSingleClass.WhatIsMyIPURL
        AddProxyTipsTitle = Localization.GetLocalString("How to add proxies", ResName, Nothing)
        AddProxyTipsContent = Localization.GetLocalString("Click 'Add Proxy', then copy text holding proxies (IP:port) from a web page or a file: the copied proxies are added when you close the clipboard window. Or download a list with 'Update Proxy List'.", ResName, Nothing)
    End Sub

    Private ReadOnly Property AppTitle As String
        Get
            Return AppInfo.Title
        End Get
    End Property

    Private Shared Function IsTurkishCulture() As Boolean
        Return MM.Language.IsTurkish()
    End Function

    ''' <summary>The settings.ini values the closing and tips code reads and writes (INI's).</summary>
    Private Shared Function GetSetting(file As String, section As String, key As String, defaultValue As Boolean) As Boolean
        Return INI.Read(file, section, key, defaultValue)
    End Function

    Private Shared Function GetSetting(file As String, section As String, key As String, min As Long, max As Long, defaultValue As Long) As Long
        Return INI.Read(file, section, key, min, max, defaultValue)
    End Function

    Private Shared Sub SaveSetting(file As String, section As String, key As String, value As String)
        INI.SaveKey(file, section, key, value)
    End Sub

#Region "System proxy"
    ''' <summary>Keeps the user's proxy settings (memory and file) to put back later.</summary>
    Private Sub BackUpProxySettings()
        ProxySettingsBackupRestore.BackUpProxySettingsToMemory()
        ProxySettingsBackupRestore.BackUpProxySettingsToFile()
        proxyOriginal = WinINETProxyInfo.CreateFromNamedConnection("")
    End Sub

    ''' <summary>At close: the settings backed up at load come back.</summary>
    Private Sub RestoreProxySettings()
        If SystemProxyItemCurrent IsNot Nothing Then ProxySettingsBackupRestore.RestoreProxySettingsFromFile() Else ProxySettingsBackupRestore.DeleteBackupFiles()
    End Sub

    ''' <summary>"No Proxy / Restore Defaults": the settings backed up at load come back.</summary>
    Private Sub RestoreDefaultProxySettings()
        ProxySettingsBackupRestore.RestoreProxySettingsFromMemory()
        SystemProxyItemCurrent = Nothing
        CheckUseProxy.Checked = WinINETProxyInfo.CreateFromNamedConnection("").isProxiesSpecified
        ShowCurrentProxySettings()
    End Sub

    ''' <summary>
    ''' The address in txtProxy:proxyPort becomes the LAN connection's proxy (as socks= for a SOCKS
    ''' proxy of the list), local addresses bypassed when CheckByPassForLocal is ticked.
    ''' </summary>
    Private Function ApplyProxySettings() As Boolean
        If Not MM.GF.IsValidIPV4address(txtProxy.Text) Then Return False
        Dim p As ProxyItem = FoundedProxiesItems.ProxiesItems.FirstOrDefault(Function(x) x.IPaddress = txtProxy.Text AndAlso x.Port = proxyPort.Value)
        If p Is Nothing Then p = New ProxyItem With {.IPaddress = txtProxy.Text, .Port = proxyPort.Value}
        Dim server = String.Format(RM.HTTPProxyFor, p.IPaddress, p.Port)
        If isSocksProxy(p) Then server = "socks=" & server
        Dim ok = WinINETProxyInfo.CreateFromStrings(server, If(CheckByPassForLocal.Checked, RM.ProxyBypassList, "")).SetNamedConnection("")
        If ok Then SystemProxyItemCurrent = p
        ShowCurrentProxySettings()
        Return ok
    End Function

    ''' <summary>The LAN connection's proxy now, on btnCurProxyStatus.</summary>
    Private Sub ShowCurrentProxySettings()
        Dim cur = WinINETProxyInfo.CreateFromNamedConnection("")
        btnCurProxyStatus.Text = If(cur.isProxiesSpecified, HtmlBold(cur.ProxyServer), Localization.GetLocalString("No Proxy", ResName, Nothing))
    End Sub

    ''' <summary>A change of the Internet Settings key (by this or another program) shows on the
    ''' next tick of TimerRegChangedEvent (the watcher calls back on its own thread).</summary>
    Private Sub StartRegistryWatcher()
        StopRegistryWatcher()
        RegWatcher = MM.RegistryWatcher.WatchKey(Microsoft.Win32.RegistryHive.CurrentUser, WinINETProxyInfo.InternetSettingsKey, MM.RegistryWatcher.RegistryEventFilter.Values,
                                                 Sub() If IsHandleCreated Then BeginInvoke(Sub() TimerRegChangedEvent.Enabled = True))
    End Sub

    Private Sub StopRegistryWatcher()
        If RegWatcher Is Nothing Then Return
        RegWatcher.Dispose()
        RegWatcher = Nothing
    End Sub

    Private Sub TimerRegChangedEvent_Tick(sender As Object, e As EventArgs) Handles TimerRegChangedEvent.Tick
        TimerRegChangedEvent.Enabled = False
        ShowCurrentProxySettings()
    End Sub

    Private Sub StopLocalProxyServers()
        If ProxyHubLocalProxy_ Is Nothing Then Return
        ProxyHubLocalProxy_.StopLocalProxy()
        ProxyHubLocalProxy_ = Nothing
    End Sub

    ''' <summary>The DOH boxes: the local proxy resolves names over HTTPS (through the chosen proxy).</summary>
    Private Sub UpdateDohSettings(p As ProxyHubLocalProxy)
        USE_DOH = CheckBoxUseDOH.Checked
        USE_DOH_OVER_PROXY = USE_DOH AndAlso CheckBoxUseDOHwithProxy.Checked
        If p Is Nothing Then Return
        p.BeforeDNSResolveHandlerEnabled = USE_DOH
        p.DNSproxy = If(USE_DOH_OVER_PROXY AndAlso SystemProxyItemCurrent IsNot Nothing,
                        ProxyHelperClass.CurlProxy(SystemProxyItemCurrent.IPaddress, SystemProxyItemCurrent.Port, CType(SystemProxyItemCurrent.ProxyType, ProxyHelperClass.ProxyType)), Nothing)
    End Sub
#End Region

#Region "List"
    ''' <summary>Every "IPv4 address : port" (or address, blanks, port) in the text.</summary>
    Private Function ParseProxyFromIpPortList(s As String) As List(Of IpPortHolder)
        Dim l As New List(Of IpPortHolder)
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(If(s, ""), "\b(\d{1,3}(?:\.\d{1,3}){3})(?:\s*:\s*|[ \t]+)(\d{1,5})\b")
            Dim port = CInt(m.Groups(2).Value)
            If MM.GF.IsValidIPV4address(m.Groups(1).Value) AndAlso port > 0 AndAlso port < 65536 Then l.Add(New IpPortHolder With {.IpAddres = m.Groups(1).Value, .Port = port})
        Next
        Return l
    End Function

    ''' <summary>Back to all anonymity levels, all types and all countries; the favourites box too
    ''' unless keepFavorites (its own change asked for the reset).</summary>
    Private Sub ResetFilter(keepFavorites As Boolean)
        byAnonimityAll.Checked = True
        byProxyTypeAll.Checked = True
        If ComboCountryFilter.Items.Count > 0 Then ComboCountryFilter.SelectedIndex = 0
        If Not keepFavorites Then CheckBoxFavoritesFiter.Checked = False
    End Sub

    Private Sub btnResetFilder_Click(sender As Object, e As EventArgs) Handles btnResetFilder.Click
        ResetFilter(False)
        TimerFilter.Enabled = True
    End Sub

    Private Sub btnExportList_Click(sender As Object, e As EventArgs) Handles btnExportList.Click
        Using d As New SaveFileDialog With {.Filter = "*.csv|*.csv", .OverwritePrompt = True, .FileName = MM.GF.GetFilename4CurrentDateTime(False) & "-ProxyList.csv",
                                            .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)}
            If d.ShowDialog(Me) = DialogResult.OK Then ExportCsv(d.FileName)
        End Using
    End Sub

    ''' <summary>The proxies the grid shows (the filters apply), one CSV line each.</summary>
    Private Sub ExportCsv(path As String)
        Dim sb As New System.Text.StringBuilder("IP,Port,Type,Anonymity,Country,Working,ServerUp,Failed,Success,LastChecked" & vbCrLf)
        ' Types as the grid's Type column shows them.
        Dim types = {"?", "?", "socks4", "socks4a", "socks5", "socks45", "socks4a5", "http", "https"}
        For Each p In VirtualSuperGridX1._VirtualItemList
            sb.AppendLine(String.Join(",", p.IPaddress, p.Port, If(p.ProxyType >= 0 AndAlso p.ProxyType < types.Length, types(p.ProxyType), "?"),
                                      CType(p.Anonymity, ProxyHelperClass.ProxyAnonymity).ToString.ToLowerInvariant,
                                      """" & Convert.ToString(p.Country).Replace("""", """""") & """", p.isWorking, p.isServerUP, p.CheckingFailedCount, p.CheckingSuccessCount, p.LastCheckedDate))
        Next
        IO.File.WriteAllText(path, sb.ToString)
    End Sub

    ''' <summary>The list update's summary; a line still holding a count placeholder is left out.</summary>
    Private Sub WarnUserAutoUpdate(text As String)
        text = String.Join("<br/>", text.Split({vbCrLf}, StringSplitOptions.None).Where(Function(l) Not l.Contains("{")))
        msg_(HighLight(text, Color.DarkBlue, "+2"), AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
    End Sub
#End Region

#Region "Anonymity check"
    Private Sub AnonymityCheckerClass_Completed_sub(exc As Exception, result As ProxyItem, details As ProxyHelperClass.ProxyTypeDetails)
        If exc IsNot Nothing Then
            Anonymitycheck_catch(exc, result)
            Return
        End If
        WaitHide()
        If result IsNot Nothing Then
            UpdateProxyValues(result)
            msg_(HighLight(result.IPaddress & ":" & result.Port & " " & GetAnonymityString(result.Anonymity), Color.DarkBlue, "+2"), AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
        End If
        AnonymityCheckerClass_ = Nothing
    End Sub

    Private Sub Anonymitycheck_catch(ex As Exception, p As ProxyItem)
        WaitHide()
        AnonymityCheckerClass_ = Nothing
        msg_(GetErrorHTML(ex.Message, Color.DarkRed, "+2"), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BotomRight)
    End Sub
#End Region

#Region "Force HTTPS"
    ''' <summary>The Force HTTPS box's warning sign shows while it is ticked (sites without HTTPS
    ''' then fail the test).</summary>
    Private Sub initHTTPWarning()
        picForceHTTPSWarning.Visible = CheckBoxForceHTTPS.Checked
    End Sub

    Private Sub CheckBoxForceHTTPS_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxForceHTTPS.CheckedChanged
        initHTTPWarning()
        CheckBoxForceHTTPS.Invalidate()
    End Sub

    ''' <summary>A ticked box shows the warning sign at its right end.</summary>
    Private Sub CheckBoxForceHTTPS_Paint(sender As Object, e As PaintEventArgs) Handles CheckBoxForceHTTPS.Paint
        Dim img = picForceHTTPSWarning.Image
        If CheckBoxForceHTTPS.Checked AndAlso img IsNot Nothing Then e.Graphics.DrawImage(img, CheckBoxForceHTTPS.Width - 20, (CheckBoxForceHTTPS.Height - 16) \ 2, 16, 16)
    End Sub
#End Region

#Region "Bar2 (the popup menu's mirror)"
    Private Sub Bar2_ItemClick(sender As Object, e As EventArgs) Handles Bar2.ItemClick
        b_click(sender, e)
    End Sub

    Private Sub Bar2_Resize(sender As Object, e As EventArgs) Handles Bar2.Resize
        ProxyTesterOcxResize()
    End Sub
#End Region

End Class
