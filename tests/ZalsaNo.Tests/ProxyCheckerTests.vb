Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports ZalsaNo

' The proxy checker (frmProxyChecker → ProxyTesterOcx) and its Proxy Chain tab, driven as the
' program joins them. Local proxies: tinyproxy (HTTP) and microsocks (SOCKS5), started by the tests.
' Note: a list entry's key (ProxyItem.FullAddress) is a hidden format string, so the list holds one
' proxy at a time; every test starts from an empty list.
Public Class ProxyCheckerTests

#Region "helpers"
    Private Shared Function Member(o As Object, name As String) As Object
        Dim t = o.GetType
        Do
            Dim f = t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase)
            If f IsNot Nothing Then Return f.GetValue(o)
            Dim p = t.GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.IgnoreCase)
            If p IsNot Nothing Then Return p.GetValue(o)
            t = t.BaseType
        Loop While t IsNot Nothing
        Throw New MissingMemberException(name)
    End Function

    Private Shared Function CallPrivate(o As Object, name As String, ParamArray args() As Object) As Object
        Dim m = o.GetType.GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).First(
            Function(x) x.Name = name AndAlso x.GetParameters.Length = args.Length AndAlso
                        x.GetParameters.Zip(args, Function(pa, a) a Is Nothing OrElse pa.ParameterType.IsInstanceOfType(a)).All(Function(ok) ok))
        Return m.Invoke(o, args)
    End Function

    Private Shared Sub Click(ocx As Object, handler As String)
        CallPrivate(ocx, handler, Nothing, EventArgs.Empty)
    End Sub

    Private Shared Function PumpUntil(cond As Func(Of Boolean), ms As Integer) As Boolean
        Dim sw = Stopwatch.StartNew
        Do Until cond()
            If sw.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>
    ''' The how-to tips declined (their dialog is modal), an empty proxy list and favourites, the
    ''' user's custom test URL list, and Debian's curl where CURLhelper looks for it
    ''' (&lt;roaming&gt;\curl\curl.exe with the files it checks beside it, marked as unpacked for this
    ''' version so it does not unpack its archive over them).
    ''' </summary>
    Private Shared Sub PrepareProfile(Optional customUrl As String = Nothing)
        INI.SaveKey("settings.ini", "ProxyMask", "ShowHowToAddProxyTips_" & MM.GF.GetApplicationVersion(), True.ToString)
        Dim roaming = MM.GF.GetApplicationRoamingFolder()
        For Each f In {roaming & "data\DefaultProxyList.XML.DEF", ProxyFileHelperClass.FavProxyPath}
            If File.Exists(f) Then File.Delete(f)
        Next
        Dim urls = roaming & "UrlList4TestingProxis.txt"
        If customUrl Is Nothing Then File.Delete(urls) Else File.WriteAllText(urls, customUrl & vbCrLf)
        Dim curlDir = roaming & subfolder7z
        Directory.CreateDirectory(curlDir)
        If Not File.Exists(curlDir & f_curl_exe) Then File.Copy("/usr/bin/curl", curlDir & f_curl_exe)
        For Each f In {f_curl_ca_bundle_crt, ProxyTesterDLLName}
            If Not File.Exists(curlDir & f) Then File.WriteAllText(curlDir & f, "")
        Next
        DSO.InsertOrUpdateRegistryValue(REGISTRY_KEY_UPDATE, REGISTRY_PROXY_NAME, RELEASE_VERSION & MM.GF.GetApplicationVersion(), False.ToString)
    End Sub

    Private Shared MainWindow As frmMain

    ''' <summary>The main window's button of that text opens frmProxyChecker.</summary>
    Private Shared Function OpenFromMain(button As String) As frmProxyChecker
        MainWindow = New frmMain
        MainWindow.Show()
        Application.DoEvents()
        Dim b = MainWindow.Controls.Find("PanelTools", True)(0).Controls.Cast(Of Control).First(Function(c) c.Text = button)
        DirectCast(b, DevComponents.DotNetBar.ButtonX).PerformClick()
        Assert.True(PumpUntil(Function() Application.OpenForms.OfType(Of frmProxyChecker).Any, 10000), "the main window did not open the proxy checker")
        Return Application.OpenForms.OfType(Of frmProxyChecker).Single
    End Function

    ''' <summary>frmProxyChecker shown as the main window opens it, with its ProxyTesterOcx loaded.</summary>
    Private Shared Function OpenChecker(ByRef form As frmProxyChecker) As ProxyTesterOcx
        form = OpenFromMain("Proxy Checker")
        Dim f = form
        Assert.True(PumpUntil(Function() Member(f, "ptoc") IsNot Nothing AndAlso DirectCast(Member(f, "ptoc"), ProxyTesterOcx).isMeLoaded, 30000), "the proxy checker did not load")
        Return DirectCast(Member(form, "ptoc"), ProxyTesterOcx)
    End Function

    ''' <summary>Closes the window and the alerts it left open (they would close by themselves later).</summary>
    Private Shared Sub CloseChecker(form As Form)
        form.Close()
        form.Dispose()
        MainWindow.Close()
        MainWindow.Dispose()
        For Each openAlert As Form In Application.OpenForms.OfType(Of AlertCustom).ToList
            openAlert.Close()
        Next
        Application.DoEvents()
    End Sub

    Private Shared Function Items(ocx As ProxyTesterOcx) As List(Of ProxyItem)
        Return DirectCast(Member(Member(ocx, "FoundedProxiesItems"), "ProxiesItems"), List(Of ProxyItem))
    End Function

    Private Shared Function Shown(ocx As ProxyTesterOcx) As List(Of ProxyItem)
        Return DirectCast(Member(ocx, "VirtualSuperGridX1"), VirtualSuperGridXV1)._VirtualItemList
    End Function

    ''' <summary>Copies text while the clipboard watcher is open (type = the clipboard type list's
    ''' index: 0 auto, 1 SOCKS5, 2 SOCKS4, 3 HTTPS), then closes it, as the user does.</summary>
    Private Shared Sub Paste(ocx As ProxyTesterOcx, text As String, type As Integer)
        Click(ocx, "btnPasteListOfProxies_Click")
        DirectCast(Member(ocx, "ComboClipboardProxyType"), ComboBox).SelectedIndex = type
        Clipboard.SetText(text)
        Click(ocx, "TimerClipboard_Tick")
        Click(ocx, "WatchingClipboardClose_Click")
    End Sub

    ''' <summary>Picks the custom test URL and starts a Normal test of all proxies; waits for the end.</summary>
    Private Shared Sub NormalTestAll(ocx As ProxyTesterOcx, url As String)
        Dim tree = Member(Member(ocx, "ComboTreeX1"), "ComboTree1")
        For Each n As DevComponents.AdvTree.Node In DirectCast(Member(tree, "Nodes"), IEnumerable)
            If n.Cells(0).TagString = url Then tree.GetType.GetProperty("SelectedNode").SetValue(tree, n)
        Next
        DirectCast(Member(ocx, "RadioChekingTypeNromal"), RadioButton).Checked = True
        Click(ocx, "btnNormalTestAll_Click")
        Dim progress = Member(ocx, "CircularProgress1")
        Assert.True(PumpUntil(Function() Not CBool(Member(progress, "IsRunning")), 60000), "the test did not end")
    End Sub

#End Region

    ''' <summary>The text the grid's Type column shows for the first row.</summary>
    Private Shared Function TypeShown(ocx As ProxyTesterOcx) As String
        Dim view = DirectCast(Member(ocx, "VirtualSuperGridX1"), Control).Controls.OfType(Of DataGridView).Single
        Return CStr(view("col_ProxyType", 0).Value)
    End Function

    ' Text copied while the watcher is open becomes a list entry of the chosen type, and the
    ' grid's Type column names that type.
    <Fact>
    Public Sub PastedText_AddsItsProxy_WithTheChosenType()
        PrepareProfile()
        Dim form As frmProxyChecker = Nothing
        Dim ocx = OpenChecker(form)
        Try
            Paste(ocx, "fresh list: 127.0.0.1:3128 (elite)", 1)
            Dim p = Items(ocx).Single
            Assert.Equal("127.0.0.1", p.IPaddress)
            Assert.Equal(3128, p.Port)
            Assert.Equal(CInt(ProxyHelperClass.ProxyType.SOCKS5), p.ProxyType)
            Assert.Contains(p, Shown(ocx))
            Assert.Equal("socks5", TypeShown(ocx))
            DirectCast(Member(ocx, "VirtualSuperGridX1"), VirtualSuperGridXV1).PrimaryGrid.VirtualRows(0).IsSelected = False
            CallPrivate(ocx, "TestSelected")
            Assert.Contains(Application.OpenForms.OfType(Of AlertCustom), Function(a) a.msgType = AlertCustom.msgTypeEnum.MsgExclamation)
            DirectCast(Member(ocx, "VirtualSuperGridX1"), VirtualSuperGridXV1).PrimaryGrid.VirtualRows(0).IsSelected = True
            CallPrivate(ocx, "deleteSelectedProxies")
            Paste(ocx, "127.0.0.1:8080", 3)
            Assert.Equal("https", TypeShown(ocx))
        Finally
            CloseChecker(form)
        End Try
    End Sub

    ' A Normal test fetches the custom URL through the proxy: a live tinyproxy is working.
    <Fact>
    Public Sub NormalTest_ThroughLiveProxy_MarksItWorking()
        Using server As New TestHttpServer
            server.Body = LinksPage(server)
            Dim url = server.Url & "page.html"
            PrepareProfile(url)
            Dim port = FreePort()
            Dim proxy = StartTinyproxy(port)
            Dim form As frmProxyChecker = Nothing
            Try
                Dim ocx = OpenChecker(form)
                Paste(ocx, "127.0.0.1:" & port, 3)
                NormalTestAll(ocx, url)
                Dim p = Items(ocx).Single
                Assert.Equal(1, p.isWorking)
                Assert.True(server.Requests > 0)
            Finally
                If form IsNot Nothing Then CloseChecker(form)
                StopProcess(proxy)
            End Try
        End Using
    End Sub

    ' Nothing listens on the proxy's port: the test marks it down.
    <Fact>
    Public Sub NormalTest_DeadPort_MarksItDown()
        Using server As New TestHttpServer
            server.Body = LinksPage(server)
            Dim url = server.Url & "page.html"
            PrepareProfile(url)
            Dim form As frmProxyChecker = Nothing
            Dim ocx = OpenChecker(form)
            Try
                Paste(ocx, "127.0.0.1:" & FreePort(), 3)
                NormalTestAll(ocx, url)
                Dim p = Items(ocx).Single
                Assert.Equal(0, p.isWorking)
                Assert.Equal(1, p.CheckingFailedCount)
            Finally
                CloseChecker(form)
            End Try
        End Using
    End Sub

    ' The type, anonymity and favourites filters show only the proxies they name.
    <Fact>
    Public Sub Filters_AndFavourites_SelectWhatTheySay()
        PrepareProfile()
        Dim form As frmProxyChecker = Nothing
        Dim ocx = OpenChecker(form)
        Try
            Paste(ocx, "127.0.0.1:1080", 1) ' SOCKS5, Elite
            Dim p = Items(ocx).Single
            Dim filter = Sub(box As String, value As Boolean)
                             DirectCast(Member(ocx, box), CheckBox).Checked = value
                             Click(ocx, "TimerFilter_Tick")
                         End Sub
            filter("byProxyTypeHTTPS", True)
            Assert.Empty(Shown(ocx))
            filter("byProxyTypeSOCKS5", True)
            Assert.Single(Shown(ocx))
            filter("byAnonimityTransparent", True)
            Assert.Empty(Shown(ocx))
            filter("byAnonimityElite", True)
            Assert.Single(Shown(ocx))
            filter("CheckBoxFavoritesFiter", True)
            Assert.Empty(Shown(ocx))
            CallPrivate(ocx, "Add2Favorites", p)
            Click(ocx, "TimerFilter_Tick")
            Assert.Single(Shown(ocx))
            Click(ocx, "btnResetFilder_Click")
            Click(ocx, "TimerFilter_Tick")
            Assert.False(DirectCast(Member(ocx, "CheckBoxFavoritesFiter"), CheckBox).Checked)
            Assert.True(DirectCast(Member(ocx, "byProxyTypeAll"), CheckBox).Checked)
        Finally
            CloseChecker(form)
        End Try
    End Sub

    ' The export writes the listed proxies as CSV lines under a header.
    <Fact>
    Public Sub Export_WritesTheListAsCsv()
        PrepareProfile()
        Dim form As frmProxyChecker = Nothing
        Dim ocx = OpenChecker(form)
        Try
            Paste(ocx, "127.0.0.1:8080", 3)
            Dim csv = Path.GetTempFileName
            CallPrivate(ocx, "ExportCsv", csv)
            Dim lines = File.ReadAllLines(csv)
            Assert.Equal(2, lines.Length)
            Assert.StartsWith("IP,Port,Type,", lines(0))
            Assert.StartsWith("127.0.0.1,8080,https,", lines(1))
        Finally
            CloseChecker(form)
        End Try
    End Sub

    ' A backup (.gz) restored into an emptied list gives the same list back.
    <Fact>
    Public Sub Backup_ThenRestore_GivesTheSameList()
        PrepareProfile()
        Dim form As frmProxyChecker = Nothing
        Dim ocx = OpenChecker(form)
        Try
            Paste(ocx, "127.0.0.1:9050", 2)
            Dim before = Items(ocx).Select(Function(x) x.IPaddress & ":" & x.Port & ":" & x.ProxyType).ToList
            Dim gz = Path.GetTempFileName & ".gz"
            CallPrivate(ocx, "BackupProxies", gz)
            DirectCast(Member(ocx, "VirtualSuperGridX1"), VirtualSuperGridXV1).PrimaryGrid.VirtualRows(0).IsSelected = True
            CallPrivate(ocx, "deleteSelectedProxies")
            Assert.Empty(Items(ocx))
            CallPrivate(ocx, "LoadWorkingProxies", gz)
            Assert.Equal(before, Items(ocx).Select(Function(x) x.IPaddress & ":" & x.Port & ":" & x.ProxyType).ToList)
        Finally
            CloseChecker(form)
        End Try
    End Sub

    ' The list and the favourites are saved, also when Windows shuts the window down, and a new
    ' checker reads them back.
    <Fact>
    Public Sub ListAndFavourites_AreKeptForTheNextChecker()
        PrepareProfile()
        Dim form As frmProxyChecker = Nothing
        Dim ocx = OpenChecker(form)
        Try
            Paste(ocx, "127.0.0.1:3128", 1)
            CallPrivate(ocx, "Add2Favorites", Items(ocx).Single)
            Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
            GetType(Form).GetMethod("OnFormClosing", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {shutdown})
            Assert.False(shutdown.Cancel)
            Assert.False(Member(ocx, "isDirty"))
        Finally
            CloseChecker(form)
        End Try
        ocx = OpenChecker(form)
        Try
            Dim p = Items(ocx).Single
            Assert.Equal(3128, p.Port)
            Assert.True(p.isFavorites)
        Finally
            CloseChecker(form)
        End Try
    End Sub

    ' On a fresh profile (no saved list) Restore reads the chosen backup into the list.
    <Fact>
    Public Sub Restore_OnAFreshProfile_LoadsTheBackup()
        PrepareProfile()
        Dim gz = Path.GetTempFileName & ".gz"
        ProxyFileHelperClass.XMLiSifrele(New ProxyItemsClass With {.Version = 1, .ProxiesItems = New List(Of ProxyItem) From {New ProxyItem With {.IPaddress = "127.0.0.1", .Port = 1080, .ProxyType = 4}}}, gz)
        Dim form As frmProxyChecker = Nothing
        Dim ocx = OpenChecker(form)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim dlg = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) FindAll(f).OfType(Of Button).Any(Function(b) b.Text.Replace("&", "") = "Open"))
                               If dlg Is Nothing Then Return
                               t.Stop()
                               Dim cs = FindAll(dlg).ToList
                               cs.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = gz
                               cs.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                           End Sub
        Try
            Assert.Empty(Items(ocx))
            t.Start()
            Click(ocx, "btnRestore_Click")
            Assert.Equal(1080, Items(ocx).Single.Port)
        Finally
            t.Stop()
            CloseChecker(form)
        End Try
    End Sub

    ' "Set to System Proxy" writes the LAN proxy; "No Proxy / Restore Defaults" puts the old one back.
    <Fact>
    Public Sub SetSystemProxy_ThenNoProxy_RestoresTheSetting()
        PrepareProfile()
        Dim users = WinINETProxyInfo.CreateFromNamedConnection("")
        Dim original = WinINETProxyInfo.CreateFromStrings("127.0.0.1:3999", "")
        original.SetNamedConnection("")
        Dim form As frmProxyChecker = Nothing
        Dim ocx = OpenChecker(form)
        Try
            DirectCast(Member(ocx, "txtProxy"), Control).Text = "127.0.0.1"
            Dim port As Object = Member(ocx, "proxyPort")
            port.Value = 3128
            Click(ocx, "btnSetProxy_Click")
            Dim now = WinINETProxyInfo.CreateFromNamedConnection("")
            Assert.True(now.isProxiesSpecified)
            Assert.Equal("127.0.0.1:3128", now.HttpProxy)
            Click(ocx, "btnUseNoProxy_Click")
            Assert.Equal("127.0.0.1:3999", WinINETProxyInfo.CreateFromNamedConnection("").HttpProxy)
        Finally
            CloseChecker(form)
            users.SetNamedConnection("")
        End Try
    End Sub

    ' The list update downloads the list server's newer list and merges its proxies.
    <Fact>
    Public Sub ListUpdate_FromTheListServer_MergesItsProxies()
        PrepareProfile()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))).FullName
        Dim list As New ProxyItemsClass With {.Version = 7, .ProxiesItems = New List(Of ProxyItem) From {New ProxyItem With {.IPaddress = "127.0.0.1", .Port = 8118, .ProxyType = 8, .isWorking = 1}}}
        ' The server's copy: XML, gzip, encrypted with the server list's password (ProxyFileHelperClass.ChagePasswrd).
        Dim xml = Text.Encoding.UTF8.GetBytes(MM.XMLx.Serialize2XMLStringUTF8(list))
        File.WriteAllBytes(Path.Combine(dir, "list"), MM.Kripto.EncryptByteArray(MM.GF.gZipCompress(xml), "SERVER_LIST_PASSWORD_PLACEHOLDER", MM.Kripto.SymmetricAlgorithms.RijndaelManagedi))
        File.WriteAllText(Path.Combine(dir, "version"), "7")
        Dim server = StartProcess("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ProxyListServer.exe") & " """ & dir & """")
        Dim form As frmProxyChecker = Nothing
        Try
            Dim baseUrl = server.StandardOutput.ReadLine
            ProxyHubSettings.WorkingProxyListOnlineLocation = baseUrl & "list"
            ProxyHubSettings.WorkingProxyListOnlineVersionFile = baseUrl & "version"
            Dim ocx = OpenChecker(form)
            Assert.True(PumpUntil(Function() Shown(ocx).Any(Function(x) x.Port = 8118), 60000), "the server's proxy was not merged into the list")
            Assert.Contains(Items(ocx), Function(x) x.Port = 8118 AndAlso x.ProxyType = 8)
        Finally
            If form IsNot Nothing Then CloseChecker(form)
            server.StandardInput.Close()
            StopProcess(server)
        End Try
    End Sub

    ' The Proxy Chain tab chains tinyproxy and microsocks to a local web server; Stop
    ' closes the listener.
    <Fact>
    Public Sub ProxyChainTab_CarriesARequestThroughTwoProxies_StopClosesIt()
        PrepareProfile()
        Dim tinyPort = FreePort(), socksPort = FreePort()
        Dim tiny = StartTinyproxy(tinyPort), socks = StartMicrosocks(socksPort)
        Dim form = OpenFromMain("Proxy Chain")
        Try
            Using server As New TestHttpServer
                Assert.True(PumpUntil(Function() Member(form, "pc") IsNot Nothing, 30000), "the Proxy Chain tab did not open")
                Dim pc = DirectCast(Member(form, "pc"), ProxyChain)
                pc.AddProxy(New ProxyHub.ProxyInfo("127.0.0.1", socksPort, ProxyHub.ProxyType.SOCKS5, False))
                pc.AddProxy(New ProxyHub.ProxyInfo("127.0.0.1", tinyPort, ProxyHub.ProxyType.HTTP_CONNECT, False))
                pc.btnStartStop.PerformClick()
                Dim address = pc.txtAddress.Text
                Assert.Equal("127.0.0.1:" & pc.txtPort.Value, address)
                Dim wc As New Net.WebClient With {.Proxy = New Net.WebProxy("http://" & address)}
                Assert.Equal("hello from the test server", wc.DownloadString(server.Url & "x"))
                Assert.True(server.Requests > 0)
                pc.btnStartStop.PerformClick()
                Assert.ThrowsAny(Of Exception)(Function() New Net.Sockets.TcpClient("127.0.0.1", CInt(pc.txtPort.Value)))
            End Using
        Finally
            CloseChecker(form)
            StopProcess(tiny)
            StopProcess(socks)
        End Try
    End Sub

    ' A ticked proxy of the Proxy Chain tab is left out of the chain; unticked, it is back.
    <Fact>
    Public Sub ProxyChainTab_SkipsATickedProxy()
        PrepareProfile()
        Dim socksPort = FreePort()
        Dim socks = StartMicrosocks(socksPort)
        Dim form = OpenFromMain("Proxy Chain")
        Try
            Using server As New TestHttpServer
                Assert.True(PumpUntil(Function() Member(form, "pc") IsNot Nothing, 30000), "the Proxy Chain tab did not open")
                Dim pc = DirectCast(Member(form, "pc"), ProxyChain)
                pc.AddProxy(New ProxyHub.ProxyInfo("127.0.0.1", FreePort(), ProxyHub.ProxyType.SOCKS5, False))
                pc.AddProxy(New ProxyHub.ProxyInfo("127.0.0.1", socksPort, ProxyHub.ProxyType.SOCKS5, False))
                Dim tree = DirectCast(Member(pc.ChainingList, "Tree"), DevComponents.AdvTree.AdvTree)
                Dim toggleDead = Sub()
                                     tree.SelectedIndex = 0
                                     CallPrivate(tree, "OnKeyDown", New KeyEventArgs(Keys.Space))
                                 End Sub
                toggleDead()
                pc.btnStartStop.PerformClick()
                ' The request goes to the listener as a proxy request (WebClient would bypass a proxy for 127.0.0.1).
                Dim fetch = Function(u As String)
                                Using c As New Net.Sockets.TcpClient("127.0.0.1", CInt(pc.txtPort.Value)), st = c.GetStream
                                    Dim req = Text.Encoding.ASCII.GetBytes("GET " & server.Url & u & " HTTP/1.0" & vbCrLf & vbCrLf)
                                    st.Write(req, 0, req.Length)
                                    Return New StreamReader(st).ReadToEnd
                                End Using
                            End Function
                Assert.Contains("hello from the test server", fetch("x"))
                toggleDead()
                Assert.DoesNotContain("hello from the test server", fetch("y"))
                pc.btnStartStop.PerformClick()
            End Using
        Finally
            CloseChecker(form)
            StopProcess(socks)
        End Try
    End Sub

End Class
