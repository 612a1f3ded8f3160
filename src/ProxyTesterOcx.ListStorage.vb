' Manages the proxy list that a virtual SuperGrid shows and the two collections behind it: the
' found proxies and the favorites. Loading reads both files through ProxyFileHelperClass and
' removes duplicates by FullAddress. It also drops proxies that isProxyUseless rejects, marks
' favorites and fills the grid. Every delete path collects ProxyItems from the grid's
' _VirtualItemList, takes them out of the favorites first, then out of FoundedProxiesItems and its
' hash set, then out of the grid, and saves when isDirty is set. FoundedProxiesHashSet and
' FavoriteProxiesHashSet mirror their lists by FullAddress, so every change must update list and
' set together.
Option Explicit On
Option Infer On



Imports ZalsaNo.MM.ProxyHelper
Imports ZalsaNo.MM


Partial Public Class ProxyTesterOcx
    Inherits MyOcxBase

#Region "Enums UserDefined"

#Region "SubClasses"


#End Region

#End Region


    ''' <summary>
    ''' Fills the Proxy type, favorite, anonymity, flag, server-up and working cells just before
    ''' they are drawn, using the ProxyItem at the row's index in _VirtualItemList. Other columns
    ''' are left as the grid already holds them. Any error is skipped statement by statement, so a
    ''' bad item only leaves its cell unchanged.
    ''' </summary>
    Private Sub VirtualSuperGridX1_PreRenderCell(sender As Object, e As DevComponents.DotNetBar.SuperGrid.GridPreRenderCellEventArgs) Handles VirtualSuperGridX1.PreRenderCell
        On Error Resume Next

        Dim cellColumnIndex = e.GridCell.ColumnIndex

        ' Layout is suspended at the first column and resumed at the last one, so the pair only
        ' matches when both the first and last cells of a row pass through this handler.
        If cellColumnIndex = 0 Then
            VirtualSuperGridX1.SuspendLayout()
        End If

        Dim PRow = DirectCast(e.GridCell.GridRow, DevComponents.DotNetBar.SuperGrid.GridRow)
        ' Off-screen rows and hidden columns are not touched, which keeps the work to the cells
        ' actually painted.
        If PRow.IsOnScreen Then

            If e.GridCell.GridColumn.Visible Then

                Dim prxItem As ProxyItem = Nothing
                ' Rows whose index falls outside _VirtualItemList keep prxItem as Nothing, and
                ' each column below then shows its placeholder or leaves the cell alone.
                If PRow.Index > -1 AndAlso PRow.Index < VirtualSuperGridX1._VirtualItemList.Count Then
                    prxItem = VirtualSuperGridX1._VirtualItemList(PRow.Index)
                End If

                ' Columns are matched by name against ColNames, ignoring case, so a grid column
                ' renamed away from its ColNames value no longer gets filled.
                If (String.Compare(e.GridCell.GridColumn.Name, ColNames.col_ProxyType.ToString, True) = 0) Then
                    If prxItem IsNot Nothing Then
                        ' Enum names are lower-cased for display, e.g. SOCKS4A shows as "socks4a".
                        ' UNKNOWN, HTTP_HTTPS and any unlisted value show as "?".
                        Select Case prxItem.ProxyType
                            Case ProxyHelperClass.ProxyType.UNKNOWN
                                e.GridCell.Value = "?"
                            Case ProxyHelperClass.ProxyType.HTTP_HTTPS
                                e.GridCell.Value = "?"
                            Case ProxyHelperClass.ProxyType.SOCKS4
                                e.GridCell.Value = ProxyHelperClass.ProxyType.SOCKS4.ToString.ToLowerInvariant
                            Case ProxyHelperClass.ProxyType.SOCKS4A
                                e.GridCell.Value = ProxyHelperClass.ProxyType.SOCKS4A.ToString.ToLowerInvariant
                            Case ProxyHelperClass.ProxyType.SOCKS5
                                e.GridCell.Value = ProxyHelperClass.ProxyType.SOCKS5.ToString.ToLowerInvariant
                            ' The combined SOCKS type is shown with a fixed label, "socks45",
                            ' rather than its enum name.
                            Case ProxyHelperClass.ProxyType.SOCKS
                                e.GridCell.Value = "SOCKS45".ToLowerInvariant
                            Case ProxyHelperClass.ProxyType.SOCKS4a5
                                e.GridCell.Value = "SOCKS4a5".ToLowerInvariant
                            Case ProxyHelperClass.ProxyType.HTTP
                                e.GridCell.Value = ProxyHelperClass.ProxyType.HTTP.ToString.ToLowerInvariant
                            Case ProxyHelperClass.ProxyType.HTTPS
                                e.GridCell.Value = ProxyHelperClass.ProxyType.HTTPS.ToString.ToLowerInvariant
                            Case Else
                                e.GridCell.Value = "?"
                        End Select
                    Else
                        e.GridCell.Value = "?"
                    End If

                ElseIf (String.Compare(e.GridCell.GridColumn.Name, ColNames.col_isFavorites.ToString, True) = 0) Then
                    ' Favorites show PicFav or an empty cell. A row with no item shows PicNotFav
                    ' instead.
                    If prxItem IsNot Nothing Then
                        If prxItem.isFavorites Then
                            e.GridCell.Value = PicFav.Image
                        Else
                            e.GridCell.Value = Nothing
                        End If
                    Else
                        e.GridCell.Value = PicNotFav.Image
                    End If

                ElseIf (String.Compare(e.GridCell.GridColumn.Name, ColNames.col_Anonymity.ToString, True) = 0) Then
                    ' Without an item the anonymity cell keeps its previous value, and any
                    ' unlisted anonymity falls back to the unknown image.
                    If prxItem IsNot Nothing Then
                        Select Case prxItem.Anonymity
                            Case ProxyHelperClass.ProxyAnonymity.UNKNOWN
                                e.GridCell.Value = PicAnonymityUnknown.Image
                            Case ProxyHelperClass.ProxyAnonymity.TRANSPARENT
                                e.GridCell.Value = PicTransparent.Image
                            Case ProxyHelperClass.ProxyAnonymity.ANONYMOUS
                                e.GridCell.Value = PicAnonymous.Image
                            Case ProxyHelperClass.ProxyAnonymity.ELITE
                                e.GridCell.Value = PicElite.Image
                            Case ProxyHelperClass.ProxyAnonymity.ELITEPLUS
                                e.GridCell.Value = PicElitePlus.Image
                            Case Else
                                e.GridCell.Value = PicAnonymityUnknown.Image
                        End Select
                    End If

                ElseIf (String.Compare(e.GridCell.GridColumn.Name, ColNames.col_Flag.ToString, True) = 0) Then
                    ' The flag is looked up only while the cell is empty, so each cell asks
                    ' FlagsOcx1 once. An empty TwoLetterCode or a missing item uses the "unknown"
                    ' flag.
                    If e.GridCell.Value Is Nothing Then
                        If prxItem IsNot Nothing Then
                            If Not String.IsNullOrEmpty(prxItem.TwoLetterCode) Then
                                e.GridCell.Value = FlagsOcx1.GetFlag(prxItem.TwoLetterCode, False)
                            Else
                                e.GridCell.Value = FlagsOcx1.GetFlag("unknown", False)
                            End If
                        Else
                            e.GridCell.Value = FlagsOcx1.GetFlag("unknown", False)
                        End If
                    End If

                ElseIf (String.Compare(e.GridCell.GridColumn.Name, ColNames.col_isServerUP.ToString, True) = 0) Then

                    If prxItem IsNot Nothing Then
                        ' Any positive isServerUP counts as up. Zero or negative shows PicNotOK,
                        ' and the isWorking column below uses the same rule.
                        If prxItem.isServerUP > 0 Then
                            e.GridCell.Value = PicOk.Image
                        Else
                            e.GridCell.Value = PicNotOK.Image
                        End If
                    End If

                ElseIf (String.Compare(e.GridCell.GridColumn.Name, ColNames.col_isWorking.ToString, True) = 0) Then
                    If prxItem IsNot Nothing Then
                        If prxItem.isWorking > 0 Then
                            e.GridCell.Value = PicOk.Image
                        Else
                            e.GridCell.Value = PicNotOK.Image
                        End If
                    End If
                End If

            End If

        End If


        If cellColumnIndex = VirtualSuperGridX1.PrimaryGrid.Columns.Count - 1 Then
            VirtualSuperGridX1.ResumeLayout()
        End If
    End Sub

    Private Sub VirtualSuperGridX1_PostRenderRow(sender As Object, e As DevComponents.DotNetBar.SuperGrid.GridPostRenderRowEventArgs) Handles VirtualSuperGridX1.PostRenderRow
    End Sub


    ''' <summary>
    ''' Rebuilds FavoriteProxiesItems and FoundedProxiesItems from disk and pushes the found list
    ''' into the grid. When filePath names an existing file it is read instead of the default list.
    ''' Favorites are loaded first so each found proxy can be flagged from FavoriteProxiesHashSet.
    ''' Then favorites that no longer appear in the found list are dropped.
    ''' </summary>
    Private Sub LoadWorkingProxies(Optional filePath As String = "")

        Me.Cursor = Cursors.WaitCursor

        Try
            ' Both sets are emptied up front because the loops below use them to skip duplicate
            ' FullAddress values.
            FoundedProxiesHashSet.Clear()
            FavoriteProxiesHashSet.Clear()

            Dim xmlIn As String = ""

            ' An empty or missing path falls back to the parameterless XMLiDeSifrele overload.
            If Not String.IsNullOrEmpty(filePath) AndAlso IO.File.Exists(filePath) Then
                xmlIn = ProxyFileHelperClass.XMLiDeSifrele(filePath)
            Else
                xmlIn = ProxyFileHelperClass.XMLiDeSifrele()
            End If

            ' A failure while reading the favorites is swallowed, so the found list still loads.
            ' Without a favorites file, FavoriteProxiesItems keeps whatever instance it held
            ' before.
            Try
                Dim xmlInFav As String = ""

                If Not String.IsNullOrEmpty(ProxyFileHelperClass.FavProxyPath) AndAlso IO.File.Exists(ProxyFileHelperClass.FavProxyPath) Then
                    xmlInFav = ProxyFileHelperClass.XMLiDeSifrele(ProxyFileHelperClass.FavProxyPath)
                    Dim FavProxies = MM.XMLx.DeserializeFromXMLString(Of ProxyItemsClass)(xmlInFav)

                    FavoriteProxiesItems = New ProxyItemsClass
                    FavoriteProxiesItems.ProxiesItems = New List(Of ProxyItem)

                    ' The first entry with a given FullAddress wins, and later duplicates are
                    ' skipped.
                    For Each p In FavProxies.ProxiesItems
                        If FavoriteProxiesHashSet.Contains(p.FullAddress) Then
                            Continue For
                        Else
                            p.isFavorites = True
                            FavoriteProxiesHashSet.Add(p.FullAddress)
                            FavoriteProxiesItems.ProxiesItems.Add(p)
                        End If
                    Next
                End If
            Catch ex As Exception
            End Try

            Try
                ' Guarantees a non-null favorites list so the pruning below and Add2Favorites can
                ' use it.
                If FavoriteProxiesItems Is Nothing Then FavoriteProxiesItems = New ProxyItemsClass
                If FavoriteProxiesItems.ProxiesItems Is Nothing Then FavoriteProxiesItems.ProxiesItems = New List(Of ProxyItem)
            Catch ex As Exception
            End Try
            Dim words = MM.XMLx.DeserializeFromXMLString(Of ProxyItemsClass)(xmlIn)
            FoundedProxiesItems = New ProxyItemsClass
            FoundedProxiesItems.ProxiesItems = New List(Of ProxyItem)
            ' The version is carried over so that btnRestore_Click can compare it with a file
            ' being restored.
            FoundedProxiesItems.Version = words.Version

            For Each p In words.ProxiesItems
                If FoundedProxiesHashSet.Contains(p.FullAddress) Then
                    Continue For
                Else
                    ' Proxies judged useless are never added, so loading also drops them from the
                    ' list that the next save writes.
                    If isProxyUseless(p) Then Continue For

                    p.isFavorites = FavoriteProxiesHashSet.Contains(p.FullAddress)
                    FoundedProxiesHashSet.Add(p.FullAddress)
                    FoundedProxiesItems.ProxiesItems.Add(p)
                End If
            Next
            Try
                ' Keeps only favorites whose FullAddress is in the found list, then rebuilds the
                ' set from what remains so the two stay in step.
                FavoriteProxiesItems.ProxiesItems.RemoveAll(Function(p) Not FoundedProxiesHashSet.Contains(p.FullAddress))
                FavoriteProxiesHashSet.Clear()
                For Each p In FavoriteProxiesItems.ProxiesItems
                    FavoriteProxiesHashSet.Add(p.FullAddress)
                Next
            Catch ex As Exception
            End Try

            Add2DataGrid(FoundedProxiesItems.ProxiesItems, False, False, False)

        Catch ex As Exception
            ' After any failure FoundedProxiesItems and its list are still created, so later Add,
            ' Remove and save calls have a list to work on.
            Try
                If FoundedProxiesItems Is Nothing Then FoundedProxiesItems = New ProxyItemsClass
                If FoundedProxiesItems.ProxiesItems Is Nothing Then FoundedProxiesItems.ProxiesItems = New List(Of ProxyItem)
            Catch
            End Try
        Finally
            Try
                If FoundedProxiesItems Is Nothing Then FoundedProxiesItems = New ProxyItemsClass
                If FoundedProxiesItems.ProxiesItems Is Nothing Then FoundedProxiesItems.ProxiesItems = New List(Of ProxyItem)
            Catch
            End Try
        End Try
        ' The freshly loaded state counts as saved, and enDisButtons refreshes the buttons from
        ' that.
        isDirty = False
        enDisButtons()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Reads the first line of the file as a Long. A missing file, an empty file or non-numeric
    ''' text returns Nothing, which is 0 for a Long.
    ''' </summary>
    Private Function ProxyListVersionReadFromFile(path As String) As Long
        Try
            Return CLng(IO.File.ReadAllLines(path)(0))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Writes only the number, which is the first line ProxyListVersionReadFromFile expects. Write
    ''' errors are ignored.
    ''' </summary>
    Private Sub ProxyListVersionWrite2File(path As String, ver As Long)
        Try
            IO.File.WriteAllText(path, ver.ToString)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Clears the favorite flag on each given proxy that is a favorite, removes it from the
    ''' favorites list and set, and saves once at the end if anything changed.
    ''' </summary>
    Private Sub RemoveFromFavorites(prxList As List(Of ProxyItem))
        On Error Resume Next

        Dim isDirty_ As Boolean

        For Each p In prxList
            If FavoriteProxiesHashSet.Contains(p.FullAddress) Then
                p.isFavorites = False
                FavoriteProxiesItems.ProxiesItems.Remove(p)
                FavoriteProxiesHashSet.Remove(p.FullAddress)
                isDirty_ = True
            End If
        Next

        If isDirty_ Then SaveFavProxies()
    End Sub

    ''' <summary>
    ''' Same as the list overload for one proxy. A proxy that is not a favorite causes no save.
    ''' </summary>
    Private Sub RemoveFromFavorites(p As ProxyItem)
        On Error Resume Next

        Dim isDirty_ As Boolean

        If FavoriteProxiesHashSet.Contains(p.FullAddress) Then
            p.isFavorites = False
            FavoriteProxiesItems.ProxiesItems.Remove(p)
            FavoriteProxiesHashSet.Remove(p.FullAddress)
            isDirty_ = True
        End If

        If isDirty_ Then SaveFavProxies()
    End Sub

    ''' <summary>
    ''' A proxy is useless when it is not working, has been checked at least 10 times and its Uptime
    ''' is below 30. For example, isWorking 0 with 8 failures, 2 successes and Uptime 25 gives 10
    ''' checks and returns True, while the same proxy with 9 checks is kept. Nothing counts as
    ''' useless.
    ''' </summary>
    Private Function isProxyUseless(p As ProxyItem) As Boolean
        Try
            If p Is Nothing Then Return True

            Dim ChecksCount = p.CheckingFailedCount + p.CheckingSuccessCount
            If p.isWorking < 1 AndAlso ChecksCount >= 10 AndAlso (p.Uptime) < 30 Then
                Return True
            End If

            Return False
        Catch
        End Try
    End Function


    ''' <summary>
    ''' Deletes every useless proxy currently in the grid's item list from the favorites, the found
    ''' list and the grid, then saves and refreshes the country combo if anything was removed from
    ''' the found list.
    ''' </summary>
    Private Sub deleteUselessProxies()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        Dim uselessProxiesList As List(Of ProxyItem) = New List(Of ProxyItem)
        ' The second list holds the same items and is the one handed to the grid removal.
        Dim uselessProxiesListGrid As List(Of ProxyItem) = New List(Of ProxyItem)

        For Each p In VirtualSuperGridX1._VirtualItemList
            If p IsNot Nothing Then
                If isProxyUseless(p) Then
                    uselessProxiesList.Add(p)
                    uselessProxiesListGrid.Add(p)
                End If
            End If
        Next

        ' Favorites are removed first so SaveFavProxies writes the reduced favorites before the
        ' found list is saved.
        RemoveFromFavorites(uselessProxiesList)

        For Each p In uselessProxiesList
            If FoundedProxiesHashSet.Contains(p.FullAddress) Then
                FoundedProxiesHashSet.Remove(p.FullAddress)
                FoundedProxiesItems.ProxiesItems.Remove(p)
                isDirty = True
            End If
        Next

        ' The grid's own item list is updated separately from FoundedProxiesItems, and Invalidate
        ' repaints the remaining rows.
        VirtualSuperGridX1._RemoveVirtualItems(uselessProxiesListGrid)
        VirtualSuperGridX1.Invalidate()

        If isDirty Then
            SaveWorkingProxies()
            UpdateComboCountry()
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub deleteDownProxies()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor

        Dim deadProxiesList As List(Of ProxyItem) = New List(Of ProxyItem)
        Dim deadProxiesListGrid As List(Of ProxyItem) = New List(Of ProxyItem)

        For Each p In VirtualSuperGridX1._VirtualItemList
            If p IsNot Nothing Then
                Dim ChecksCount As Integer = p.CheckingFailedCount + p.CheckingSuccessCount
                ' Only proxies checked at least once are removed when either isWorking or
                ' isServerUP is below 1. For example, 0 checks leaves a proxy in place even if
                ' both flags are 0, while 1 failed check with isServerUP 1 and isWorking 0 removes
                ' it.
                If ChecksCount > 0 AndAlso (p.isWorking < 1 Or p.isServerUP < 1) Then
                    deadProxiesList.Add(p)
                    deadProxiesListGrid.Add(p)
                End If
            End If
        Next
        RemoveFromFavorites(deadProxiesList)
        For Each p In deadProxiesList
            If FoundedProxiesHashSet.Contains(p.FullAddress) Then
                FoundedProxiesHashSet.Remove(p.FullAddress)
                FoundedProxiesItems.ProxiesItems.Remove(p)
                isDirty = True
            End If
        Next
        VirtualSuperGridX1._RemoveVirtualItems(deadProxiesListGrid)
        VirtualSuperGridX1.Invalidate()

        If isDirty Then
            SaveWorkingProxies()
            UpdateComboCountry()
        End If

        Me.Cursor = Cursors.Default
        InvalidateList()
    End Sub

    ''' <summary>
    ''' Removes the selected rows' proxies from favorites, the found list and the grid. It then
    ''' selects the row above the first selected one so the cursor stays near the deleted block.
    ''' </summary>
    Private Sub deleteSelectedProxies()
        On Error Resume Next

        Dim prxLST As List(Of ProxyItem) = New List(Of ProxyItem)

        Dim GoTorow As DevComponents.DotNetBar.SuperGrid.GridRow = Nothing

        For Each sGridRow As DevComponents.DotNetBar.SuperGrid.GridRow In VirtualSuperGridX1.PrimaryGrid.SelectedRows
            ' Row indexes map directly into _VirtualItemList, and a null entry there is skipped.
            Dim proxyX = VirtualSuperGridX1._VirtualItemList(sGridRow.Index)
            If proxyX Is Nothing Then
                Continue For
            End If
            If GoTorow Is Nothing Then
                ' Only the first selected row that has an item sets GoTorow. A selection starting
                ' at index 0 leaves it Nothing, so nothing is reselected afterwards.
                If sGridRow.Index > 0 Then
                    GoTorow = VirtualSuperGridX1.PrimaryGrid.VirtualRows(sGridRow.Index - 1)
                End If
            End If
            prxLST.Add(proxyX)
        Next

        RemoveFromFavorites(prxLST)

        For Each p In prxLST
            If FoundedProxiesHashSet.Contains(p.FullAddress) Then
                FoundedProxiesHashSet.Remove(p.FullAddress)
                FoundedProxiesItems.ProxiesItems.Remove(p)
                isDirty = True
            End If
        Next

        VirtualSuperGridX1._RemoveVirtualItems(prxLST)

        If GoTorow IsNot Nothing Then
            GoTorow.EnsureVisible(True)
            GoTorow.IsSelected = True
        End If

        ' isDirty is a shared field and may already be True from earlier edits, in which case the
        ' list is saved even if nothing matched here.
        If isDirty Then
            SaveWorkingProxies()
            UpdateComboCountry()
        End If
        InvalidateList()
    End Sub

    ''' <summary>
    ''' Gathers the non-null items behind the selected rows and hands them to RemoveFromFavorites,
    ''' which saves only if one of them was a favorite.
    ''' </summary>
    Private Sub removeSelectedProxiesFromFavorites()
        On Error Resume Next

        Dim prxLST As List(Of ProxyItem) = New List(Of ProxyItem)

        For Each sGridRow As DevComponents.DotNetBar.SuperGrid.GridRow In VirtualSuperGridX1.PrimaryGrid.SelectedRows
            Dim proxyX = VirtualSuperGridX1._VirtualItemList(sGridRow.Index)
            If proxyX Is Nothing Then
                Continue For
            End If

            prxLST.Add(proxyX)
        Next
        RemoveFromFavorites(prxLST)
    End Sub

    ''' <summary>
    ''' Gathers the items behind the selected rows the same way and marks them as favorites.
    ''' </summary>
    Private Sub AddSelectedProxies2Favorites()
        On Error Resume Next

        Dim prxLST As List(Of ProxyItem) = New List(Of ProxyItem)

        For Each sGridRow As DevComponents.DotNetBar.SuperGrid.GridRow In VirtualSuperGridX1.PrimaryGrid.SelectedRows
            Dim proxyX = VirtualSuperGridX1._VirtualItemList(sGridRow.Index)
            If proxyX Is Nothing Then
                Continue For
            End If

            prxLST.Add(proxyX)
        Next
        Add2Favorites(prxLST)
    End Sub

    ''' <summary>
    ''' Adds each proxy whose FullAddress is not yet in FavoriteProxiesHashSet and sets its flag.
    ''' The favorites file is saved once at the end, only when at least one was added.
    ''' </summary>
    Private Sub Add2Favorites(prxList As List(Of ProxyItem))
        On Error Resume Next

        Dim isDirty_ As Boolean

        For Each p In prxList
            If Not FavoriteProxiesHashSet.Contains(p.FullAddress) Then
                p.isFavorites = True
                FavoriteProxiesItems.ProxiesItems.Add(p)
                FavoriteProxiesHashSet.Add(p.FullAddress)
                isDirty_ = True
            End If
        Next

        If isDirty_ Then SaveFavProxies()
    End Sub


    ''' <summary>
    ''' Single-item form of Add2Favorites. An existing favorite causes no save.
    ''' </summary>
    Private Sub Add2Favorites(p As ProxyItem)
        On Error Resume Next

        Dim isDirty_ As Boolean

        If Not FavoriteProxiesHashSet.Contains(p.FullAddress) Then
            p.isFavorites = True
            FavoriteProxiesItems.ProxiesItems.Add(p)
            FavoriteProxiesHashSet.Add(p.FullAddress)
            isDirty_ = True
        End If

        If isDirty_ Then SaveFavProxies()
    End Sub


    ''' <summary>
    ''' Writes the favorites list to FavProxyPath and shows a write failure as an error toast. The
    ''' grid is invalidated afterwards so the favorite icons repaint.
    ''' </summary>
    Private Sub SaveFavProxies()
        Try
            ProxyFileHelperClass.XMLiSifrele(FavoriteProxiesItems, ProxyFileHelperClass.FavProxyPath)
        Catch ex As Exception
            ShowToast(FormatToastMessage(ex.Message, Color.DarkRed, "+3", "courier new"), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BottomCenter)
        End Try
        VirtualSuperGridX1.Invalidate()
    End Sub

    ''' <summary>
    ''' Writes FoundedProxiesItems through ProxyFileHelperClass and reports failures in a toast.
    ''' </summary>
    Private Sub SaveWorkingProxies()
        Try
            ProxyFileHelperClass.XMLiSifrele(FoundedProxiesItems, False)
        Catch ex As Exception
            ShowToast(FormatToastMessage(ex.Message, Color.DarkRed, "+3", "courier new"), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BottomCenter)
        End Try
        ' isDirty is cleared after the attempt whether or not the write succeeded.
        isDirty = False
    End Sub

    ''' <summary>
    ''' Writes the found list to the chosen backup path. Errors are swallowed, so a failed backup
    ''' gives no message.
    ''' </summary>
    Private Sub BackupProxies(BackUpPath As String)
        Try
            ProxyFileHelperClass.XMLiSifrele(FoundedProxiesItems, BackUpPath)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs)
        On Error Resume Next

        Using SaveFileDialog1 As New SaveFileDialog()
            SaveFileDialog1.RestoreDirectory = True
            SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            SaveFileDialog1.Filter = "*.gz|*.gz"
            SaveFileDialog1.OverwritePrompt = True
            ' The suggested name is built from the current date and time followed by "-ProxyList",
            ' and the dialog's .gz filter supplies the extension.
            SaveFileDialog1.FileName = MM.GF.GetFilename4CurrentDateTime(False) & "-ProxyList"
            If SaveFileDialog1.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            BackupProxies(SaveFileDialog1.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Restores the found list from a user-chosen file. The file is first deserialized to check
    ''' that it holds at least one proxy, and the user must confirm before an older version is
    ''' loaded. The file is then loaded through LoadWorkingProxies and written back through
    ''' SaveWorkingProxies.
    ''' </summary>
    Private Sub btnRestore_Click(sender As Object, e As EventArgs)
        Dim defaultFileToRestore As String = ""
        Try

            Dim FileToRestoreFromStr As String = ""
            Using OpF As New OpenFileDialog()
                OpF.RestoreDirectory = True
                OpF.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                OpF.Filter = "*.gz|*.gz"
                If OpF.ShowDialog(Me) = DialogResult.OK Then
                    FileToRestoreFromStr = OpF.FileName
                Else
                    Exit Sub
                End If
            End Using

            defaultFileToRestore = ProxyFileHelperClass.GetDefaultProxyListPath()

            Dim xmlInRestore As String = ""
            xmlInRestore = ProxyFileHelperClass.XMLiDeSifrele(FileToRestoreFromStr)

            Dim thisIsValidProxyFile = MM.XMLx.DeserializeFromXMLString(Of ProxyItemsClass)(xmlInRestore)
            ' A null result, a null list or an empty list all raise the same localized error,
            ' which the Catch below shows as a toast.
            If thisIsValidProxyFile Is Nothing Then Throw New Exception(Localization.GetLocalString("Invalid Proxy File", ResName, Nothing))
            If thisIsValidProxyFile.ProxiesItems Is Nothing Then Throw New Exception(Localization.GetLocalString("Invalid Proxy File", ResName, Nothing))
            If thisIsValidProxyFile.ProxiesItems.Count < 1 Then Throw New Exception(Localization.GetLocalString("Invalid Proxy File", ResName, Nothing))

            ' The version is only compared, not checked for equality, so a file with the same or a
            ' newer version loads without asking.
            If FoundedProxiesItems.Version > thisIsValidProxyFile.Version Then
                If MessageBox.Show(Me, Localization.GetLocalString("You are trying to load OLD proxy list. Continue anyway?", ResName, Nothing), MeFriendlyName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            End If

            ' LoadWorkingProxies reads the chosen file a second time, and SaveWorkingProxies then
            ' writes the result back through ProxyFileHelperClass.
            LoadWorkingProxies(FileToRestoreFromStr)
            SaveWorkingProxies()
            ShowToast(FormatToastMessage(Localization.GetLocalString("Proxy list has been restored", ResName, Nothing), Color.Empty, "+2", "courier new"), AlertCustom.msgTypeEnum.MsgInfo, True, 5, LocationNew.BottomCenter)
        Catch ex As Exception
            Try
                ' If the default list file is gone but a ".old" copy of it exists, the copy is
                ' moved back into place before the error is shown.
                If Not IO.File.Exists(defaultFileToRestore) Then
                    If (IO.File.Exists(defaultFileToRestore & ".old")) Then
                        IO.File.Move(defaultFileToRestore & ".old", defaultFileToRestore)
                    End If
                End If
                defaultFileToRestore = ProxyFileHelperClass.GetDefaultProxyListPath()
            Catch
            End Try
            ShowToast(FormatToastMessage(ex.Message, Color.DarkRed, "+3", "courier new"), AlertCustom.msgTypeEnum.MsgError, True, 10, LocationNew.BottomCenter)
        End Try
    End Sub

End Class 'Partial Class ProxyTesterOcx
