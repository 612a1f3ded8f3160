' Builds and drives the virtual grid that lists proxy items, along with the helpers around it:
' adding a check URL, layout, parallel-job warnings and row selection. initSuperGrid puts the
' primary panel in virtual mode and adds the columns. The grid then asks for each visible row
' through LoadVirtualRow, which reads the ProxyItem at that position in
' VirtualSuperGridX1._VirtualItemList. A header click re-sorts FoundedProxiesItems.ProxiesItems
' and passes it back through Add2DataGrid, so the list order is the display order. Selection,
' row-added and row-deleted events all refresh the buttons through enDisButtons. Changes to the
' parallel job count reach CheckRequirements only after initParallelJobs has hooked the event and
' the control reports it is loaded.
#Region " Imports "


Imports System.Net
Imports System.Security.Permissions
Imports System.ComponentModel.Design
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.SuperGrid


#End Region

#Region " ProxyTesterOcx "


Partial Public Class ProxyTesterOcx
    Inherits MyOcxBase

#Region "Parallel..."

#End Region

    ''' <summary>
    ''' Asks the user for a URL to test proxies against and adds its home page to the combo tree
    ''' that raised the event; the input box prompt lists example forms the user may type.
    ''' </summary>
    Private Sub ComboTreeX1_AddItemRequested(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim xComboTree As ComboTreeX = TryCast(sender, ComboTreeX)
        If xComboTree Is Nothing Then Exit Sub
        Dim wMsg As String = MM.Localization.GetLocalString("Add URL to check Proxies", ResName, Nothing)
        Dim newStrList As String = InputBox(wMsg & (vbCrLf & "google.com" & vbCrLf & "https://google.com" & vbCrLf & "https://www.google.com"), wMsg)
        ' A cancelled or empty input box returns an empty string, so nothing is added.
        If String.IsNullOrEmpty(newStrList) Then Exit Sub
        If Not newStrList.ToLowerInvariant().StartsWith("http") Then newStrList = "https://" & newStrList
        If Not MM.GF.IsWellFormedUriString(newStrList) Then Exit Sub
        ' The case-insensitive substring check rejects this host even inside a longer URL, and
        ' shows a red alert instead of adding it.
        If newStrList.ToLowerInvariant().Contains("dortedor") Then
            wMsg = MM.Localization.GetLocalString("Please enter URL other than 'dortedor.com'", ResName, Nothing)
            ToFontHtml(wMsg, Color.DarkRed, "+3", "courier new").AlertMe(AlertCustom.msgTypeEnum.MsgExclamation, True, 5, LocationNew.BottomCenter)
            Exit Sub
        End If
        ' Only the home page taken from the URL is stored, not the full path the user typed.
        xComboTree.AddItem(MM.GF.GetHomePageFromURL(newStrList))
    End Sub


    ''' <summary>
    ''' Returns early when there is no parent form or the parent is minimized; no other step follows
    ''' that check.
    ''' </summary>
    Private Sub ProxyTesterOcx_Resize(sender As Object, e As EventArgs)
        On Error Resume Next
        If Me.ParentForm Is Nothing OrElse Me.ParentForm.WindowState = FormWindowState.Minimized Then Exit Sub
    End Sub

    ''' <summary>
    ''' Lays the grid out between the toolbar and the LAN settings button; the sizing is queued with
    ''' BeginInvoke so it runs on the UI thread after the current message.
    ''' </summary>
    Private Sub ProxyTesterOcxResize()
        Try
            ' BeginInvoke needs a window handle, so the call is skipped until the handle exists.
            If Not Me.IsHandleCreated Then Exit Sub
            Me.BeginInvoke(Sub()
                               Try
                                   VirtualSuperGridX1.Left = 0
                                   VirtualSuperGridX1.Top = (Bar2.Top + Bar2.Height)
                                   VirtualSuperGridX1.Width = Bar2.Width
                                   ' The height reaches down to the top of btnOpenLANSettings and
                                   ' leaves a 3-pixel gap, so the grid never covers that button.
                                   VirtualSuperGridX1.Height = (btnOpenLANSettings.Top - VirtualSuperGridX1.Top) - 3
                               Catch ex As Exception
                               End Try
                           End Sub)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates the parallel-jobs controller bound to comboParallelJobs and subscribes to its
    ''' count-change event; CheckRequirements reads ParallelJobsClass_, so this must run before any
    ''' count change is handled.
    ''' </summary>
    Private Sub initParallelJobs()
        On Error Resume Next
        ParallelJobsClass_ = New MM.ParallelJobsClass(Me, comboParallelJobs, "proxytester", 40, 5, 20, HWI.BagisYapmisMi(False))
        AddHandler ParallelJobsClass_.JubCountHasChanged, AddressOf ParallelJobsClass_JubCountHasChanged
    End Sub

    Private Sub ParallelJobsClass_JubCountHasChanged(sender As Object, e As EventArgs)
        On Error Resume Next
        ' Ignores count changes raised while the control is still loading, so the warning cannot
        ' appear during startup.
        If Not Me.isMeLoaded Then Exit Sub
        CheckRequirements()
    End Sub

    ''' <summary>
    ''' Warns about possible port exhaustion only when more than 15 parallel jobs are set and the
    ''' TCP_MAXUSERPORT requirement reports itself unavailable; at 15 or fewer jobs nothing is
    ''' shown.
    ''' </summary>
    Private Sub CheckRequirements()
        On Error Resume Next
        If ParallelJobsClass_.PARALLEL_JOB_COUNT > 15 Then
            If Not Requirements.TCP_MAXUSERPORT.Available Then
                Dim warningText As String = ""
                ' The warning is built as HTML in Turkish or English depending on the culture;
                ' both versions carry the same netsh command in bold.
                If IsTurkishCulture() Then
                    warningText = warningText & ToBoldHtml("UYARI: ")
                    warningText = warningText & "<br/>"
                    warningText = warningText & "Çok sayıda eş zamanlı proxy test sebebiyle <b>Port Tükenme</b> problemi oluşabilir ve geri kalan testler başarısız olur. "
                    warningText = warningText & "<br/>"
                    warningText = warningText & "<br/>"
                    warningText = warningText & ToBoldHtml("ÇÖZÜM")
                    warningText = warningText & "<br/>"
                    warningText = warningText & "<br/>"
                    warningText = warningText & "- CMD admin olarak çalıştırın"
                    warningText = warningText & "<br/>"
                    warningText = warningText & "- Aşağıdaki NETSH komutunu CMD ekranına yapıştırıp ENTER basın"
                    warningText = warningText & "<br/>"
                    warningText = warningText & "<br/>"
                    warningText = warningText & ToBoldHtml("netsh int ipv4 set dynamicport tcp start=1025 num=64000")
                Else
                    warningText = warningText & ToBoldHtml("WARNING: ")
                    warningText = warningText & "<br/>"
                    warningText = warningText & "You might encounter <b>Port Exhaustion</b> problem because of too many parallel proxy test. "
                    warningText = warningText & "<br/>"
                    warningText = warningText & "<br/>"
                    warningText = warningText & ToBoldHtml("SOLUTION")
                    warningText = warningText & "<br/>"
                    warningText = warningText & "<br/>"
                    warningText = warningText & "- Run CMD as an administrator"
                    warningText = warningText & "<br/>"
                    warningText = warningText & "- Execute below NETSH command (copy, paste, and hit enter)"
                    warningText = warningText & "<br/>"
                    warningText = warningText & "<br/>"
                    warningText = warningText & ToBoldHtml("netsh int ipv4 set dynamicport tcp start=1025 num=64000")
                End If
                ' The alert is shown in the bottom-right corner; unlike the URL alert above, it
                ' passes False as its second argument.
                ToFontHtml(warningText, Color.Empty, "+2").AlertMe(AlertCustom.msgTypeEnum.MsgExclamation, False, 10, LocationNew.BotomRight)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Configures the primary panel for virtual mode and rebuilds every column; the order of the
    ''' columns added here is the cell index that LoadVirtualRow and RowClick depend on.
    ''' </summary>
    Private Sub initSuperGrid()

        Dim gPanel As GridPanel = VirtualSuperGridX1.PrimaryGrid
        With gPanel
            ' In virtual mode the grid keeps no row data of its own and raises LoadVirtualRow for
            ' each row it needs to draw.
            .VirtualMode = True

            .AllowRowHeaderResize = False
            .AllowRowResize = False
            .RowHeaderWidth = 12
            .CheckBoxes = False
            .ShowRowGridIndex = False
            .ShowRowHeaders = True
            .SortLevel = CType(1, DevComponents.DotNetBar.SuperGrid.SortLevel)
            .TopLeftHeaderSelectBehavior = CType(3, DevComponents.DotNetBar.SuperGrid.TopLeftHeaderSelectBehavior)
            .SelectionGranularity = CType(1, DevComponents.DotNetBar.SuperGrid.SelectionGranularity)

            ' The header, title and caption rows are hidden, so their placeholder texts are never
            ' shown; only the footer is visible.
            .Header.Visible = False
            DirectCast(.Header, DevComponents.DotNetBar.SuperGrid.GridTextRow).Text = "" _
                & "(Header) <div align=""vcenter"">" _
                & "Make sure operator is a <b><font color=""#ED1C24"">SAFE DISTANCE</font> </b>away from the machine power panel before starting machine." _
                & "</div>"


            .Footer.Visible = True
            DirectCast(.Footer, DevComponents.DotNetBar.SuperGrid.GridTextRow).Text = "Footer"

            .Title.Visible = False
            DirectCast(.Title, DevComponents.DotNetBar.SuperGrid.GridTextRow).Text = "Title"

            .Caption.Visible = False
            DirectCast(.Caption, DevComponents.DotNetBar.SuperGrid.GridTextRow).Text = "Caption"

            .ColumnAutoSizeMode = CType(5, DevComponents.DotNetBar.SuperGrid.ColumnAutoSizeMode)

            .EnsureVisibleAfterSort = True

            .EnableColumnFiltering = True
            .FilterLevel = CType(1, DevComponents.DotNetBar.SuperGrid.FilterLevel)

        End With

        ' Clearing the columns first means a second call rebuilds the set instead of adding
        ' duplicates.
        VirtualSuperGridX1.PrimaryGrid.Columns.Clear()
        VirtualSuperGridX1.Font = Me.Font

        ' Each entry pairs a column name with its header text; when isTRR is set the headers are
        ' in Turkish, otherwise in English, and the names and their order are the same in both
        ' branches.
        Dim ColumnsToBeAdded As New List(Of String())
        If isTRR Then
            ColumnsToBeAdded.Add({"col_isFavorites", ""})
            ColumnsToBeAdded.Add({"col_IPaddress", "Proxy IP:Port"})
            ColumnsToBeAdded.Add({"col_Anonymity", ""})
            ColumnsToBeAdded.Add({"col_ProxyType", "Proxy Türü"})
            ColumnsToBeAdded.Add({"col_Flag", ""})
            ColumnsToBeAdded.Add({"col_Country", "Ülke"})
            ColumnsToBeAdded.Add({"col_CheckingFailedCount", "Kapalıydı"})
            ColumnsToBeAdded.Add({"col_CheckingSuccessCount", "Açıktı"})
            ColumnsToBeAdded.Add({"col_isServerUP", "Açık?"})
            ColumnsToBeAdded.Add({"col_isWorking", "OK?"})
        Else
            ColumnsToBeAdded.Add({"col_isFavorites", ""})
            ColumnsToBeAdded.Add({"col_IPaddress", "Proxy IP:Port"})
            ColumnsToBeAdded.Add({"col_Anonymity", ""})
            ColumnsToBeAdded.Add({"col_ProxyType", "Proxy Type"})
            ColumnsToBeAdded.Add({"col_Flag", ""})
            ColumnsToBeAdded.Add({"col_Country", "Country"})
            ColumnsToBeAdded.Add({"col_CheckingFailedCount", "Down C."})
            ColumnsToBeAdded.Add({"col_CheckingSuccessCount", "UP Count"})
            ColumnsToBeAdded.Add({"col_isServerUP", "UP?"})
            ColumnsToBeAdded.Add({"col_isWorking", "OK?"})
        End If


        ' Every column starts read-only with a label editor and a 50-pixel minimum width; the
        ' lines below override these per column by name.
        For i As Integer = 0 To ColumnsToBeAdded.Count - 1
            Dim ItemArr As String() = ColumnsToBeAdded.Item(i)
            Dim bc As New DevComponents.DotNetBar.SuperGrid.GridColumn
            With bc
                .Name = ItemArr(0)
                .HeaderText = ItemArr(1)
                .ReadOnly = True
                .MinimumWidth = 50
                .ColumnSortMode = CType(0, ColumnSortMode)
                .EditorType = GetType(GridLabelEditControl)
                .AutoSizeMode = CType(5, ColumnAutoSizeMode)
                VirtualSuperGridX1.PrimaryGrid.Columns.Add(bc)
            End With
        Next

        ' Favorites, anonymity, flag, server-up and working columns show images, so they get the
        ' image editor and resize mode 0.
        With VirtualSuperGridX1.PrimaryGrid.Columns("col_isFavorites")
            .EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridImageEditControl)
            .ResizeMode = CType(0, ColumnResizeMode)
        End With


        With VirtualSuperGridX1.PrimaryGrid.Columns("col_Anonymity")
            .EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridImageEditControl)
            .ResizeMode = CType(0, ColumnResizeMode)
        End With

        With VirtualSuperGridX1.PrimaryGrid.Columns("col_Flag")
            .EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridImageEditControl)
            .ResizeMode = CType(0, ColumnResizeMode)
        End With

        With VirtualSuperGridX1.PrimaryGrid.Columns("col_isServerUP")
            .EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridImageEditControl)
            .ResizeMode = CType(0, ColumnResizeMode)
        End With

        With VirtualSuperGridX1.PrimaryGrid.Columns("col_isWorking")
            .EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridImageEditControl)
            .ResizeMode = CType(0, ColumnResizeMode)
        End With

        With VirtualSuperGridX1.PrimaryGrid.Columns("col_Country")
            .EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridLabelEditControl)
        End With

        ' Both count columns share alignment 7 and are later fixed at 28 pixels wide.
        With VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingFailedCount")
            .CellStyles.Default.Alignment = CType(7, DevComponents.DotNetBar.SuperGrid.Style.Alignment)
        End With

        With VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingSuccessCount")
            .CellStyles.Default.Alignment = CType(7, DevComponents.DotNetBar.SuperGrid.Style.Alignment)
        End With

        With VirtualSuperGridX1.PrimaryGrid.Columns("col_ProxyType")
            .EditorType = GetType(DevComponents.DotNetBar.SuperGrid.GridLabelEditControl)
            .ResizeMode = CType(0, ColumnResizeMode)
        End With
        VirtualSuperGridX1.PrimaryGrid.Columns("col_ProxyType").Visible = True

        ' These minimum widths replace the 50 pixels set in the loop, for example 18 for the
        ' favorites and flag icons and 140 for the IP:Port text.
        VirtualSuperGridX1.PrimaryGrid.Columns("col_isFavorites").MinimumWidth = 18
        VirtualSuperGridX1.PrimaryGrid.Columns("col_IPaddress").MinimumWidth = 140
        VirtualSuperGridX1.PrimaryGrid.Columns("col_Anonymity").MinimumWidth = 20
        VirtualSuperGridX1.PrimaryGrid.Columns("col_ProxyType").MinimumWidth = 50

        VirtualSuperGridX1.PrimaryGrid.Columns("col_Flag").MinimumWidth = 18
        VirtualSuperGridX1.PrimaryGrid.Columns("col_Country").MinimumWidth = 120

        VirtualSuperGridX1.PrimaryGrid.Columns("col_isServerUP").MinimumWidth = 24
        VirtualSuperGridX1.PrimaryGrid.Columns("col_isWorking").MinimumWidth = 24
        VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingFailedCount").Width = 28
        VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingFailedCount").MinimumWidth = 28
        VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingFailedCount").ResizeMode = CType(0, ColumnResizeMode)
        VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingSuccessCount").Width = 28
        VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingSuccessCount").MinimumWidth = 28
        VirtualSuperGridX1.PrimaryGrid.Columns("col_CheckingSuccessCount").ResizeMode = CType(0, ColumnResizeMode)

        ' The server-up column is built but hidden, so its cell index still matches the column
        ' order.
        VirtualSuperGridX1.PrimaryGrid.Columns("col_isServerUP").Visible = False
        VirtualSuperGridX1.PrimaryGrid.Rows.Clear()

        ' The flag is set only after all columns exist, so code that checks it can rely on the
        ' full column set being in place.
        initSuperGridInited = True

    End Sub

    Private Sub VirtualSuperGridX1_SelectionChanged(sender As Object, e As GridEventArgs) Handles VirtualSuperGridX1.SelectionChanged
        enDisButtons()
    End Sub


    Private Sub VirtualSuperGridX1_RowAdded(sender As Object, e As GridRowAddedEventArgs) Handles VirtualSuperGridX1.RowAdded
        enDisButtons()
    End Sub

    Private Sub VirtualSuperGridX1_RowDeleted(sender As Object, e As GridRowDeletedEventArgs) Handles VirtualSuperGridX1.RowDeleted
        enDisButtons()
    End Sub

    ''' <summary>
    ''' Sorts the backing list when a header is clicked and reloads the grid; the flag column is
    ''' ignored.
    ''' </summary>
    Private Sub VirtualSuperGridX1_ColumnHeaderClick(sender As Object, e As GridColumnHeaderClickEventArgs) Handles VirtualSuperGridX1.ColumnHeaderClick
        On Error Resume Next
        Dim sortSelection As Boolean = False
        If String.Compare(e.GridColumn.Name, ColNames.col_Flag.ToString, True) = 0 Then Exit Sub
        ' Clicking the column that was sorted last toggles its Tag between "asc" and Nothing;
        ' clicking another column always starts ascending. For example, clicking Country gives
        ' ascending, clicking it again gives descending, and a third click gives ascending again.
        If Equals(VirtualSuperGridX1.Tag, e.GridColumn.Name) Then
            If CObj(e.GridColumn.Tag) Is Nothing Then
                e.GridColumn.Tag = "asc"
                sortSelection = True
            Else
                e.GridColumn.Tag = Nothing
                sortSelection = False
            End If
        Else
            e.GridColumn.Tag = "asc"
            sortSelection = True
        End If

        ' The grid's Tag remembers the last clicked column name, which the next click compares
        ' against.
        VirtualSuperGridX1.Tag = e.GridColumn.Name
        If e.GridColumn.Name.ToLower.Contains("uptime") Then
            ' The column name without its "col_" prefix is passed as the sort key; names that
            ' contain "uptime" go through SortByUptime instead of the general Sort.
            FoundedProxiesItems.ProxiesItems = ProxyItem.SortByUptime(FoundedProxiesItems.ProxiesItems, e.GridColumn.Name.Replace("col_", ""), sortSelection)
        Else
            FoundedProxiesItems.ProxiesItems = ProxyItem.Sort(FoundedProxiesItems.ProxiesItems, e.GridColumn.Name.Replace("col_", ""), sortSelection)
        End If
        ' The sorted list replaces FoundedProxiesItems.ProxiesItems before it is redrawn, so the
        ' virtual row positions follow the new order.
        Add2DataGrid(FoundedProxiesItems.ProxiesItems, False, False, True)
    End Sub

    ''' <summary>
    ''' A right-click opens the popup menu at the cursor, but only while the popup button is
    ''' enabled.
    ''' </summary>
    Private Sub VirtualSuperGridX1_MouseUp(sender As Object, e As MouseEventArgs) Handles VirtualSuperGridX1.MouseUp
        On Error Resume Next
        If Not btnPopupmenu.Enabled Then Exit Sub
        If e.Button = MouseButtons.Right Then
            btnPopupmenu.Popup(MousePosition)
        End If
    End Sub

    Private Sub VirtualSuperGridX1_Click(sender As Object, e As EventArgs) Handles VirtualSuperGridX1.Click

    End Sub

    Private Sub VirtualSuperGridX1_RowDoubleClick(sender As Object, e As GridRowDoubleClickEventArgs) Handles VirtualSuperGridX1.RowDoubleClick
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Copies the clicked proxy's address and port into the entry fields; the row index is checked
    ''' against the virtual list first so a stale row cannot read past its end.
    ''' </summary>
    Private Sub VirtualSuperGridX1_RowClick(sender As Object, e As GridRowClickEventArgs) Handles VirtualSuperGridX1.RowClick
        On Error Resume Next
        Dim selItem As ProxyItem = Nothing
        If e.GridRow.Index > -1 AndAlso e.GridRow.Index < VirtualSuperGridX1._VirtualItemList.Count Then
            selItem = VirtualSuperGridX1._VirtualItemList.Item(e.GridRow.Index)
        End If

        If selItem IsNot Nothing Then
            txtProxy.Text = selItem.IPaddress
            proxyPort.Value = selItem.Port
            ' Cells 2 and 4 are read by position, so they depend on the column order set in
            ' initSuperGrid.
            Dim AnonymityImage As Image = DirectCast(e.GridRow.GetCell(e.GridRow.Index, 2).Value, Image)
            Dim ProxyTypeImage As Image = DirectCast(e.GridRow.GetCell(e.GridRow.Index, 4).Value, Image)
            If AnonymityImage IsNot Nothing AndAlso ProxyTypeImage IsNot Nothing Then
                ' Both images are drawn side by side with a 5-pixel gap, and the second one is
                ' centred vertically. For example, a 16x16 image and a 20x12 image give a 41x21
                ' bitmap, with the second drawn at x 21, y (21-12)\2 = 4.
                Dim FinalWidth As Integer = AnonymityImage.Width + ProxyTypeImage.Width + 5
                Dim FinalHeight As Integer = Math.Max(AnonymityImage.Height, ProxyTypeImage.Height) + 5
                Dim bmp As New Bitmap(FinalWidth, FinalHeight)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.DrawImage(AnonymityImage, 0, 0)
                    g.DrawImage(ProxyTypeImage, New Point(AnonymityImage.Width + 5, (FinalHeight - ProxyTypeImage.Height) \ 2))
                End Using
            End If
            ' Builds the country and proxy-type texts in parentheses; the type text is the
            ' ProxyHelperClass.ProxyType enum name of the stored value.
            Dim extraInfo As String = String.Format(" ({0})", selItem.Country)
            Dim proxyType As String = String.Format(" ({0})", CType(selItem.ProxyType, ProxyHelperClass.ProxyType).ToString)
            If selItem.ProxyType > 1 Then

            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns the cached strikeout style with a light grey background, creating it on first use
    ''' from the grid's font at that moment; later font changes do not reach the cached style.
    ''' </summary>
    Private Function GetNoStyle() As DevComponents.DotNetBar.SuperGrid.Style.CellVisualStyle
        On Error Resume Next
        If NoStyle Is Nothing Then
            NoStyle = New DevComponents.DotNetBar.SuperGrid.Style.CellVisualStyle
            With VirtualSuperGridX1.Font
                NoStyle.Font = New Font(.Name, .Size, FontStyle.Strikeout)
            End With
            Dim cl As Color = System.Drawing.ColorTranslator.FromHtml("#f5f5f5")
            NoStyle.Background.Color1 = cl
            NoStyle.Background.Color2 = cl
        End If
        Return NoStyle
    End Function

    ''' <summary>
    ''' Returns the cached regular-font style, built once from the grid's font name and size.
    ''' </summary>
    Private Function GetYesStyle() As DevComponents.DotNetBar.SuperGrid.Style.CellVisualStyle
        On Error Resume Next
        If YesStyle Is Nothing Then
            YesStyle = New DevComponents.DotNetBar.SuperGrid.Style.CellVisualStyle
            YesStyle.Font = VirtualSuperGridX1.Font
            With VirtualSuperGridX1.Font
                YesStyle.Font = New Font(.Name, .Size, FontStyle.Regular)
            End With
        End If
        Return YesStyle
    End Function

    Private Sub SuperGridControl1LoadVirtualRow(sender As Object, e As GridVirtualRowEventArgs) Handles VirtualSuperGridX1.LoadVirtualRow
        ' Populate items that this row displays in this event handler based on the e.GridRow.RowIndex 
        On Error Resume Next
        ' Layout is suspended while the cells are filled, and every out-of-range path jumps to RL
        ' so it is resumed again.
        SuspendLayout()

        ' It translates current order to reversed order whereas user can
        ' sort column by clicking header
        Dim gr As GridRow = e.GridRow
        Dim gp As GridPanel = DirectCast(e, GridEventArgs).GridPanel


        Dim index As Integer = gr.Index
        If gp.SortColumns.Count > 0 Then
            Dim gcol As GridColumn = gp.SortColumns(0)

            If gcol.SortDirection = SortDirection.Descending Then
                ' When the first sort column is descending, rows are read from the end of the
                ' list. With 10 virtual rows, row 0 maps to item 9 and row 9 maps to item 0.
                index = gp.VirtualRowCount - gr.Index - 1
            End If
        End If

        ' An index outside the list leaves the row's cells unfilled instead of raising an error.
        If index > VirtualSuperGridX1._VirtualItemList.Count - 1 Then
            GoTo RL
        End If
        If index < 0 Then
            GoTo RL
        End If

        Dim vic As ProxyItem = VirtualSuperGridX1._VirtualItemList.Item(index)

        If vic Is Nothing Then Exit Sub

        With vic

            ' Each cell's value in a row is resolved lazily during the
            ' rendering, thus it enables you to quickly populate the
            ' grid with lots of records ready to be rendered without
            ' having cell values to be pre-populated ahead of the render.

            For col As Integer = 0 To VirtualSuperGridX1.PrimaryGrid.Columns.Count - 1

                Dim cell As GridCell = gr.Cells.Item(col)
                ' The column loop index is matched against the ColNames values, so each ColNames
                ' member must equal the position of its column in initSuperGrid; the favorites
                ' column has no case and keeps its current value.
                Select Case col
                    Case ColNames.col_IPaddress
                        cell.Value = String.Format("{0}:{1}", .IPaddress, .Port)
                    Case ColNames.col_Anonymity
                        cell.Value = .Anonymity
                    Case ColNames.col_ProxyType
                        cell.Value = .ProxyType
                    Case ColNames.col_Flag
                        cell.Value = Nothing
                    Case ColNames.col_Country
                        ' Only the text before the first comma of the country is shown, and it is
                        ' shortened through LimitTextLength with a limit of 16.
                        cell.Value = MM.GF.LimitTextLength(.Country.Split(","c)(0), 16)
                    Case ColNames.col_CheckingFailedCount
                        ' The counts are stored as strings, so the cell text matches the number as
                        ' written.
                        cell.Value = .CheckingFailedCount.ToString
                    Case ColNames.col_CheckingSuccessCount
                        cell.Value = .CheckingSuccessCount.ToString
                    Case ColNames.col_isServerUP
                        cell.Value = .isServerUP
                    Case ColNames.col_isWorking
                        cell.Value = .isWorking

                End Select
            Next


        End With

' Every path that filled the row, or gave up on an out-of-range index, comes through this label to
' resume layout.
RL:
        ResumeLayout(False)
    End Sub

    Private Sub VirtualSuperGridX1_PreRenderRow(sender As Object, e As GridPreRenderRowEventArgs) Handles VirtualSuperGridX1.PreRenderRow
        On Error Resume Next


    End Sub

    Private Sub VirtualSuperGridX1_PostRenderCell(sender As Object, e As GridPostRenderCellEventArgs) Handles VirtualSuperGridX1.PostRenderCell


    End Sub



End Class

#End Region
