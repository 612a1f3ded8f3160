' Filters the proxy list shown in a virtual grid, rebuilds its country list and footer counts, and
' starts, cancels and tears down proxy test runs. Country, anonymity, proxy-type and favorites
' controls never redraw the grid themselves. They enable TimerFilter, and its tick re-runs
' Add2DataGrid over the full found-proxies list with Filtering set, so several control changes
' before the tick lead to one rebuild. The test buttons collect items from the grid's virtual item
' list (the filtered view, not the full list) and pass them through StartTester to TestProxy.
' Cancell detaches the checker's events before cancelling it, then kills leftover tester processes
' and saves working proxies.
Imports ZalsaNo.MM.GF
Imports DevComponents.DotNetBar.SuperGrid
Imports ZalsaNo.MM
Imports System.IO.Path

Partial Public Class ProxyTesterOcx
    Inherits MyOcxBase


    ''' <summary>
    ''' Runs on the UI thread after a filter control changed. It disables itself first so that it
    ''' fires once per request. The busy flag stops a re-entrant tick, which Application.DoEvents
    ''' inside the rebuild could otherwise start, from nesting a second rebuild. Passing append
    ''' False clears the grid before the filtered set is added, and Filtering True skips the wait
    ''' dialog and the country-list rebuild.
    ''' </summary>
    Private Sub TimerFilter_Tick(sender As Object, e As EventArgs) Handles TimerFilter.Tick
        On Error Resume Next
        TimerFilter.Enabled = False
        If isTimerFilterBusy Then Exit Sub
        isTimerFilterBusy = True
        Me.Cursor = Cursors.WaitCursor
        If isMeLoaded Then Add2DataGrid(FoundedProxiesItems.ProxiesItems, False, False, True)
        isTimerFilterBusy = False
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Keeps each filter group from being left with nothing selected. If the user unchecks the last
    ''' specific anonymity or type box, the group's All box is checked again. That fires the All
    ''' handler, which calls back here, but by then All is checked, so the nested call ends without
    ''' further changes.
    ''' </summary>
    Private Sub FilterChecksArranges()
        On Error Resume Next
        If Not byAnonimityElite.Checked _
           AndAlso Not byAnonimityUnknown.Checked _
           AndAlso Not byAnonimityElitePlus.Checked _
           AndAlso Not byAnonimityAnonymous.Checked _
           AndAlso Not byAnonimityTransparent.Checked Then byAnonimityAll.Checked = True

        If Not byProxyTypeHTTPS.Checked _
           AndAlso Not byProxyTypeSOCKS4.Checked _
           AndAlso Not byProxyTypeSOCKS5.Checked _
           AndAlso Not byProxyTypeSocks4a.Checked Then byProxyTypeAll.Checked = True
    End Sub

    ''' <summary>
    ''' Remembers the index at the moment the list opens so that DropDownClosed can tell whether the
    ''' user actually picked a different country.
    ''' </summary>
    Private Sub ComboCountryFilter_DropDown(sender As Object, e As EventArgs) Handles ComboCountryFilter.DropDown
        On Error Resume Next
        ComboCountryFilterSelectedIndex = ComboCountryFilter.SelectedIndex
    End Sub

    ''' <summary>
    ''' Closing the list on the same entry, or before the control is loaded, does not queue a
    ''' rebuild. Changes made in code therefore do not filter through this path.
    ''' </summary>
    Private Sub ComboCountryFilter_DropDownClosed(sender As Object, e As EventArgs) Handles ComboCountryFilter.DropDownClosed
        On Error Resume Next
        If Not isMeLoaded Then Exit Sub
        If ComboCountryFilterSelectedIndex = ComboCountryFilter.SelectedIndex Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub ComboCountryFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboCountryFilter.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Checking All clears every specific anonymity box. Each of those boxes then raises its own
    ''' CheckedChanged, but because it is now unchecked it leaves All alone and only re-queues the
    ''' timer. The clearing runs even before load so the initial state stays consistent. Only the
    ''' rebuild is gated on isMeLoaded.
    ''' </summary>
    Private Sub byAnonimityAll_CheckedChanged(sender As Object, e As EventArgs) Handles byAnonimityAll.CheckedChanged
        On Error Resume Next
        If byAnonimityAll.Checked Then
            byAnonimityElite.Checked = False
            byAnonimityUnknown.Checked = False
            byAnonimityElitePlus.Checked = False
            byAnonimityAnonymous.Checked = False
            byAnonimityTransparent.Checked = False
        End If
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    ''' <summary>
    ''' A specific box and All exclude each other: checking this box unchecks All, while unchecking
    ''' it relies on FilterChecksArranges to re-check All when no specific box remains. The next
    ''' four handlers follow the same pattern.
    ''' </summary>
    Private Sub byAnonimityElite_CheckedChanged(sender As Object, e As EventArgs) Handles byAnonimityElite.CheckedChanged
        On Error Resume Next
        If byAnonimityElite.Checked Then byAnonimityAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub byAnonimityElitePlus_CheckedChanged(sender As Object, e As EventArgs) Handles byAnonimityElitePlus.CheckedChanged
        On Error Resume Next
        If byAnonimityElitePlus.Checked Then byAnonimityAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub byAnonimityUnknown_CheckedChanged(sender As Object, e As EventArgs) Handles byAnonimityUnknown.CheckedChanged
        On Error Resume Next
        If byAnonimityUnknown.Checked Then byAnonimityAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub byAnonimityAnonymous_CheckedChanged(sender As Object, e As EventArgs) Handles byAnonimityAnonymous.CheckedChanged
        On Error Resume Next
        If byAnonimityAnonymous.Checked Then byAnonimityAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub byAnonimityTransparent_CheckedChanged(sender As Object, e As EventArgs) Handles byAnonimityTransparent.CheckedChanged
        On Error Resume Next
        If byAnonimityTransparent.Checked Then byAnonimityAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    ''' <summary>
    ''' ResetFilter is called with True before the rebuild is queued. Its effect comes from code not
    ''' in this class part, so the favorites filter itself is applied later in Add2DataGrid through
    ''' FavoriteProxiesHashSet.
    ''' </summary>
    Private Sub CheckBoxFavoritesFiter_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxFavoritesFiter.CheckedChanged
        On Error Resume Next
        If Not isMeLoaded Then Exit Sub
        ResetFilter(True)
        TimerFilter.Enabled = True
    End Sub

    ''' <summary>
    ''' Same exclusive-All logic as the anonymity group, applied to the proxy-type boxes.
    ''' </summary>
    Private Sub byProxyTypeAll_CheckedChanged(sender As Object, e As EventArgs) Handles byProxyTypeAll.CheckedChanged
        On Error Resume Next
        If byProxyTypeAll.Checked Then
            byProxyTypeHTTPS.Checked = False
            byProxyTypeSOCKS4.Checked = False
            byProxyTypeSOCKS5.Checked = False
            byProxyTypeSocks4a.Checked = False
        End If
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    ''' <summary>
    ''' The next four handlers follow the pattern of the anonymity boxes: checking one clears All,
    ''' and FilterChecksArranges restores All when none remain.
    ''' </summary>
    Private Sub byProxyTypeHTTPS_CheckedChanged(sender As Object, e As EventArgs) Handles byProxyTypeHTTPS.CheckedChanged
        On Error Resume Next
        If byProxyTypeHTTPS.Checked Then byProxyTypeAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub byProxyTypeSOCKS5_CheckedChanged(sender As Object, e As EventArgs) Handles byProxyTypeSOCKS5.CheckedChanged
        On Error Resume Next
        If byProxyTypeSOCKS5.Checked Then byProxyTypeAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub byProxyTypeSOCKS4_CheckedChanged(sender As Object, e As EventArgs) Handles byProxyTypeSOCKS4.CheckedChanged
        On Error Resume Next
        If byProxyTypeSOCKS4.Checked Then byProxyTypeAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    Private Sub byProxyTypeSocks4a_CheckedChanged(sender As Object, e As EventArgs) Handles byProxyTypeSocks4a.CheckedChanged
        On Error Resume Next
        If byProxyTypeSocks4a.Checked Then byProxyTypeAll.Checked = False
        If Not isMeLoaded Then Exit Sub
        FilterChecksArranges()
        TimerFilter.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the country combo from the full found-proxies list, with one entry per distinct
    ''' non-empty country and the number of proxies from it. Index 0 is always the inserted "All"
    ''' entry, so only an index above 0 means a real country was selected. That item is saved before
    ''' the list is cleared so the same country can be selected again afterwards.
    ''' </summary>
    Private Sub UpdateComboCountry()
        On Error Resume Next
        Dim SelectedIndexOfComboCOuntryFilter As Integer = ComboCountryFilter.SelectedIndex
        Dim SelectedComboCountryItem As ComboCountryItem = Nothing
        If SelectedIndexOfComboCOuntryFilter > 0 Then
            SelectedComboCountryItem = TryCast(ComboCountryFilter.SelectedItem, ComboCountryItem)
        End If

        ComboCountryFilter.Items.Clear()
        CountriesDic.Clear()

        ' When there are no proxies the combo stays empty, without even the All entry, and the
        ' dictionary is left cleared.
        If FoundedProxiesItems Is Nothing Then Exit Sub
        If FoundedProxiesItems.ProxiesItems Is Nothing Then Exit Sub
        If FoundedProxiesItems.ProxiesItems.Count < 1 Then Exit Sub

        ' Counting example: proxies from Germany, Germany, France give "Germany (2)" and "France
        ' (1)". Names longer than 16 characters are shortened by LimitTextLength before the count
        ' is appended. The flag comes from the first proxy seen for that country, falling back to
        ' the "unknown" flag when its two-letter code is empty.
        For Each pItem As ProxyItem In FoundedProxiesItems.ProxiesItems
            With pItem
                If String.IsNullOrEmpty(.Country) Then Continue For

                Dim cmbCountryItem As ComboCountryItem = Nothing
                If CountriesDic.TryGetValue(.Country, cmbCountryItem) Then
                    cmbCountryItem.CountryCount += 1
                    cmbCountryItem.Text = $"{LimitTextLength(cmbCountryItem.CountryName, 16)} ({cmbCountryItem.CountryCount})"
                Else
                    cmbCountryItem = New ComboCountryItem
                    cmbCountryItem.Text = .Country
                    If String.IsNullOrEmpty(pItem.TwoLetterCode) Then
                        cmbCountryItem.Image = FlagsOcx1.GetFlag("unknown", False)
                    Else
                        cmbCountryItem.Image = FlagsOcx1.GetFlag(pItem.TwoLetterCode, False)
                    End If
                    cmbCountryItem.CountryCount += 1
                    cmbCountryItem.CountryName = .Country
                    cmbCountryItem.Text = $"{LimitTextLength(cmbCountryItem.CountryName, 16)} ({cmbCountryItem.CountryCount})"
                    CountriesDic.Add(.Country, cmbCountryItem)
                End If
            End With
        Next

        ' The All entry is inserted after sorting is turned on so that it can be placed at
        ' position 0 above the country entries.
        ComboCountryFilter.Items.AddRange(CountriesDic.Values.ToArray())
        ComboCountryFilter.Sorted = True

        Dim itm As New DevComponents.Editors.ComboItem
        itm.Text = $"------- {Localization.GetLocalString("All", ResName, Nothing)} -------"
        itm.Image = Nothing
        ComboCountryFilter.Items.Insert(0, itm)
        ComboCountryFilter.Text = itm.Text

        ' Selection is restored by matching CountryName, not the object, because every
        ' ComboCountryItem is newly created. If the country no longer exists, the combo stays on
        ' the All text set just above.
        If SelectedComboCountryItem IsNot Nothing Then
            For i As Integer = 1 To ComboCountryFilter.Items.Count - 1
                Dim cmbCountryItem2 As ComboCountryItem = TryCast(ComboCountryFilter.Items(i), ComboCountryItem)
                If cmbCountryItem2 IsNot Nothing Then
                    If String.Compare(cmbCountryItem2.CountryName, SelectedComboCountryItem.CountryName) = 0 Then
                        ComboCountryFilter.SelectedItem = cmbCountryItem2
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Filters the given items and loads the survivors into the virtual grid. With Filtering False
    ''' (new data arriving), the country list is rebuilt first and a wait dialog reports progress.
    ''' With Filtering True (a control changed), the rebuild is silent. With append False the grid
    ''' is cleared, so the result replaces the current rows. Otherwise it is added after them.
    ''' </summary>
    Private Sub Add2DataGrid(ByVal items As List(Of ProxyItem), ByVal ShowDebugInfo As Boolean, ByVal append As Boolean, Filtering As Boolean)
        On Error Resume Next
        Debug.WriteLine($"Add2DataGrid: itemsCount:{items.Count}, append:{append}, Filtering:{Filtering} ")
        If Not Filtering Then UpdateComboCountry()
        Dim its As New List(Of ProxyItem)
        Dim ForceFilter As Boolean = False
        Dim WaitMSG As String = Localization.GetLocalString("Adding proxies to the list...", ResName, Nothing)
        Dim sw As New Stopwatch
        ' Progress is reported at most about every 250 ms, and DoEvents keeps the window
        ' responsive during long loads. The final report after the loop always shows 100 %.
        If Not Filtering Then
            WaitShow(WaitMSG, False)
            sw.Start()
        End If
        ' Each item is normalised in place: one with a null or empty IP is skipped, and null
        ' Country, Google, YouTube and LastCheckedDate become empty strings. These changes persist
        ' on the shared ProxyItem objects, not just on the grid copy.
        For i As Integer = 0 To items.Count - 1
            Dim psItem As ProxyItem = items(i)
            With psItem
                If .IPaddress Is Nothing Then Continue For
                If String.IsNullOrEmpty(.IPaddress) Then Continue For
                If .Country Is Nothing Then .Country = ""
                If .Google Is Nothing Then .Google = ""
                If .YouTube Is Nothing Then .YouTube = ""
                If .LastCheckedDate Is Nothing Then .LastCheckedDate = ""

                ' The country filter compares ignoring case, so a selected "germany" entry also
                ' keeps proxies whose Country is "Germany". Index 0 (All) disables this test.
                If ComboCountryFilter.SelectedIndex > 0 Then
                    Dim cmbCountryItem2 As ComboCountryItem = TryCast(ComboCountryFilter.SelectedItem, ComboCountryItem)
                    If cmbCountryItem2 IsNot Nothing Then
                        If String.Compare(cmbCountryItem2.CountryName, .Country, True) <> 0 Then
                            Continue For
                        End If
                    End If
                End If

                ' The favorites filter keeps only proxies whose FullAddress is in
                ' FavoriteProxiesHashSet.
                If CheckBoxFavoritesFiter.Checked Then
                    If Not FavoriteProxiesHashSet.Contains(.FullAddress) Then
                        Continue For
                    End If
                End If

                'anonimities arrangement ***************************************
                If Not byAnonimityAll.Checked Then
                    ' A proxy passes the anonymity filter if it matches at least one checked box.
                    ' The Elite box also accepts ElitePlus proxies, so checking only Elite shows
                    ' both levels, while ElitePlus shows only ElitePlus. The Unknown box matches
                    ' proxies whose anonymity is still NotChecked.
                    Dim Anae As Boolean 'Anonimity - elite
                    Dim Anaep As Boolean 'Anonimity - elite plus
                    If byAnonimityElite.Checked Then
                        If .Anonymity <> Proxyanonymity.NotChecked AndAlso .Anonymity = Proxyanonymity.Elite Then Anae = True 'Third level
                        If .Anonymity <> Proxyanonymity.NotChecked AndAlso .Anonymity = Proxyanonymity.ElitePlus Then Anaep = True ' 4th level
                    End If

                    If byAnonimityElitePlus.Checked Then
                        If .Anonymity <> Proxyanonymity.NotChecked AndAlso .Anonymity = Proxyanonymity.ElitePlus Then Anaep = True ' 4th level
                    End If

                    Dim Anan As Boolean 'Anonimity - anonymous
                    If byAnonimityAnonymous.Checked Then
                        If .Anonymity <> Proxyanonymity.NotChecked AndAlso .Anonymity = Proxyanonymity.Anonymous Then Anan = True ' Lets filter for second level
                    End If

                    Dim ANAu As Boolean 'Anonimity - unknown
                    If byAnonimityUnknown.Checked Then
                        If .Anonymity = Proxyanonymity.NotChecked Then ANAu = True 'lets filter for Not checked
                    End If

                    Dim Anat As Boolean 'Anonimity - transparent
                    If byAnonimityTransparent.Checked Then
                        If .Anonymity <> Proxyanonymity.NotChecked AndAlso .Anonymity = Proxyanonymity.Transparent Then Anat = True ' Lets see for first level
                    End If

                    If Not Anae AndAlso Not Anan AndAlso Not Anat AndAlso Not ANAu AndAlso Not Anaep Then Continue For
                End If

                'Proxy type arrangement ***************************************

                If Not byProxyTypeAll.Checked Then
                    ' Type matching treats combined types as members of both families. For
                    ' example, SOCKS4_SOCKS5 passes when SOCKS4 or SOCKS5 is checked, and
                    ' SOCKS4a_SOCKS5 passes when SOCKS4a or SOCKS5 is checked. HTTPS matches only
                    ' HTTPS.
                    Dim isHTTPS As Boolean
                    If byProxyTypeHTTPS.Checked Then
                        If .ProxyType = ProxyType.HTTPS Then isHTTPS = True
                    End If

                    Dim isSOCKS4 As Boolean
                    If byProxyTypeSOCKS4.Checked Then
                        If .ProxyType = ProxyType.SOCKS4 OrElse .ProxyType = ProxyType.SOCKS4_SOCKS5 Then isSOCKS4 = True
                    End If

                    Dim isSOCKS5 As Boolean
                    If byProxyTypeSOCKS5.Checked Then
                        ' The negated condition is true when the type is SOCKS4_SOCKS5 or
                        ' SOCKS4a_SOCKS5, and the OrElse adds plain SOCKS5, so three types pass
                        ' this box.
                        If Not (.ProxyType <> ProxyType.SOCKS4_SOCKS5 AndAlso .ProxyType <> ProxyType.SOCKS4a_SOCKS5) OrElse .ProxyType = ProxyType.SOCKS5 Then isSOCKS5 = True
                    End If

                    Dim isSOCKS4a As Boolean
                    If byProxyTypeSocks4a.Checked Then
                        If .ProxyType = ProxyType.SOCKS4a OrElse .ProxyType = ProxyType.SOCKS4a_SOCKS5 Then isSOCKS4a = True
                    End If

                    If Not isHTTPS AndAlso Not isSOCKS4 AndAlso Not isSOCKS5 AndAlso Not isSOCKS4a Then Continue For
                End If

                ' Only items that pass every filter reach here and are collected, so the grid's
                ' virtual list holds exactly the filtered view used by the footer and test
                ' buttons.
                CheckIfAlreadyIntehList(items(i))
                its.Add(items(i))
            End With
            If Not Filtering Then
                If sw.Elapsed.TotalMilliseconds > 250 Then
                    WaitReportProgress(items.Count, i + 1, "")
                    System.Windows.Forms.Application.DoEvents()
                    sw.Restart()
                End If
            End If
        Next
        If Not Filtering Then
            WaitReportProgress(items.Count, items.Count, "")
            System.Windows.Forms.Application.DoEvents()
        End If
        sw = Nothing
        ' Rows are added in one range call after the loop, not one by one. When nothing passes and
        ' append is False, the grid is simply left empty.
        If Not append Then VirtualSuperGridX1._ClearVirtualItems()
        If its.Count > 0 Then VirtualSuperGridX1._AddVirtualItemRange(its.ToArray)

        UpdateGridFooterText()
        isDirty = True

        ' WaitHide is called even on the Filtering path, where no wait dialog was shown. The
        ' test-new button is enabled only when some shown proxy is untested and no test spinner is
        ' running.
        WaitHide()
        btnTestNewlyAddedProxies.Enabled = AreThereAnyNewProxies() And Not CircularProgress1.IsRunning
    End Sub

    ''' <summary>
    ''' Counts come from the grid's virtual list, so they describe the current filtered view. The
    ''' empty-list checks look at the full found list, however, and blank the footer when there is
    ''' nothing at all.
    ''' </summary>
    Private Sub UpdateGridFooterText()
        On Error Resume Next
        If FoundedProxiesItems Is Nothing Then
            VirtualSuperGridX1.PrimaryGrid.Footer.Text = ""
            Exit Sub
        End If
        If FoundedProxiesItems.ProxiesItems Is Nothing Then
            VirtualSuperGridX1.PrimaryGrid.Footer.Text = ""
            Exit Sub
        End If
        If FoundedProxiesItems.ProxiesItems.Count < 1 Then
            VirtualSuperGridX1.PrimaryGrid.Footer.Text = ""
            Exit Sub
        End If
        ' Down is computed as total minus working, so it also counts proxies whose server is up
        ' but which did not work. Example: 10 shown, 6 working, 8 server up gives Working 6,
        ' Server Up 8, Down 4, Total 10.
        Dim TotalProxyCount As Integer = VirtualSuperGridX1._VirtualItemList.Count
        Dim WorkingProxyCount As Integer = (From it As ProxyItem In VirtualSuperGridX1._VirtualItemList Where it.isWorking = 1).ToList.Count
        Dim ServerUpCount As Integer = (From it As ProxyItem In VirtualSuperGridX1._VirtualItemList Where it.isServerUP = 1).ToList.Count
        Dim FooterText As String = ""
        ' When isTRR is set, the same four values are built with Turkish labels and the method
        ' returns before the English footer is built.
        If isTRR Then
            FooterText = ""
            FooterText = FooterText & HtmlFont(HtmlBold("Bağlantı OK: ") & WorkingProxyCount.ToString(), "#009900", "")
            FooterText = FooterText & ", "
            FooterText = FooterText & HtmlFont(HtmlBold("Server OK: ") & ServerUpCount.ToString(), "#006600", "")
            FooterText = FooterText & ", "
            FooterText = FooterText & HtmlFont(HtmlBold("Bozuk: ") & (TotalProxyCount - WorkingProxyCount).ToString(), "#993300", "")
            FooterText = FooterText & ", "
            FooterText = FooterText & HtmlBold("Toplam: ") & TotalProxyCount.ToString()

            VirtualSuperGridX1.PrimaryGrid.Footer.Text = FooterText
            Exit Sub
        End If
        FooterText = ""
        FooterText = FooterText & HtmlFont(HtmlBold("Working: ") & WorkingProxyCount.ToString(), "#009900", "")
        FooterText = FooterText & ", "
        FooterText = FooterText & HtmlFont(HtmlBold("Server Up: ") & ServerUpCount.ToString(), "#006600", "")
        FooterText = FooterText & ", "
        FooterText = FooterText & HtmlFont(HtmlBold("Down: ") & (TotalProxyCount - WorkingProxyCount).ToString(), "#993300", "")
        FooterText = FooterText & ", "
        FooterText = FooterText & HtmlBold("Total: ") & TotalProxyCount.ToString()

        VirtualSuperGridX1.PrimaryGrid.Footer.Text = FooterText
    End Sub

    ''' <summary>
    ''' A proxy counts as new when it has neither a failed nor a successful check. Any exception
    ''' while scanning makes the function report False.
    ''' </summary>
    Private Function AreThereAnyNewProxies() As Boolean
        Try
            If FoundedProxiesItems Is Nothing Then Return False
            If FoundedProxiesItems.ProxiesItems Is Nothing Then Return False

            For i As Integer = 0 To VirtualSuperGridX1._VirtualItemList.Count - 1
                Dim pi As ProxyItem = VirtualSuperGridX1._VirtualItemList(i)
                If pi Is Nothing Then Continue For
                If pi.CheckingFailedCount + pi.CheckingSuccessCount = 0 Then Return True
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Collects untested proxies from the shown list and scrolls the first one into view. The grid
    ''' row index is taken to be the same as the virtual list index. A run is started even if the
    ''' list turns out empty.
    ''' </summary>
    Private Sub TestNewlyAddedProxies()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim its As New List(Of ProxyItem)
        Dim sc As Integer = -1
        For i As Integer = 0 To VirtualSuperGridX1._VirtualItemList.Count - 1
            Dim itm As ProxyItem = VirtualSuperGridX1._VirtualItemList(i)
            If itm Is Nothing Then Continue For
            If itm.CheckingFailedCount + itm.CheckingSuccessCount = 0 Then
                its.Add(itm)
                If sc = -1 Then sc = i
            End If
        Next
        If sc > -1 Then VirtualSuperGridX1.PrimaryGrid.Rows(sc).EnsureVisible()
        TestingsingleProxy = False
        StartTester(its)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The flag is set before collection starts so that code elsewhere can tell this run was
    ''' started from the new-proxies button.
    ''' </summary>
    Private Sub btnTestNewlyAddedProxies_Click(sender As Object, e As EventArgs) Handles btnTestNewlyAddedProxies.Click
        is_Want_to_Test_Newly_Added_Proxies = True
        TestNewlyAddedProxies()
    End Sub

    ''' <summary>
    ''' Each of the six test buttons selects its checking mode on the radio buttons, then calls
    ''' DoEvents so the radio change is processed before the run starts.
    ''' </summary>
    Private Sub btnFullTestAll_Click(sender As Object, e As EventArgs) Handles btnFullTestAll.Click
        RadioChekingTypeFull.Checked = True
        System.Windows.Forms.Application.DoEvents()
        AllTest()
    End Sub

    Private Sub btnNormalTestAll_Click(sender As Object, e As EventArgs) Handles btnNormalTestAll.Click
        RadioChekingTypeNromal.Checked = True
        System.Windows.Forms.Application.DoEvents()
        AllTest()
    End Sub

    Private Sub btnRapidTestAll_Click(sender As Object, e As EventArgs) Handles btnRapidTestAll.Click
        RadioChekingTypeRapid.Checked = True
        System.Windows.Forms.Application.DoEvents()
        AllTest()
    End Sub

    ''' <summary>
    ''' Tests every proxy currently shown, which is the filtered view, not the whole found list.
    ''' Null slots are skipped.
    ''' </summary>
    Private Sub AllTest()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        Dim its As New List(Of ProxyItem)
        For i As Integer = 0 To VirtualSuperGridX1._VirtualItemList.Count - 1
            Dim itm As ProxyItem = VirtualSuperGridX1._VirtualItemList(i)
            If itm Is Nothing Then Continue For
            its.Add(itm)
        Next
        TestingsingleProxy = False
        StartTester(its)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnFullTestSelected_Click(sender As Object, e As EventArgs) Handles btnFullTestSelected.Click
        RadioChekingTypeFull.Checked = True
        System.Windows.Forms.Application.DoEvents()
        TestSelected()
    End Sub

    Private Sub btnNormalTestSelected_Click(sender As Object, e As EventArgs) Handles btnNormalTestSelected.Click
        RadioChekingTypeNromal.Checked = True
        System.Windows.Forms.Application.DoEvents()
        TestSelected()
    End Sub

    Private Sub btnRapidTestSelected_Click(sender As Object, e As EventArgs) Handles btnRapidTestSelected.Click
        RadioChekingTypeRapid.Checked = True
        System.Windows.Forms.Application.DoEvents()
        TestSelected()
    End Sub

    ''' <summary>
    ''' Without a selection, a localized alert is shown at the bottom centre for 10 seconds and
    ''' nothing is tested.
    ''' </summary>
    Private Sub TestSelected()
        On Error Resume Next
        If VirtualSuperGridX1.PrimaryGrid.SelectedRowCount < 1 Then
            Dim msg As String = Localization.GetLocalString("First, Select proxy or proxies from the list", ResName, Nothing)
            ShowAlert(HtmlFont(msg, Color.Empty, "+2", "courier new"), AlertCustom.msgTypeEnum.MsgExclamation, True, 10, LocationNew.BottomCenter)
            Exit Sub
        End If

        Dim its As New List(Of ProxyItem)
        ' Selected rows are mapped to items by row index into the virtual list, which depends on
        ' grid rows and the list staying aligned.
        For Each grRow As GridRow In VirtualSuperGridX1.PrimaryGrid.SelectedRows
            If grRow Is Nothing Then Continue For
            Dim itm As ProxyItem = VirtualSuperGridX1._VirtualItemList(grRow.Index)
            If itm Is Nothing Then Continue For
            its.Add(itm)
        Next

        TestingsingleProxy = False
        StartTester(its)
    End Sub

    ''' <summary>
    ''' Builds a localized HTML notice, Turkish or English depending on the culture, explaining that
    ''' multiple FULL tests are limited. The caption of the anonymity-check button is inserted so
    ''' that the text matches the current UI language.
    ''' </summary>
    Private Function GetLimitationText() As String
        On Error Resume Next
        Dim msg As String = ""
        If IsTurkishCulture() Then
            msg = HtmlBold("Sadece bağış yapanlar çoklu TAM proxy testi yapabilirler, neden?")
            msg = msg & "<br/>"
            msg = msg & "Çünkü <a href='https://www.dortedor.com'>dortedor.com</a> web sitesi sınırlı band genişliğine sahiptir."
            msg = msg & "<br/>"
            msg = msg & " TAM test anonimlik testi yaparken dortedor.com web sitesine çok fazla web isteği yapar. "
            msg = msg & "<br/>"
            msg = msg & "<b>Web sitesinin band genişliğini artırmak için (birkaç yüz dolar)/yıl maliyet gerekiyor.</b>"
            msg = msg & "<br/>"
            msg = msg & "<br/>"
            msg = msg & HtmlBold("Aşağıdaki adımları izleyebilir siniz.")
            msg = msg & "<br/>"
            msg = msg & "<b>1-</b> Küçük bir bağış yapabilirsiniz. veya "
            msg = msg & "<br/>"
            msg = msg & "<b>2-</b> TAM test yaparken maksimum iki tane proxy seçin. veya "
            msg = msg & "<br/>"
            msg = msg & "<b>3-</b> Proxyleri HIZLI veya NORMAL ayarda test edin"
            msg = msg & "<br/>"
            msg = msg & "ve seçilen proxyi uygulamadan önce <b>" & btnCheckAnonymity.Text & "</b>"
            msg = msg & "<br/>"
            msg = msg & "düğmesini tıklayarak proxy için anonimlik testi yapabilirsiniz."
            msg = msg & "<br/>"
            msg = msg & "<br/>"
            msg = msg & HtmlBold("Anlayışınız için teşekkür ederim.")
        Else
            msg = HtmlBold("Multiple FULL proxy checking feature is available for donors only, why?")
            msg = msg & "<br/>"
            msg = msg & "because <a href='https://www.dortedor.com'>dortedor.com</a> has limited bandwidth and"
            msg = msg & "<br/>"
            msg = msg & " FULL test makes too many requests to anonymity checker API on "
            msg = msg & "<br/>"
            msg = msg & "dortedor.com while checking proxy anonymity."
            msg = msg & "<br/>"
            msg = msg & "<b>I need at least (several hundred dollars)/year to increase bandwidth of my website.</b>"
            msg = msg & "<br/>"
            msg = msg & "<br/>"
            msg = msg & HtmlBold("You should follow below steps")
            msg = msg & "<br/>"
            msg = msg & "<b>1-</b> Make a small donation. or "
            msg = msg & "<br/>"
            msg = msg & "<b>2-</b> Choose max 2 proxies while performing the FULL test. or "
            msg = msg & "<br/>"
            msg = msg & "<b>3-</b> Test proxies with RAPID or NORMAL mode"
            msg = msg & "<br/>"
            msg = msg & "and then before applying selected proxy "
            msg = msg & "<br/>"
            msg = msg & "press the <b>" & btnCheckAnonymity.Text & "</b> button to check proxy anonymity"
            msg = msg & "<br/>"
            msg = msg & "<br/>"
            msg = msg & HtmlBold("Thank you for your understanding")
        End If
        Return msg
    End Function

    ''' <summary>
    ''' Every test button is disabled before TestProxy runs, so a second run cannot be started from
    ''' these buttons while one is being set up.
    ''' </summary>
    Private Sub StartTester(ByVal proxies2Test As List(Of ProxyItem))
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        btnFullTestAll.Enabled = False
        btnFullTestSelected.Enabled = False

        btnNormalTestAll.Enabled = False
        btnNormalTestSelected.Enabled = False

        btnRapidTestAll.Enabled = False
        btnRapidTestSelected.Enabled = False

        btnTestNewlyAddedProxies.Enabled = False

        TestProxy(proxies2Test)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Handlers are removed before Cancel so that no Completed, Canceled or progress event from the
    ''' checker reaches the form while it is being disposed. DoEvents then flushes UI messages
    ''' already queued before the spinner is stopped and the buttons are re-evaluated. The cursor is
    ''' left alone when the control is exiting.
    ''' </summary>
    Private Sub Cancell(ByVal isExiting As Boolean)
        On Error Resume Next
        If Not isExiting Then Me.Cursor = Cursors.WaitCursor
        If ProxyChecker IsNot Nothing Then
            RemoveHandler ProxyChecker.Completed, AddressOf ProxyChecker_Completed
            RemoveHandler ProxyChecker.ProxyUpdated, AddressOf ProxyChecker_ProxyUpdated
            RemoveHandler ProxyChecker.Failed, AddressOf ProxyChecker_Failed
            RemoveHandler ProxyChecker.Canceled, AddressOf ProxyChecker_Canceled
            RemoveHandler ProxyChecker.ProgressHasChanged, AddressOf ProxyChecker_ProgressHasChanged
            ProxyChecker.Cancel()
            ProxyChecker.Dispose()
            ProxyChecker = Nothing
            Application.DoEvents()

            CircularProgress1.IsRunning = False

            enDisButtons()
        End If
        ' Leftover process cleanup and saving of working proxies run even when there was no active
        ' checker.
        KillRemainingProxyTesterProcesses()
        SaveWorkingProxies()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Kills every process with the fixed tester name. Each kill is wrapped in its own Try, so one
    ''' that has already exited or cannot be killed does not stop the rest.
    ''' </summary>
    Private Sub KillRemainingProxyTesterProcesses()
        Try
            Dim ProcessesToKill() As Process = Process.GetProcessesByName("Proxy Tester")
            For Each ProcesToBeKilled As Process In ProcessesToKill
                Try
                    ProcesToBeKilled.Kill()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
