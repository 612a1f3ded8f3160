' Runs proxy tests for the control and handles what follows from them. TestProxy builds a
' ProxyCheckerClass from the UI settings, subscribes to its events and starts it. ProxyUpdated is
' marshalled to the UI thread and refreshes the grid through a one-second timer; Completed, Failed
' and Canceled stop the spinner, dispose the checker and re-enable controls through enDisButtons.
' initUserProxyList records the never-checked proxies before a run, and ArrangeUserWorkingProxy
' later writes those that work to a gzipped XML file, which PostDataAsync uploads on a thread-pool
' thread, one upload at a time. The rest parses the current system proxy into the address and port
' fields, enables the related buttons and runs an anonymity check.
Imports System.Globalization
Imports System.Net
Imports System.Threading
Imports DevComponents.DotNetBar.SuperGrid
Imports ZalsaNo.MM

Partial Public Class ProxyTesterOcx
    Inherits MyOcxBase


    ''' <summary>
    ''' On success the checker is left running and the method leaves by Exit Sub, so the cleanup
    ''' block after the Try runs only when the list is empty (the GoTo) or an exception was caught.
    ''' </summary>
    Private Sub TestProxy(ByVal proxies2Test As List(Of ProxyItem))
        Try


            Dim Checkingtype As ProxyCheckerSingleClass.ProxyCheckType

            ' Snapshots the never-checked addresses before the run, so ArrangeUserWorkingProxy can
            ' later pick out which of them turned out to work.
            initUserProxyList()

            Checkingtype = GetProxyVheckingType()

            Dim UserCollectionProxies As List(Of ProxyItem) = Nothing
            ' A null or empty list jumps to the label, falls out of the Try and runs the cleanup,
            ' which resets the newly-added flag and disposes any checker.
            If proxies2Test IsNot Nothing _
            AndAlso Not (proxies2Test Is Nothing) _
            AndAlso proxies2Test.Count >= 1 Then
                UserCollectionProxies = proxies2Test
                If (Checkingtype = ProxyCheckerSingleClass.ProxyCheckType.Full OrElse is_Want_to_Test_Newly_Added_Proxies) Then

                End If
            Else
                GoTo ExitFromFunction
            End If
            ' IntegerTimeOut is in seconds; for example 5 becomes 5000 ms, used both for the
            ' checker property and for the CheckProxy call.
            Dim TimeOut4ServerUpChecking As Integer = CInt(Me.IntegerTimeOut.Value * 1000)

            ProxyChecker = New ProxyCheckerClass

            ProxyChecker.EnableSockProxyTester = SOCKS_SUPPORT_ENABLE
            ProxyChecker.USEPARALLELFOR = True
            ProxyChecker.TimeOut4ServerUpChecking = TimeOut4ServerUpChecking
            ProxyChecker.ParallelJobCount = ParallelJobsClass_.PARALLEL_JOB_COUNT

            ' Resulting settings: Rapid gets server-up count 1 and a 100 ms delay, Automatic gets
            ' 1 and 300 ms, and every other type gets 0 and 300 ms.
            If Checkingtype = ProxyCheckerSingleClass.ProxyCheckType.Rapid Or
                Checkingtype = ProxyCheckerSingleClass.ProxyCheckType.Automatic Then
                ProxyChecker.ServerUpChekingCount = 1
            Else
                ProxyChecker.ServerUpChekingCount = 0
            End If

            If Checkingtype = ProxyCheckerSingleClass.ProxyCheckType.Rapid Then
                ProxyChecker.DelayBetweenJobsInMS = 100
            Else
                ProxyChecker.DelayBetweenJobsInMS = 300
            End If

            Dim CustomURL As String = ""

            If Me.RadioChekingTypeNromal.Checked Then
                Dim url As String

                url = Me.ComboTreeX1.SelectedItem.ToString()
                If Not String.IsNullOrEmpty(url) Then
                    If Not url.ToLowerInvariant.StartsWith("http") Then
                        url = "http://" & url
                    End If
                    If Uri.IsWellFormedUriString(uriString:=url, uriKind:=UriKind.Absolute) Then
                        If url.ToLowerInvariant.Contains("dortedor.com") Then
                            CustomURL = ""
                        Else
                            CustomURL = ComboTreeX1.SelectedItem.ToString()
                        End If
                    End If
                End If
            End If

            ' The HTTPS setting is applied to the default and the custom URL alike.
            If Me.CheckBoxForceHTTPS.Checked Then
                ProxyChecker.TestURL = GF.ForceHttps(DefaultTestURL)
                ProxyChecker.TestURLCustom = GF.ForceHttps(CustomURL)
            Else
                ProxyChecker.TestURL = DefaultTestURL
                ProxyChecker.TestURLCustom = CustomURL
            End If

            ProxyChecker.TestURLcustomLinkCount = 10

            Dim curlHelper As New CURLhelper(True)

            ProxyChecker.CurlPath = curlHelper._CurlPath
            ProxyChecker.ProxyTesterExePath = curlHelper._ProxyTesterExeRoamingPath

            ' Handlers are attached to this new instance only; since the checker is disposed and
            ' the field cleared after each run, every run subscribes afresh.
            AddHandler ProxyChecker.Completed, AddressOf ProxyChecker_Completed
            AddHandler ProxyChecker.ProxyUpdated, AddressOf ProxyChecker_ProxyUpdated
            AddHandler ProxyChecker.Failed, AddressOf ProxyChecker_Failed
            AddHandler ProxyChecker.Canceled, AddressOf ProxyChecker_Canceled
            AddHandler ProxyChecker.ProgressHasChanged, AddressOf ProxyChecker_ProgressHasChanged


            ProxyChecker.CheckProxy(UserCollectionProxies, TimeOut4ServerUpChecking, True, Checkingtype)
            ProxyChecker.Start()
            ' The spinner must be running before enDisButtons, because that method derives every
            ' enabled state from CircularProgress1.IsRunning.
            Me.CircularProgress1.ProgressColor = Color.DarkRed
            Me.CircularProgress1.IsRunning = True
            Me.enDisButtons()
            ' The localized wait text is looked up once and cached in the field for later runs.
            If String.IsNullOrEmpty(sTestingProxies) Then
                sTestingProxies = Localization.GetLocalString("Testing proxies, Please wait...", ResName, Nothing)
            End If
            Me.WaitShow(sTestingProxies, True)
            ' Leaving here skips the cleanup below, which would otherwise dispose the checker that
            ' was just started.
            Exit Sub
ExitFromFunction:
        Catch ex As Exception
            ' Errors are shown as an HTML alert, and control then falls through to the cleanup.
            msg_(GetErrorHTML(ex.Message, Color.DarkRed, "+3", "courier new"), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BottomCenter)
        End Try
        Try
            is_Want_to_Test_Newly_Added_Proxies = False
            Me.CircularProgress1.IsRunning = False
            enDisButtons()
            disposeProxyChecker()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next means the field is cleared even if Dispose throws, and the isDisposed
    ''' test avoids disposing the same checker twice.
    ''' </summary>
    Private Sub disposeProxyChecker()
        On Error Resume Next
        If ProxyChecker IsNot Nothing AndAlso Not ProxyChecker.isDisposed Then
            ProxyChecker.Dispose()
        End If
        ProxyChecker = Nothing
    End Sub

    ''' <summary>
    ''' Every state here is computed from CircularProgress1.IsRunning, so callers set that first.
    ''' While idle, the test buttons follow the grid selection; for example, with 10 items and 1 row
    ''' selected, the All and Selected buttons and Bar2 items 0 to 5 are enabled, while with 3 rows
    ''' selected the All buttons and Bar2 items 0 and 1 are disabled.
    ''' </summary>
    Private Sub enDisButtons()
        On Error Resume Next
        Me.btnFullTestAll.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnFullTestSelected.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnNormalTestAll.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnNormalTestSelected.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnRapidTestAll.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnRapidTestSelected.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnTestNewlyAddedProxies.Enabled = Not Me.CircularProgress1.IsRunning
        Me.BarTopMenu.Enabled = Not Me.CircularProgress1.IsRunning
        Me.ComboCountryFilter.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byAnonimityAll.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnResetFilder.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byAnonimityAnonymous.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byAnonimityElite.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byAnonimityElitePlus.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byAnonimityTransparent.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byProxyTypeAll.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byProxyTypeSocks4a.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byProxyTypeHTTPS.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byProxyTypeSOCKS4.Enabled = Not Me.CircularProgress1.IsRunning
        Me.byProxyTypeSOCKS5.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnPasteListOfProxies_.Enabled = Not Me.CircularProgress1.IsRunning
        Me.IntegerTimeOut.Enabled = Not Me.CircularProgress1.IsRunning
        Me.comboParallelJobs.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnPopupmenu.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnBackup_.Enabled = Not Me.CircularProgress1.IsRunning
        Me.btnRestore_.Enabled = Not Me.CircularProgress1.IsRunning
        Me.GroupSetProxyHolder.Enabled = Not Me.CircularProgress1.IsRunning

        ' The value is reset to 100 on every call; only the colour changes to grey when idle.
        Me.CircularProgress1.Value = 100

        If Not Me.CircularProgress1.IsRunning Then
            Me.CircularProgress1.ProgressColor = Color.LightGray
        End If

        UpdateGridFooterText()
        ' The plain And evaluates AreThereAnyNewProxies on every call, even while running.
        Me.btnTestNewlyAddedProxies.Enabled = AreThereAnyNewProxies() And Not Me.CircularProgress1.IsRunning

        Dim selectedCount As Integer
        selectedCount = Me.VirtualSuperGridX1.PrimaryGrid.SelectedRowCount
        Dim itemsCount As Integer = VirtualSuperGridX1._VirtualItemList.Count


        Me.btnExportList.Enabled = itemsCount > 0

        ' While running, the test buttons and every Bar2 item are forced off, whatever the
        ' selection.
        If CircularProgress1.IsRunning Then
            Me.btnFullTestAll.Enabled = Not Me.CircularProgress1.IsRunning
            Me.btnFullTestSelected.Enabled = Not Me.CircularProgress1.IsRunning
            Me.btnNormalTestAll.Enabled = Not Me.CircularProgress1.IsRunning
            Me.btnNormalTestSelected.Enabled = Not Me.CircularProgress1.IsRunning
            Me.btnRapidTestAll.Enabled = Not Me.CircularProgress1.IsRunning
            Me.btnRapidTestSelected.Enabled = Not Me.CircularProgress1.IsRunning
            Me.btnTestNewlyAddedProxies.Enabled = Not Me.CircularProgress1.IsRunning

            For i As Integer = 0 To Me.Bar2.Items.Count - 1
                Bar2.Items(i).Enabled = False
            Next
        Else
            Me.btnFullTestAll.Enabled = itemsCount > 0 AndAlso selectedCount < 2
            Me.btnFullTestSelected.Enabled = selectedCount > 0
            Me.btnNormalTestAll.Enabled = itemsCount > 0 AndAlso selectedCount < 2
            Me.btnNormalTestSelected.Enabled = selectedCount > 0
            Me.btnRapidTestAll.Enabled = itemsCount > 0 AndAlso selectedCount < 2
            Me.btnRapidTestSelected.Enabled = selectedCount > 0
            ' Each Bar2 index is bounds-checked, so a bar with fewer items is handled without
            ' error; items 6 and 7 are always enabled when idle.
            If Bar2.Items.Count > 0 Then
                Bar2.Items(0).Enabled = selectedCount = 1
            End If
            If Bar2.Items.Count > 1 Then
                Bar2.Items(1).Enabled = selectedCount = 1
            End If
            If Bar2.Items.Count > 2 Then
                Bar2.Items(2).Enabled = selectedCount > 0
            End If
            If Bar2.Items.Count > 3 Then
                Bar2.Items(3).Enabled = selectedCount > 0
            End If
            If Bar2.Items.Count > 4 Then
                Bar2.Items(4).Enabled = selectedCount > 0
            End If
            If Bar2.Items.Count > 5 Then
                Bar2.Items(5).Enabled = selectedCount > 0
            End If
            If Bar2.Items.Count > 6 Then
                Bar2.Items(6).Enabled = True
            End If
            If Bar2.Items.Count > 7 Then
                Bar2.Items(7).Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The timer disables itself first, making it one-shot. Clearing VirtualRows makes the virtual
    ''' grid ask for row data again, so updated ProxyItem values show up.
    ''' </summary>
    Private Sub TimerInvalidateList_Tick(sender As Object, e As EventArgs)
        On Error Resume Next
        Me.TimerInvalidateList.Enabled = False
        Me.VirtualSuperGridX1.PrimaryGrid.VirtualRows.Clear()
        VirtualSuperGridX1.PrimaryGrid.InvalidateLayout()
        VirtualSuperGridX1.PrimaryGrid.InvalidateRender()
        VirtualSuperGridX1.Refresh()
    End Sub

    ''' <summary>
    ''' The timer is created lazily at 1000 ms. Setting Enabled to True on a timer that is already
    ''' running does not restart it, so a burst of calls gives a single refresh about one second
    ''' after the first call.
    ''' </summary>
    Private Sub InvalidateList()
        On Error Resume Next
        If TimerInvalidateList Is Nothing Then
            TimerInvalidateList = New System.Windows.Forms.Timer
            TimerInvalidateList.Interval = 1000
            AddHandler TimerInvalidateList.Tick, AddressOf TimerInvalidateList_Tick
        End If
        TimerInvalidateList.Enabled = True
    End Sub

    ''' <summary>
    ''' A null item is ignored. For a single-proxy test, only isWorking exactly equal to 1 shows an
    ''' info alert; any other value shows an exclamation alert. The control is marked dirty in
    ''' either case.
    ''' </summary>
    Private Sub UpdateProxyValues(ByVal p As ProxyItem)
        On Error Resume Next
        If p Is Nothing Then Exit Sub

        InvalidateList()
        If Me.TestingsingleProxy Then
            If p.isWorking = 1 Then
                msg_(p.TestResultsHtml, AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
                Me.Focus()
            Else
                msg_(p.TestResultsHtml, AlertCustom.msgTypeEnum.MsgExclamation, True, 10, LocationNew.BotomRight)
                Me.Focus()
            End If
        End If

        isDirty = True
    End Sub


    ''' <summary>
    ''' When raised off the UI thread, the handler re-enters itself through the synchronous Invoke,
    ''' so the raising thread waits until the UI has applied the update.
    ''' </summary>
    Private Sub ProxyChecker_ProxyUpdated(sender As Object, p As ProxyItem)
        On Error Resume Next
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(Sub()
                                            ProxyChecker_ProxyUpdated(sender, p)
                                        End Sub))
        Else
            ' Turns the spinner back on if it was stopped, so enDisButtons keeps the controls
            ' disabled while updates still arrive.
            If Not CircularProgress1.IsRunning Then CircularProgress1.IsRunning = True
            UpdateProxyValues(p)
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the spinner stops first so enDisButtons re-enables the controls, the working
    ''' proxies are saved before the checker is disposed, and leftover tester processes are killed
    ''' before the results are uploaded.
    ''' </summary>
    Private Sub ProxyChecker_Completed(sender As Object, e As EventArgs)
        On Error Resume Next
        Me.CircularProgress1.IsRunning = False
        SaveWorkingProxies()
        disposeProxyChecker()
        ProxyChecker = Nothing
        KillRemainingProxyTesterProcesses()
        enDisButtons()
        WaitHide()
        InvalidateList()
        ArrangeUserWorkingProxy()
        Debug.WriteLine("ProxyChecker_Completed")
    End Sub

    ''' <summary>
    ''' Unlike completion, failure saves nothing and uploads nothing. DoEvents lets the error alert
    ''' paint before focus returns to the control.
    ''' </summary>
    Private Sub ProxyChecker_Failed(sender As Object, ex As Exception)
        On Error Resume Next
        Me.CircularProgress1.IsRunning = False
        disposeProxyChecker()
        ProxyChecker = Nothing
        enDisButtons()
        WaitHide()
        msg_(GetErrorHTML(ex.Message, Color.DarkRed, "+2"), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BotomRight)
        Application.DoEvents()
        Me.Focus()
        KillRemainingProxyTesterProcesses()
    End Sub

    ''' <summary>
    ''' Same as completion but without saving; working proxies from the snapshot are still uploaded.
    ''' </summary>
    Private Sub ProxyChecker_Canceled(sender As Object, e As EventArgs)
        On Error Resume Next
        Me.CircularProgress1.IsRunning = False
        disposeProxyChecker()
        ProxyChecker = Nothing
        enDisButtons()
        WaitHide()
        KillRemainingProxyTesterProcesses()
        ArrangeUserWorkingProxy()
    End Sub

    ''' <summary>
    ''' Progress is a percentage. For example, 42.567 with userState "Checked {0}" shows "Checked
    ''' 42.57%" with a bar value of 43, while 105 is capped to 100 on the bar but shown as
    ''' "105.00%". When Progress is 0 or less, userState is shown as it is.
    ''' </summary>
    Private Sub ProxyChecker_ProgressHasChanged(sender As Object, Progress As Double, userState As Object)
        On Error Resume Next
        enDisButtons()
        Dim ProgressLong As Integer = CInt(Math.Min(val1:=Progress, val2:=100))
        Dim ProgressStr As String = ""
        If userState Is Nothing Then
            ProgressStr = Progress.ToString("0.00") & "%"
        Else
            If Progress > 0 Then
                ProgressStr = String.Format(Convert.ToString(userState), Progress.ToString("0.00") & "%")
            Else
                ProgressStr = Convert.ToString(userState)
            End If
        End If
        WaitReportProgress(100, ProgressLong, ProgressStr)
    End Sub

    ''' <summary>
    ''' Test-and-add on FullAddress: returns False the first time an address is seen (and records
    ''' it), and True on every later call.
    ''' </summary>
    Private Function CheckIfAlreadyIntehList(ByVal p As ProxyItem) As Boolean
        On Error Resume Next
        Dim ProxyHash As String = p.FullAddress
        If FoundedProxiesHashSet.Contains(ProxyHash) Then
            Return True
        Else
            FoundedProxiesHashSet.Add(ProxyHash)
            Return False
        End If
    End Function


    ''' <summary>
    ''' Collects addresses with zero failed and zero successful checks. The hash set drops
    ''' duplicates while the list keeps first-seen order.
    ''' </summary>
    Private Sub initUserProxyList()
        On Error Resume Next
        UserProxyList = New List(Of String)
        UserProxyListHash = New HashSet(Of String)
        Dim UserWorkingProxyList As New List(Of ProxyItem)
        For Each p As ProxyItem In FoundedProxiesItems.ProxiesItems
            If p.CheckingFailedCount = 0 AndAlso p.CheckingSuccessCount = 0 Then
                If Not UserProxyListHash.Contains(p.FullAddress) Then
                    UserProxyListHash.Add(p.FullAddress)
                    UserProxyList.Add(p.FullAddress)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Picks proxies with isWorking of 1 or more whose address is in the pre-run snapshot. Fewer
    ''' than 10 means nothing is sent. The file name is 24 random hex characters in the temp folder,
    ''' and the compressed copy is expected at that path plus ".gz".
    ''' </summary>
    Private Sub ArrangeUserWorkingProxy()
        On Error Resume Next
        Dim WorkingList As New List(Of ProxyItem)
        Dim WorkingListHash As New HashSet(Of String)
        For Each p As ProxyItem In FoundedProxiesItems.ProxiesItems
            If p.isWorking >= 1 AndAlso UserProxyListHash.Contains(p.FullAddress) Then
                WorkingList.Add(p)
                WorkingListHash.Add(p.FullAddress)
            Else
                Continue For
            End If
        Next

        If WorkingList.Count < 10 Then Exit Sub
        Dim xmlFilePath As String = Locations.GetApplicationTempFolder & GF.RandomHexStringGen(24) & ".xml"
        If XMLx.Serialize2XMLfile(Of List(Of ProxyItem))(xmlFilePath, WorkingList) Then
            GF.GzipCompressFile(New IO.FileInfo(xmlFilePath))
            GF.DeleteFile(xmlFilePath, True)
            xmlFilePath = xmlFilePath & ".gz"
            PostDataAsync(xmlFilePath)
        End If

    End Sub


    ''' <summary>
    ''' Needs at least 10 proxies. Every item's LastCheckedDate is stamped with the current time in
    ''' the en-US "MM/dd/yyyy HH:mm" pattern before the whole list is serialised.
    ''' </summary>
    Private Sub PostAll()
        Try
            If FoundedProxiesItems.ProxiesItems.Count < 10 Then Exit Sub

            Dim DateString As String = Date.Now.ToString(provider:=New System.Globalization.CultureInfo("en-US"),
                                                         format:="MM/dd/yyyy HH:mm")
            For Each p As ProxyItem In FoundedProxiesItems.ProxiesItems
                p.LastCheckedDate = DateString
            Next

            ' The fixed RawProxyList file name is what PostData later matches to tell this
            ' full-list upload apart from the working-proxy upload.
            Dim xmlFilePath As String = Locations.GetApplicationTempFolder & RawProxyList & ".xml"
            If XMLx.Serialize2XMLfile(Of List(Of ProxyItem))(xmlFilePath, FoundedProxiesItems.ProxiesItems) Then
                GF.GzipCompressFile(New IO.FileInfo(xmlFilePath))
                GF.DeleteFile(xmlFilePath, True)
                xmlFilePath = xmlFilePath & ".gz"
                PostDataAsync(xmlFilePath)
            End If
        Catch ex As Exception
            msg_(ex, True, 10, LocationNew.BotomRight)
        End Try

    End Sub

    ''' <summary>
    ''' Only one upload runs at a time: a request that arrives while PostingData is set is dropped,
    ''' not queued. The path is handed to the worker through the FileToPost field rather than as the
    ''' callback's state object.
    ''' </summary>
    Private Sub PostDataAsync(ByVal filePath As String)
        On Error Resume Next
        If PostingData Then Exit Sub
        PostingData = True
        FileToPost = filePath
        ThreadPool.QueueUserWorkItem(New WaitCallback(AddressOf PostData))
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. A missing file, or one of 10 bytes or less, ends the method
    ''' early; the Finally still resets the flag and clears the snapshot list, but the file
    ''' deletions after the Try are skipped.
    ''' </summary>
    Private Sub PostData(ByVal Obj As Object)
        Dim filePath As String = ""
        filePath = FileToPost
        ' A case-insensitive substring test on the path identifies uploads that came from PostAll.
        Dim isRawProxyList As Boolean = filePath.ToLowerInvariant.Contains(RawProxyList.ToLowerInvariant)

        Try
            PostingData = True

            Dim xFileInfo As New IO.FileInfo(filePath)
            If Not xFileInfo.Exists Then Exit Sub
            If xFileInfo.Length <= 10 Then
                Exit Sub
            End If
            Dim POSTERCURL As New CURL.CURLcore
            POSTERCURL.URL = postURL_Remote

            ' The User-Agent header marks which of the two upload kinds is being sent.
            If isRawProxyList Then
                POSTERCURL.UserAgent = "ProxyMaskRawProxyList"
            Else
                POSTERCURL.UserAgent = "Proxy Mask"
            End If
            POSTERCURL.POST(xFileInfo)

            If isRawProxyList Then
                ' Invoke is needed because this runs off the UI thread; only full-list uploads
                ' show alerts.
                Me.Invoke(Sub() msg_("POST ProxyMaskRawProxyList", AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight))
            End If
        Catch ex As Exception
            If isRawProxyList Then Me.Invoke(Sub() msg_("PostData error: " & ex.Message, AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BotomRight))

        Finally
            PostingData = False
            Try
                ' The list is cleared under UserProxyList_locker after every attempt;
                ' UserProxyListHash is left intact until the next initUserProxyList.
                SyncLock UserProxyList_locker
                    If UserProxyList IsNot Nothing Then UserProxyList.Clear()
                End SyncLock
            Catch ex As Exception
            End Try
        End Try
        ' Both the uploaded file and the file at UserProxPath are deleted once the post has been
        ' attempted.
        GF.DeleteFile(filePath, True)
        GF.DeleteFile(UserProxPath, True)

    End Sub

    Private Sub IntegerTimeOut_ValueChanged(sender As Object, e As EventArgs) Handles IntegerTimeOut.ValueChanged
        On Error Resume Next
        ' The isloaded check stops the value set during loading from being written back to
        ' settings.ini.
        If isloaded Then
            INI.INIWRITE("settings.ini", "proxychecker", "IntegerTimeOut", IntegerTimeOut.Value.ToString)
        End If
    End Sub

    Private Sub initProxy()
        On Error Resume Next
        CheckUseProxy.Text = Localization.GetLocalString("Use Proxy", ResName, Nothing)
        lblProxyAddress.Text = Localization.GetLocalString("Proxy Address", ResName, Nothing)
        btnCheckAnonymity.Text = Localization.GetLocalString("Check Anonymity", ResName, Nothing)
        CheckByPassForLocal.Text = Localization.GetLocalString("Bypass local", ResName, Nothing)
        CheckByPassForLocal.Checked = True
        CheckUseProxy.Checked = proxyOriginal.isProxiesSpecified
        Dim ProxyAndPort As String = Convert.ToString(proxyOriginal.HttpProxy)
        If Not proxyOriginal.isProxiesSpecified Then ProxyAndPort = ""
        Me.ShowCurrentProxySettings()

        CheckUseProxy.ForeColor = Color.DarkRed
        Dim ProxyIP As String
        Dim ProxyPortStr As String
        ProxyIP = ""
        ProxyPortStr = ""

        If Not String.IsNullOrEmpty(ProxyAndPort) Then
            Dim sp() As String = ProxyAndPort.Split(":"c)
            If sp.Length = 1 Then
                If Not String.IsNullOrEmpty(sp(0)) Then
                    ProxyIP = sp(0)
                    ProxyPortStr = ""
                End If
            ElseIf sp.Length = 2 Then
                ProxyIP = sp(0)
                ProxyPortStr = sp(1)
            End If
        End If

        txtProxy.Text = ProxyIP

        If IsNumeric(ProxyPortStr) Then
            ' The port is clamped to the range 0 to proxyPort.MaxValue before it is assigned.
            proxyPort.Value = Math.Min(Math.Max(CInt(ProxyPortStr), 0), proxyPort.MaxValue)
        End If
        CheckByPassForLocal.BackColor = Color.Transparent
    End Sub

    Private Sub btnCheckAnonymity_Click(sender As Object, e As EventArgs) Handles btnCheckAnonymity.Click
        AnonymitycheckAsync()
    End Sub

    Private Sub AnonymitycheckAsyncCancel()
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Any running anonymity checker is cancelled and released first, so only one is active;
    ''' Anonymitycheck then starts the new one on the calling thread.
    ''' </summary>
    Private Sub AnonymitycheckAsync()
        On Error Resume Next
        If AnonymityCheckerClass_ IsNot Nothing Then
            AnonymityCheckerClass_.cancel()
            AnonymityCheckerClass_ = Nothing
        End If
        Anonymitycheck()

    End Sub


    ''' <summary>
    ''' The typed IP must pass GF.IsValidIP or an exception is raised and handed to
    ''' Anonymitycheck_catch on the UI thread. If the first selected grid item has the same IP, that
    ''' item is passed to the checker; otherwise the checker gets the typed address and port.
    ''' </summary>
    Private Sub Anonymitycheck()
        Dim su As ProxyItem = Nothing
        Try
            Dim sError As String = ""
            Dim proxyIP As String = ""
            Dim proxyPortStr As String = ""
            Dim proxyPortInt As Integer = 80

            WaitShow(Localization.GetLocalString("Testing Anonymity...", ResName, Nothing), True)
            proxyIP = Me.txtProxy.Text
            proxyPortStr = proxyPort.Value.ToString()
            proxyPortInt = proxyPort.Value

            If Not GF.IsValidIP(proxyIP) Then
                sError = Localization.GetLocalString("Proxy IP address is not valid!", ResName, Nothing)
            End If
            If Not String.IsNullOrEmpty(sError) Then
                Throw New Exception(sError)
            End If

            Try

                ' row.Index maps into _VirtualItemList; lookup errors are swallowed and leave su
                ' as it was.
                For Each row As GridRow In Me.VirtualSuperGridX1.PrimaryGrid.SelectedRows
                    If row Is Nothing Then Continue For

                    su = VirtualSuperGridX1._VirtualItemList(row.Index)
                    If su IsNot Nothing Then
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try

            If su IsNot Nothing Then
                ' Only the IP is compared, so a selected item with the same IP but a different
                ' port is still used.
                If Not su.IPaddress = proxyIP Then
                    su = Nothing
                End If
            End If

            If su Is Nothing Then
                AnonymityCheckerClass_ = New AnonymityCheckerClass(proxyIP, proxyPortInt)
            Else
                AnonymityCheckerClass_ = New AnonymityCheckerClass(su)
            End If
            AddHandler AnonymityCheckerClass_.Completed, AddressOf AnonymityCheckerClass_Completed
            ' The timeout is converted from seconds to milliseconds here as well.
            AnonymityCheckerClass_.Start(Me.IntegerTimeOut.Value * 1000)

        Catch ex As Exception
            Try
                Me.Invoke(Sub() Me.Anonymitycheck_catch(ex, su))
            Catch ex2 As Exception
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Marshals the result to the UI thread; an exception from Invoke itself is swallowed.
    ''' </summary>
    Private Sub AnonymityCheckerClass_Completed(sender As Object, e As EventArgs, exc As Exception, result As ProxyItem, ProxyTypeDetails As ProxyHelperClass.ProxyTypeDetails)
        Try
            Me.Invoke(Sub() AnonymityCheckerClass_Completed_sub(exc,
                                                                result,
                                                                ProxyTypeDetails))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtProxy_TextChanged(sender As Object, e As EventArgs) Handles txtProxy.TextChanged
        On Error Resume Next
        EnDisApplyButton()
    End Sub

    Private Sub proxyPort_ValueChanged(sender As Object, e As EventArgs) Handles proxyPort.ValueChanged
        On Error Resume Next
        EnDisApplyButton()
    End Sub


    ''' <summary>
    ''' Both buttons depend only on whether the text is a valid IPv4 address; the port plays no
    ''' part.
    ''' </summary>
    Private Sub EnDisApplyButton()
        On Error Resume Next
        Me.btnCheckAnonymity.Enabled = GF.IsValidIPV4address(Me.txtProxy.Text)
        Me.btnSetProxy.Enabled = Me.btnCheckAnonymity.Enabled
    End Sub


    ''' <summary>
    ''' The last assignment decides the final state, so the button ends up enabled whenever the text
    ''' is valid IPv4, whatever ApplyProxySettings returned.
    ''' </summary>
    Private Sub ApplyProxy()
        On Error Resume Next
        CheckUseProxy.Checked = True
        Dim Applied As Boolean
        Applied = ApplyProxySettings()
        If Applied Then
            btnSetProxy.Enabled = False
        Else
            btnSetProxy.Enabled = True
        End If
        btnSetProxy.Enabled = GF.IsValidIPV4address(Me.txtProxy.Text)
    End Sub

    ''' <summary>
    ''' Converts ProxyType to its enum name and looks for "SOCKS" after upper-casing, so any member
    ''' with that in its name counts. A null item, or a value with no named member, returns False.
    ''' </summary>
    Private Function isSocksProxy(ByVal p As ProxyItem) As Boolean
        Try
            If p IsNot Nothing Then
                If CType(p.ProxyType, ProxyHelperClass.ProxyType).ToString.ToUpper.Contains("SOCKS") Then
                    Return True
                End If
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function


    ''' <summary>
    ''' The busy flag brackets the restore; with Resume Next it is cleared even if the restore
    ''' fails.
    ''' </summary>
    Private Sub btnUseNoProxy_Click(sender As Object, e As EventArgs) Handles btnUseNoProxy.Click
        On Error Resume Next
        btnUseNoProxy_Busy = True
        RestoreDefaultProxySettings()
        btnUseNoProxy_Busy = False
    End Sub

    ''' <summary>
    ''' The timer only switches itself off, so it fires at most once per enabling.
    ''' </summary>
    Private Sub TimerCheck4Updates_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerCheck4Updates.Tick
        On Error Resume Next
        TimerCheck4Updates.Enabled = False
    End Sub

    ''' <summary>
    ''' An empty, non-null list returns True whatever the versions are; otherwise the result is
    ''' online greater than local, for example local 12 and online 15 gives True. Both versions are
    ''' read first, so a failed lookup or a non-numeric version returns False even when the list is
    ''' empty.
    ''' </summary>
    Private Function isNewProxyListVersionAvailable() As Boolean
        Try
            Dim LocalVer As Long = CLng(ProxyFileHelperClass.GetWorkingProxyListLocalVersion())
            Dim OnlineVer As Long = CLng(ProxyFileHelperClass.GetWorkingProxyListOnlineVersion())
            If FoundedProxiesItems IsNot Nothing AndAlso FoundedProxiesItems.ProxiesItems.Count < 1 Then
                Return True
            End If
            Return OnlineVer > LocalVer
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
