' Extends the proxy tester control with list updates, clipboard import, the wait overlay and a set
' of settings handlers. The update path starts on the UI thread and queues a pool-thread worker.
' That worker collects proxies from a user-submitted feed and a separately downloaded encrypted
' list. It merges them into the shared FoundedProxiesItems and FoundedProxiesHashSet, then
' marshals grid refresh and messages back through Me.Invoke. Clipboard import runs in two steps: a
' timer gathers parsed address lists into ProxyListFromClipboard while the overlay panel is shown,
' and closing the panel feeds them through GetIpPortProxies. That method de-duplicates them, shows
' a summary alert and saves the list.
Imports ZalsaNo.MM
Imports ZalsaNo.MM.GF
Imports ZalsaNo.MM.XMLx
Imports System.Threading
Imports System.Text
Imports System.IO
Imports ZalsaNo.myProxy
Imports The.Net.IP
Imports ZalsaNo.MM.ZLIBWrapper
Imports ZalsaNo.MM.SecurityClass
Imports System.Net
Imports ZalsaNo.MM.THN
Imports DevComponents.DotNetBar
Imports ZalsaNo.ProxyCheckerSingleClass
Imports FastColoredTextBoxNS

Partial Public Class ProxyTesterOcx
    Inherits MyOcxBase

    ''' <summary>
    ''' Reports whether the online users-list version is higher than the one stored in settings.ini.
    ''' The online version is saved before the comparison, so a newer version reports True only
    ''' once. For example, stored 5 and online 7 saves 7 and returns True, and the next call then
    ''' compares 7 with 7 and returns False. If fetching the online version throws, nothing is saved
    ''' and the result is False.
    ''' </summary>
    Private Function isNewProxyListFromUserVersionAvailable() As Boolean
        Try

        Catch ex As Exception

        End Try
        Try
            Dim lastCheck As Long = System.DateTime.UtcNow.Ticks
            ' The stored value is read within 0 to Long.MaxValue, and 0 is used when the key is
            ' absent, so any positive online version counts as new on first run.
            Dim lastVersion = INI.GetKeyValueLong("settings.ini", "proxychecker", "proxylistversion1", 0L, Long.MaxValue, 0L)
            Dim currentLine = ProxyFileHelperClass.GetWorkingProxyByUsersListOnlineVersion()
            Dim newversion As Long = currentLine
            Try
                INI.SaveKey("settings.ini", "proxychecker", "proxylistversion1", newversion.ToString)
            Catch ex As Exception

            End Try
            Return (newversion > lastVersion)
        Catch
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Starts a background refresh of the working-proxy list. AutoUpdate is only recorded in
    ''' AutoUpdateRequested_ here. The outer Try covers only the settings writes and the queueing.
    ''' Failures inside the worker are handled by its own Catch and Finally.
    ''' </summary>
    Private Sub UpdateProxyListAsync(ByVal AutoUpdate As Boolean)
        Try
            AutoUpdateRequested_ = AutoUpdate
            ' Records when the check ran and clears the per-application-version
            ' AutoUpdateRequired_ flag before any download starts, so both are written even if the
            ' worker later fails.
            INI.SaveKey("settings.ini", "proxychecker", "proxylistlastupdatecheckeddate", System.DateTime.UtcNow.Ticks.ToString())
            INI.SaveKey("settings.ini", "proxychecker", "AutoUpdateRequired_" & MM.GF.GetApplicationVersion, False.ToString)
            ' The overlay is shown without a cancel button, so the user cannot stop this worker
            ' from the overlay.
            Me.WaitShow("Checking for new working proxies...", False)
            Delay(500)
            ' Everything inside this lambda runs on a thread-pool thread, so every UI access below
            ' goes through Me.Invoke.
            System.Threading.ThreadPool.QueueUserWorkItem(Sub(obj)

                                                              ' prxList and prxList_Users collect candidates from
                                                              ' the two sources. Each HashSet mirrors its list by
                                                              ' FullAddress so duplicate checks take constant
                                                              ' time.
                                                              Dim prxList As New System.Collections.Generic.List(Of ProxyItem)
                                                              Dim prxList_HashSet As New System.Collections.Generic.HashSet(Of String)
                                                              Dim prxList_Users As New System.Collections.Generic.List(Of ProxyItem)
                                                              Dim prxList_Users_HashSet As New System.Collections.Generic.HashSet(Of String)
                                                              Dim isAutoUpdate As Boolean

                                                              Dim UserInformedText As String = ""
                                                              Dim UserInformedNumNewProxy As Integer = 0
                                                              Dim UserInformedNumUpdatedProxy As Integer = 0
                                                              Dim hadError As Boolean = False
                                                              Try
                                                                  isAutoUpdate = isNewProxyListFromUserVersionAvailable() 'users list updates are considered auto updates


                                                                  isAutoUpdate = True

                                                                  If isAutoUpdate Then

                                                                      Try
                                                                          ' Downloads the user-submitted list as UTF-8 XML.
                                                                          ' Any download or parse failure is swallowed by the
                                                                          ' surrounding Catch, which leaves prxList_Users
                                                                          ' empty and lets the second source still run.
                                                                          Dim s As String = CURL.DownloadSmallFiles_String("https://www.proxyvendor.example/common/proxypost.ashx?getproxies=1", "", "", 30000UI, True, "", True, "", False)
                                                                          Dim newitems As List(Of ProxyItem) = MM.XMLx.DeserializeFromXMLStringUTF8(Of List(Of ProxyItem))(s) ' list of proxies sent by users
                                                                          If Not newitems Is Nothing Then
                                                                              If newitems.Count > 0 Then
                                                                                  For Each p As ProxyItem In newitems
                                                                                      ' Skips addresses already in the working list and
                                                                                      ' repeats within this feed. Only the first
                                                                                      ' occurrence of an address is kept, and it is tagged
                                                                                      ' as a favourite when its address is in
                                                                                      ' FavoriteProxiesHashSet.
                                                                                      If Not FoundedProxiesHashSet.Contains(p.FullAddress) Then

                                                                                          If Not prxList_Users_HashSet.Contains(p.FullAddress) Then
                                                                                              prxList_Users.Add(p)
                                                                                              prxList_Users_HashSet.Add(p.FullAddress)
                                                                                              p.isFavorites = FavoriteProxiesHashSet.Contains(p.FullAddress)
                                                                                          End If
                                                                                      End If
                                                                                  Next


                                                                                  ' Counts only the entries that survived filtering,
                                                                                  ' so this number can be smaller than the number of
                                                                                  ' downloaded items.
                                                                                  UserInformedNumNewProxy = prxList_Users.Count
                                                                              End If
                                                                          End If
                                                                      Catch ex As Exception

                                                                      End Try


                                                                  End If

                                                                  ' The second source is fetched only when
                                                                  ' isNewProxyListVersionAvailable reports a newer
                                                                  ' list.
                                                                  Dim isAutoUpdate_2 As Boolean = isNewProxyListVersionAvailable() 'developer's list updates
                                                                  If isAutoUpdate_2 Then
                                                                      Dim tempx As String = ""
                                                                      Try
                                                                          ' download file to temp then parse the xml, then compare item with favs, and add if not exists
                                                                          tempx = System.IO.Path.GetTempFileName()
                                                                          ' The list goes to a temp file and is then processed
                                                                          ' in place by ChagePasswrd and XMLiDeSifrele. The
                                                                          ' resulting text is deserialized as a
                                                                          ' ProxyItemsClass.
                                                                          If ProxyFileHelperClass.DownloadWorkingProxyList(tempx) Then
                                                                              ProxyFileHelperClass.ChagePasswrd(tempx)
                                                                              Dim UnEnc As String = ""
                                                                              If System.IO.File.Exists(tempx) Then
                                                                                  UnEnc = ProxyFileHelperClass.XMLiDeSifrele(tempx)
                                                                                  Dim prxListTemp As ProxyItemsClass = MM.XMLx.DeserializeFromXMLString(Of ProxyItemsClass)(UnEnc)
                                                                                  ' The downloaded Version is copied onto the working
                                                                                  ' list even when every item in it is a duplicate, so
                                                                                  ' the version advances without any items being
                                                                                  ' added.
                                                                                  If Not prxListTemp Is Nothing Then FoundedProxiesItems.Version = prxListTemp.Version

                                                                                  If Not prxListTemp Is Nothing Then
                                                                                      If Not prxListTemp.ProxiesItems Is Nothing Then
                                                                                          If prxListTemp.ProxiesItems.Count > 0 Then
                                                                                              For Each p As ProxyItem In prxListTemp.ProxiesItems
                                                                                                  If Not FoundedProxiesHashSet.Contains(p.FullAddress) Then
                                                                                                      ' An address that the user feed already supplied is
                                                                                                      ' skipped here. When both sources contain an
                                                                                                      ' address, it is counted once, as new, and the user
                                                                                                      ' copy is the one kept.
                                                                                                      If Not prxList_Users_HashSet.Contains(p.FullAddress) Then
                                                                                                          If Not prxList_HashSet.Contains(p.FullAddress) Then
                                                                                                              prxList.Add(p)
                                                                                                              prxList_HashSet.Add(p.FullAddress)
                                                                                                              p.isFavorites = FavoriteProxiesHashSet.Contains(p.FullAddress)
                                                                                                          End If
                                                                                                      End If
                                                                                                  End If
                                                                                              Next
                                                                                              UserInformedNumUpdatedProxy = prxList.Count
                                                                                          End If
                                                                                      End If
                                                                                  End If
                                                                                  Try
                                                                                      ' Deleted here on the normal path. The Finally below
                                                                                      ' deletes again so the temp file is also removed
                                                                                      ' when a step above throws, and File.Delete does not
                                                                                      ' throw for a file that is already gone.
                                                                                      System.IO.File.Delete(tempx)
                                                                                  Catch ex As Exception

                                                                                  End Try
                                                                              End If
                                                                          End If
                                                                      Catch ex As Exception

                                                                      Finally
                                                                          Try
                                                                              If Not String.IsNullOrEmpty(tempx) Then System.IO.File.Delete(tempx)
                                                                          Catch
                                                                          End Try
                                                                      End Try
                                                                  End If

                                                                  ' Merges user-feed proxies into the shared list and
                                                                  ' set from the pool thread. The hash set is checked
                                                                  ' again because it may have changed since filtering.
                                                                  ' The set is updated alongside the list so later
                                                                  ' lookups stay consistent.
                                                                  For Each p In prxList_Users
                                                                      If Not FoundedProxiesHashSet.Contains(p.FullAddress) Then
                                                                          p.isFavorites = FavoriteProxiesHashSet.Contains(p.FullAddress)
                                                                          FoundedProxiesItems.ProxiesItems.Add(p)
                                                                          FoundedProxiesHashSet.Add(p.FullAddress)
                                                                      End If
                                                                  Next

                                                                  ' Developer-list proxies are merged after user
                                                                  ' proxies, so with the sort below the user entries
                                                                  ' stay ahead among items with equal isWorking.
                                                                  For Each p In prxList
                                                                      If Not FoundedProxiesHashSet.Contains(p.FullAddress) Then
                                                                          p.isFavorites = FavoriteProxiesHashSet.Contains(p.FullAddress)
                                                                          FoundedProxiesItems.ProxiesItems.Add(p)
                                                                          FoundedProxiesHashSet.Add(p.FullAddress)
                                                                      End If
                                                                  Next


                                                                  ' Nothing is saved and no message is shown when both
                                                                  ' counts are zero. In that case only the Finally
                                                                  ' below re-enables the buttons and hides the
                                                                  ' overlay.
                                                                  If UserInformedNumUpdatedProxy + UserInformedNumNewProxy > 0 Then
                                                                      SaveFavProxies()
                                                                      Application.DoEvents()

                                                                      ' The merged list is re-sorted by isWorking before
                                                                      ' it is saved, so the file on disk and the grid
                                                                      ' share one order.
                                                                      FoundedProxiesItems.ProxiesItems = ProxyItem.Sort(FoundedProxiesItems.ProxiesItems, NameOf(ProxyItem.isWorking), False)
                                                                      SaveWorkingProxies()
                                                                      ' The grid is rebuilt on the UI thread. The
                                                                      ' anonymity, proxy-type and country filters are
                                                                      ' reset to "all" so the new rows are not hidden by
                                                                      ' an old filter.
                                                                      Me.Invoke(Sub()
                                                                                    Try
                                                                                        ' Cleared before Add2DataGrid so that a warning
                                                                                        ' about the list size can be raised again for this
                                                                                        ' batch.
                                                                                        UserInformedForToomanyProxy = False

                                                                                        Add2DataGrid(FoundedProxiesItems.ProxiesItems, False, False, False)
                                                                                        byAnonimityAll.Checked = True
                                                                                        byProxyTypeAll.Checked = True
                                                                                        ComboCountryFilter.SelectedIndex = 0
                                                                                        WaitHide()
                                                                                    Catch ex As Exception

                                                                                    End Try
                                                                                End Sub)

                                                                      ' The {0} and {1} placeholders are filled with the
                                                                      ' new and updated counts before WarnUserAutoUpdate.
                                                                      UserInformedText = ""
                                                                      If Localization.CurrentLanguage_is_Turkish Then
                                                                          UserInformedText &= "{0} Yeni Proxy" & vbCrLf
                                                                          UserInformedText &= "{1} Güncellendi" & vbCrLf
                                                                          UserInformedText &= vbCrLf & "Proxy listesi güncellendi."
                                                                      Else
                                                                          UserInformedText &= "{0} New Proxies" & vbCrLf
                                                                          UserInformedText &= "{1} Updated" & vbCrLf
                                                                          UserInformedText &= vbCrLf & "Proxy List has been updated."
                                                                      End If

                                                                      ' Example: 3 user proxies and 12 developer proxies
                                                                      ' produce "3 New Proxies" and "12 Updated" in the
                                                                      ' message.
                                                                      Me.Invoke(Sub() WarnUserAutoUpdate(String.Format(UserInformedText, UserInformedNumNewProxy, UserInformedNumUpdatedProxy)))

                                                                  Else
                                                                  End If

                                                              Catch ex As Exception
                                                                  ' The flag keeps the Finally from hiding the
                                                                  ' overlay. The error text shown by WaitShow below
                                                                  ' therefore stays on screen, with a cancel button to
                                                                  ' close it.
                                                                  hadError = True

                                                                  Try
                                                                      Me.Invoke(Sub()
                                                                                    Try
                                                                                        ' The full exception text, stack included, is
                                                                                        ' appended to the overlay message.
                                                                                        WaitShow("Checking for new working proxies error" & ex.ToString, True)

                                                                                    Catch

                                                                                    End Try
                                                                                End Sub)
                                                                  Catch

                                                                  End Try

                                                              Finally
                                                                  Try
                                                                      Me.Invoke(Sub()
                                                                                    Try
                                                                                        ' Runs on success and on failure, so the buttons are
                                                                                        ' always re-evaluated once the worker ends.
                                                                                        enDisButtons()
                                                                                        If Not hadError Then WaitHide()
                                                                                    Catch ex As Exception

                                                                                    End Try
                                                                                End Sub)
                                                                  Catch ex As Exception

                                                                  End Try
                                                              End Try
                                                          End Sub)
        Catch ex As Exception
            AutoUpdateRequested_ = False
            WaitHide()
        End Try
    End Sub


    ''' <summary>
    ''' Ignores clicks while CircularProgress1 is running, then starts a manual (non-auto) update.
    ''' </summary>
    Private Sub btnCheckUpdatedProxyList_Click(sender As System.Object, e As System.EventArgs)
        On Error Resume Next
        If CircularProgress1.IsRunning Then Exit Sub
        ' The button's enabled state is set from the result of HWI.BagisYapmisMi(False) before the
        ' update is queued.
        btnCheckUpdatedProxyList_.Enabled = HWI.BagisYapmisMi(False)
        Me.UpdateProxyListAsync(False)
    End Sub

    ''' <summary>
    ''' Opens the system LAN connection settings dialog. Errors are ignored because nothing here
    ''' depends on the dialog opening.
    ''' </summary>
    Private Sub btnOpenLANSettings_Click(sender As Object, e As EventArgs) Handles btnOpenLANSettings.Click
        On Error Resume Next

        MM.OS.WindowsSettingsHelper.InternetExplorer.InternetOptionSettings.Tabs.tConnections.oConnectionSettings()
    End Sub


    ''' <summary>
    ''' Chooses the check depth. Testing newly added proxies always forces Full, whatever radio
    ''' button is selected. Otherwise the checked radio button decides, and Full is also the result
    ''' when neither Rapid nor Normal is checked.
    ''' </summary>
    Private Function GetProxyVheckingType() As ProxyCheckerSingleClass.ProxyCheckType
        On Error Resume Next

        If is_Want_to_Test_Newly_Added_Proxies Then

            Return ProxyCheckType.Full
        Else
            If RadioChekingTypeRapid.Checked Then
                Return ProxyCheckType.Rapid
            ElseIf RadioChekingTypeNromal.Checked Then
                Return ProxyCheckType.Normal
            Else
                Return ProxyCheckType.Full
            End If
        End If
    End Function
    ''' <summary>
    ''' Restores the check-type radio buttons from settings.ini. The stored integer is read within 0
    ''' to 3, and 1 is used when the key is missing.
    ''' </summary>
    Private Sub GetProxyVheckingTypeFromIni()
        Try
            Dim done As Boolean = False
            Dim b As ProxyCheckType = INI.GetKeyValueInt32("settings.ini", "proxytester", "ProxyCheckingType1", 0, 3, 1)
            ' Automatic has no radio button of its own, so it is shown as Normal.
            If b = ProxyCheckType.Automatic Then
                b = ProxyCheckType.Normal
            End If
            If b = ProxyCheckType.Rapid Then
                RadioChekingTypeRapid.Checked = True
            ElseIf b = ProxyCheckType.Normal Then
                RadioChekingTypeNromal.Checked = True
            Else
                ' Any stored value that is neither Rapid nor Normal selects Full.
                RadioChekingTypeFull.Checked = True
            End If
        Catch ex As Exception
            ' If reading fails, Normal is selected.
            RadioChekingTypeNromal.Checked = True
        End Try
    End Sub


    ''' <summary>
    ''' Finds the working-list entry whose FullAddress matches prx, ignoring case. It is a linear
    ''' scan that returns the first match. The result is Nothing when the list or its collection is
    ''' missing or when no entry matches.
    ''' </summary>
    Private Function GetProxyItemFromProxy(ByVal prx As String) As ProxyItem
        On Error Resume Next
        If FoundedProxiesItems Is Nothing Then Return Nothing
        If FoundedProxiesItems.ProxiesItems Is Nothing Then Return Nothing

        For Each p As ProxyItem In FoundedProxiesItems.ProxiesItems

            If String.Compare(p.FullAddress, prx, True) = 0 Then Return p

        Next p

        Return Nothing
    End Function


    ''' <summary>
    ''' Opens the Turkish help page when the UI language is Turkish, and the English one otherwise.
    ''' </summary>
    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs)
        On Error Resume Next

        Dim link = "https://www.proxyvendor.example/products/proxy-mask/proxy-mask.aspx"
        If Localization.CurrentLanguage_is_Turkish Then
            link = "https://www.proxyvendor.example/products/proxy-mask/proxy-mask-tr.aspx"
        End If
        GF.OpenLinkInWebBrowser(link, True)
    End Sub
    ''' <summary>
    ''' Shows the shared wait overlay over the whole parent form with a marquee bar. The overlay is
    ''' only shown when the control is hosted in a form. When the control has no parent form, only
    ''' Application.DoEvents runs.
    ''' </summary>
    Private Sub WaitShow(ByVal msg As String, ByVal ShowCancelButton As Boolean)
        On Error Resume Next
        ' The name is set before the overlay is added to the parent form's Controls.
        PleaseWaitOcx1.Name = "PleaseWaitOcx1"

        If Not Me.ParentForm Is Nothing Then
            Me.ParentForm.Controls.Add(PleaseWaitOcx1)
            PleaseWaitOcx1.WaitShow(msg, Nothing, False)
            PleaseWaitOcx1.CircularProgress.IsRunning = True
            PleaseWaitOcx1.ProgressBarItem.Value = 0
            PleaseWaitOcx1.ProgressBarItem.ProgressType = eProgressItemType.Marquee
            PleaseWaitOcx1.BringToFront()
            PleaseWaitOcx1.btnCancel.Visible = ShowCancelButton
            ' The handler is removed before it is added, so repeated WaitShow calls still leave a
            ' single subscription and one click runs the cancel logic once.
            RemoveHandler PleaseWaitOcx1.btnCancel.Click, AddressOf PleaseWaitOcx1_btnCancel_click
            AddHandler PleaseWaitOcx1.btnCancel.Click, AddressOf PleaseWaitOcx1_btnCancel_click
        End If
        ' Lets the overlay paint before the caller goes on with blocking UI-thread work.
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' While an anonymity check is running, cancelling unhooks its Completed handler first so that
    ''' completion logic does not run after the cancel, then drops the reference. Otherwise the
    ''' general proxy test is cancelled and the working-proxy state is rearranged. The overlay is
    ''' hidden in both cases.
    ''' </summary>
    Private Sub PleaseWaitOcx1_btnCancel_click(sender As Object, e As EventArgs)
        On Error Resume Next
        If Not AnonymityCheckerClass_ Is Nothing Then
            RemoveHandler AnonymityCheckerClass_.Completed, AddressOf AnonymityCheckerClass_Completed
            AnonymityCheckerClass_.cancel()
            AnonymityCheckerClass_ = Nothing
        Else
            Cancell(False)
            ArrangeUserWorkingProxy()
        End If
        WaitHide()
    End Sub
    ''' <summary>
    ''' Undoes WaitShow. It detaches the overlay from the parent form and returns the bar to
    ''' Standard with its text hidden, so the next WaitReportProgress starts from a clean state. It
    ''' also hides the cancel button.
    ''' </summary>
    Private Sub WaitHide()
        On Error Resume Next
        If Not Me.ParentForm Is Nothing Then

            Me.ParentForm.Controls.Remove(PleaseWaitOcx1)
        End If
        PleaseWaitOcx1.WaitHide()
        PleaseWaitOcx1.ProgressBarItem.ProgressType = eProgressItemType.Standard
        PleaseWaitOcx1.ProgressBarItem.TextVisible = False
        PleaseWaitOcx1.CircularProgress.IsRunning = False
        PleaseWaitOcx1.SendToBack()
        PleaseWaitOcx1.btnCancel.Visible = False
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Switches the overlay from marquee to a determinate bar and sets its position. A non-empty
    ''' txt replaces the label. Otherwise the label is a percentage, for example Val 3 of valMax 8
    ''' gives "37.50%".
    ''' </summary>
    Private Sub WaitReportProgress(valMax As Integer, Val As Integer, Optional ByVal txt As String = "")
        On Error Resume Next
        If PleaseWaitOcx1 Is Nothing Then Exit Sub
        If PleaseWaitOcx1.ProgressBarItem.ProgressType = eProgressItemType.Marquee Then
            PleaseWaitOcx1.ProgressBarItem.ProgressType = eProgressItemType.Standard
        End If

        PleaseWaitOcx1.ProgressBarItem.Maximum = valMax
        PleaseWaitOcx1.ProgressBarItem.Value = Val
        PleaseWaitOcx1.ProgressBarItem.TextVisible = True
        If Not String.IsNullOrEmpty(txt) Then
            PleaseWaitOcx1.ProgressBarItem.Text = txt
        Else
            ' A zero maximum leaves the previous label in place instead of dividing by zero.
            If Not valMax = 0 Then
                PleaseWaitOcx1.ProgressBarItem.Text = (Val / valMax * 100).ToString("0.00") & "%"
            End If
        End If
    End Sub
    Private Sub btnSetProxy_Click(sender As System.Object, e As System.EventArgs) Handles btnSetProxy.Click
        Me.ApplyProxy()
    End Sub

    Private Sub Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' isMeLoaded keeps the initial checkbox state, set while the control loads, from being written
    ''' back to settings.ini.
    ''' </summary>
    Private Sub CheckByPassForLocal_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckByPassForLocal.CheckedChanged
        On Error Resume Next
        If Not isMeLoaded Then Exit Sub
        Dim s = CheckByPassForLocal.Checked.ToString()
        INI.SaveKey("settings.ini", "proxychecker", "ByPassForLocal", s)
    End Sub



    ''' <summary>
    ''' Blinks the current-proxy status button after TimerFlicker is enabled. The static counter
    ''' survives between ticks. Ticks 1, 3, 5 and 7 set orange and ticks 2, 4 and 6 set blue. On
    ''' tick 7 the counter passes 6, is reset to 0, and the button is set back to blue before the
    ''' timer stops.
    ''' </summary>
    Private Sub TimerFlicker_Tick(sender As System.Object, e As System.EventArgs) Handles TimerFlicker.Tick
        On Error Resume Next
        Static count As Integer = 0
        If count Mod 2 = 0 Then
            btnCurProxyStatus.ColorTable = eButtonColor.OrangeWithBackground

        Else
            btnCurProxyStatus.ColorTable = eButtonColor.BlueWithBackground
        End If
        count += 1
        If count > 6 Then
            count = 0
            btnCurProxyStatus.ColorTable = eButtonColor.BlueWithBackground
            TimerFlicker.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the clipboard-watching panel. Proxies are gathered later by TimerClipboard_Tick, not
    ''' from the text read here.
    ''' </summary>
    Private Sub btnPasteListOfProxies_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next
        Dim text As String = System.Windows.Forms.Clipboard.GetText
        showClipboard()
    End Sub
    ''' <summary>
    ''' Imports address/port pairs into the working list. A non-empty importlist takes priority.
    ''' Otherwise s is parsed, and the method exits when s is empty or parsing yields nothing.
    ''' </summary>
    Private Sub GetIpPortProxies(ByVal s As String, Optional importlist As List(Of IpPortHolder) = Nothing)
        On Error Resume Next
        Dim lst As List(Of IpPortHolder) = Nothing
        If Not importlist Is Nothing AndAlso importlist.Count > 0 Then
            lst = importlist
        Else

            If Not String.IsNullOrEmpty(s) Then
                lst = ParseProxyFromIpPortList(s)
            Else
                Exit Sub
            End If
        End If
        If lst Is Nothing Then Exit Sub
        If lst.Count < 1 Then Exit Sub

        ' The progress overlay appears only for more than 10 entries. During the loop it is
        ' refreshed at most about every 250 ms so that UI updates do not slow the import.
        Dim ShowProgress As Boolean = lst.Count > 10
        Dim l As New List(Of ProxyItem)
        Dim alredyExists As Integer = 0
        Dim waitprogressText As String = Localization.GetLocalString("Validating Proxies...", ResName, Nothing)
        Dim sw As New Stopwatch
        If ShowProgress Then
            WaitShow(waitprogressText, False)
            sw.Start()
        End If
        For i As Integer = 0 To lst.Count - 1
            Dim iph = lst.Item(i)
            Dim prx As New ProxyItem
            prx.IPaddress = iph.IpAddres
            prx.Port = iph.Port

            ' These type codes match the ComboClipboardProxyType indexes. Code 0 leaves the
            ' ProxyItem defaults, 1 and 2 mark the proxy SOCKS5 or SOCKS4 with Elite
            ' anonymity, and 3 sets HongKongProxy.
            If iph.ProxyType = 0 Then

            ElseIf iph.ProxyType = 1 Then
                prx.ProxyType = ProxyHelperClass.ProxyType.Socks5
                prx.Anonymity = ProxyHelperClass.ProxyAnonymityType.Elite
            ElseIf iph.ProxyType = 2 Then
                prx.ProxyType = ProxyHelperClass.ProxyType.Socks4
                prx.Anonymity = ProxyHelperClass.ProxyAnonymityType.Elite
            ElseIf iph.ProxyType = 3 Then
                prx.ProxyType = ProxyHelperClass.ProxyType.HongKongProxy
            End If

            ' Entries that CheckIfAlreadyIntehList reports are counted as duplicates and left out.
            ' The count appears in the summary alert.
            If Not CheckIfAlreadyIntehList(prx) Then
                l.Add(prx)
                Debug.WriteLine(String.Format("{0}:{1} , {2}", prx.IPaddress, prx.Port, prx.Country))
            Else
                alredyExists += 1
            End If
            If ShowProgress Then
                If sw.Elapsed.TotalMilliseconds > 250 Then
                    WaitReportProgress(lst.Count, i + 1, "")
                    Application.DoEvents()
                    sw.Restart()
                End If
            End If
        Next
        If ShowProgress Then
            WaitReportProgress(lst.Count, lst.Count, "")
            Application.DoEvents()
        End If
        sw = Nothing
        Dim msg As String = ""
        If Localization.CurrentLanguage_is_Turkish Then

            msg &= "{0} Yeni Proxy" & vbCrLf
            msg &= "{1} Zaten Listede var" & vbCrLf
        Else

            msg &= "{0} New Proxies" & vbCrLf
            msg &= "{1} ignored (duplicate)" & vbCrLf
        End If

        ' Example: 7 accepted and 2 duplicates give "7 New Proxies" and "2 ignored (duplicate)".
        ' The line breaks become <br/> because the alert renders markup.
        Dim s1 = String.Format(msg, l.Count, alredyExists)
        s1 = Replace(s1, vbCrLf, "<br/>")
        s1 = HighLight(s1, Color.DarkBlue, "+2")
        Alert(s1, AlertCustom.msgTypeEnum.MsgInfo, True, 5, LocationNew.BotomRight)
        Me.Focus()
        ' The list is saved and the grid and filters are updated only when at least one entry was
        ' accepted. The alert above is shown even when none were.
        If l.Count > 0 Then
            FoundedProxiesItems.ProxiesItems.AddRange(l)
            UserInformedForToomanyProxy = False
            Add2DataGrid(l, True, True, False)
            Application.DoEvents()
            SaveWorkingProxies()
            Application.DoEvents()
            byAnonimityAll.Checked = True
            byProxyTypeAll.Checked = True
            ComboCountryFilter.SelectedIndex = 0
        End If
        WaitHide()
        enDisButtons()
    End Sub
    Private Sub GetCountryName(ByRef p As ProxyItem)
    End Sub
    ''' <summary>
    ''' Shows the clipboard-watching panel over the whole parent form. It starts with an empty
    ''' collection and starts the timer that fills it.
    ''' </summary>
    Private Sub showClipboard()
        ' Cleared so that each session imports only addresses copied while this panel is open.
        ProxyListFromClipboard = Nothing

        TimerClipboard.Enabled = True

        CircularProgressWatchingClipboard.IsRunning = True

        PanelWatchingClipboardControls.BorderStyle = BorderStyle.FixedSingle


        ' The panel is moved from its holder onto the parent form so that it can cover the form.
        ' HideClipboard moves it back.
        PanelWatchingClipboard.Parent = Me.ParentForm

        PanelWatchingClipboard.Size = Me.ParentForm.ClientSize
        Application.DoEvents()
        PanelWatchingClipboard.Dock = DockStyle.Fill
        PanelWatchingClipboard.BringToFront()
        PanelWatchingClipboard.BackColor = ColorTranslator.FromHtml("#f4f4f4")

        PlaceClipboardPanel()

        ' Starts each session with type code 0, which keeps the ProxyItem defaults unless the user
        ' picks another type.
        ComboClipboardProxyType.SelectedIndex = 0
        Me.SendToBack()
    End Sub
    ''' <summary>
    ''' Closes the watching session. The timer is stopped first so that no tick adds to
    ''' ProxyListFromClipboard while it is being imported. Passing an empty string means that an
    ''' empty or missing collection imports nothing.
    ''' </summary>
    Private Sub HideClipboard()

        TimerClipboard.Enabled = False

        PanelWatchingClipboard.Parent = PanelWatchingClipboardHolder
        Me.BringToFront()
        CircularProgressWatchingClipboard.IsRunning = False
        Application.DoEvents()
        GetIpPortProxies("", ProxyListFromClipboard)
        enDisButtons()
    End Sub
    ''' <summary>
    ''' The selected index is used directly as the type code stamped on clipboard entries.
    ''' </summary>
    Private Function GetProxyType4Clipboard() As Integer
        Return ComboClipboardProxyType.SelectedIndex
    End Function

    ''' <summary>
    ''' Polls the clipboard while the watching panel is open. Text of 5 characters or fewer and text
    ''' identical to the previous tick are ignored. The compiled IPv4 regex is a quick check before
    ''' the full parse. Parsed entries are appended without de-duplication, because GetIpPortProxies
    ''' filters duplicates when the panel closes.
    ''' </summary>
    Private Sub TimerClipboard_Tick(sender As System.Object, e As System.EventArgs) Handles TimerClipboard.Tick
        On Error Resume Next
        Dim s As String
        s = System.Windows.Forms.Clipboard.GetText
        If Not String.IsNullOrEmpty(s) AndAlso s.Length > 5 Then
            If String.Compare(s, LastClipboardText) = 0 Then

            Else
                If regexIP Is Nothing Then
                    regexIP = New System.Text.RegularExpressions.Regex("\b\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3}\b", System.Text.RegularExpressions.RegexOptions.Compiled)
                End If
                If regexIP.IsMatch(s) Then
                    Dim lst As List(Of IpPortHolder) = ParseProxyFromIpPortList(s)
                    If Not lst Is Nothing AndAlso lst.Count > 0 Then
                        If ProxyListFromClipboard Is Nothing Then
                            ProxyListFromClipboard = New List(Of IpPortHolder)
                        End If
                        For Each item In lst
                            ' Each entry takes the proxy type selected at the moment it was
                            ' copied, so a single session can mix types.
                            item.ProxyType = GetProxyType4Clipboard()
                        Next
                        ProxyListFromClipboard.AddRange(lst)
                        Dim msg As String
                        msg = String.Format(Localization.GetLocalString("{0} proxies detected", ResName, Nothing), lst.Count)
                        Alert(HighLight(msg, Color.DarkRed, "+2"), AlertCustom.msgTypeEnum.MsgInfo, True, 3, LocationNew.BotomRight)
                    End If
                End If
            End If
        End If
        ' Updated on every tick, including ticks with empty or ignored text. Copying the same text
        ' again after something else has been copied is therefore detected a second time.
        LastClipboardText = s
    End Sub


    Private Sub WatchingClipboardClose_Click(sender As System.Object, e As System.EventArgs) Handles WatchingClipboardClose.Click
        On Error Resume Next
        HideClipboard()
    End Sub

    Private Sub PanelWatchingClipboard_Resize(sender As Object, e As EventArgs) Handles PanelWatchingClipboard.Resize
        PlaceClipboardPanel()
    End Sub
    ''' <summary>
    ''' Centres the fixed 600×400 controls panel within the overlay, clamped at 0. For example, a
    ''' width of 1000 gives Left = (1000 - 600) \ 2 = 200, and a width of 500 gives Left = 0 instead
    ''' of -50.
    ''' </summary>
    Private Sub PlaceClipboardPanel()
        On Error Resume Next
        PanelWatchingClipboardControls.Size = New Size(600, 400)
        PanelWatchingClipboardControls.Left = Math.Max((PanelWatchingClipboard.Width - PanelWatchingClipboardControls.Width) \ 2, 0)
        PanelWatchingClipboardControls.Top = Math.Max((PanelWatchingClipboard.Height - PanelWatchingClipboardControls.Height) \ 2, 0)
    End Sub

    ''' <summary>
    ''' Returns True only when the current DNS setting reports lookups disabled, after showing a
    ''' localized alert. The alert explains that anonymity and Full tests cannot run until DNS is
    ''' enabled or DNS Crypt is used. A missing DNS setting is treated as not disabled, and any
    ''' exception returns False.
    ''' </summary>
    Private Function WarnUserWhenDNSdsabled() As Boolean
        Try
            Dim nohttps As Boolean = CheckBoxForceHTTPS.Checked
            Dim ds As DNSsetting = DNShelper.GetCurrentDNS
            Dim iscrypt, isdisabled, isdefault As Boolean
            If ds Is Nothing Then
                isdisabled = False
                iscrypt = False
                isdefault = False
            Else
                iscrypt = ds.isDNSCrypt
                isdisabled = ds.isDNSdisabled
                isdefault = ds.isDefault
            End If
            If Not isdisabled Then Return False

            Dim sb As New StringBuilder
            If Localization.CurrentLanguage_is_Turkish Then


                sb.AppendLine(HighLight("DNS devre dışı"))

                sb.Append(" olduğundan <b>anonimlik</b> testi ve " & HighLight(RadioChekingTypeFull.Text) & " proxy testi yapılamaz ve yeni proksiler test edilemez. ")
                sb.AppendLine("<br/>")
                sb.Append(" *****: Test yapmadan önce geçici olara kDNS sorgulamalarına izin verebilir veya <b>DNS Crypt</b> kullanabilirsiniz. ")
                sb.AppendLine("<br/>")
                sb.Append(" Test bittikten sonra tekrar DNS devre dışı bırakarak çalışan proksileri güvenli bir şekilde kullanabilirsiniz. ")
            Else
                sb.AppendLine(HighLight("DNS look up is disabled."))

                sb.Append(" so you cannot perform <b>anonymity</b> test and " & HighLight(RadioChekingTypeFull.Text) & " proxy test (including testing new proxies). ")
                sb.AppendLine("<br/>")
                sb.Append(" *****: You should enable DNS look up temporarily or use the <b>DNS Crypt</b> option. ")
                sb.AppendLine("<br/>")
                sb.Append(" After test complete, you can disable DNS look up if you wish and use working proxies. ")

            End If
            ' The built text always has content at this point, because both language branches
            ' append lines.
            Dim s = sb.ToString
            If Not String.IsNullOrEmpty(s) Then
                Alert(HighLight(sb.ToString, Color.DarkRed, "+2"), AlertCustom.msgTypeEnum.MsgExclamation, True, 30, LocationNew.BottomCenter)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    Private Sub WarnUser(p As ProxyItem)
        Try

        Catch ex As Exception

        End Try
    End Sub
#Region "DOH_SETTINGS"
    ''' <summary>
    ''' Enabling DoH enables the sub-option. Enabled is set before Checked is cleared, so the
    ''' sub-option's own handler sees it disabled and skips its update. As a result
    ''' UpdateDohSettings runs once, from here.
    ''' </summary>
    Private Sub CheckBoxUseDOH_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseDOH.CheckedChanged
        On Error Resume Next
        If isMeLoaded Then
            CheckBoxUseDOHwithProxy.Enabled = CheckBoxUseDOH.Checked
            If Not CheckBoxUseDOH.Checked Then
                CheckBoxUseDOHwithProxy.Checked = False
            End If
            UpdateDohSettings(ProxyHubLocalProxy_)
        End If
    End Sub

    ''' <summary>
    ''' Only acts while the sub-option is enabled, which prevents a second UpdateDohSettings call
    ''' when the parent checkbox clears it.
    ''' </summary>
    Private Sub CheckBoxUseDOHwithProxy_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseDOHwithProxy.CheckedChanged
        On Error Resume Next
        If isMeLoaded Then
            If CheckBoxUseDOHwithProxy.Enabled Then
                UpdateDohSettings(ProxyHubLocalProxy_)
            End If
        End If
    End Sub

#End Region

End Class
