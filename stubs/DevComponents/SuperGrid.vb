' Stands in for the DevComponents SuperGrid library: a virtual-mode grid built on DataGridView.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar.SuperGrid.Style
    Public Class Background
        Public Property Color1 As Color
        Public Property Color2 As Color
    End Class
    Public Class CellVisualStyle
        Public Property Alignment As Alignment
        Public Property AllowWrap As Tbool
        Public Property Background As New Background
        Public Property Font As Font
        Public Property TextColor As Color
    End Class
    Public Class CellVisualStyles
        Public Property [Default] As New CellVisualStyle
        Public Property Selected As New CellVisualStyle
        Public Property SelectedMouseOver As New CellVisualStyle
    End Class
    Public Class RowVisualStyle
        Public Property Background As New Background
    End Class
    Public Class RowVisualStyles
        Public Property Selected As New RowVisualStyle
        Public Property SelectedMouseOver As New RowVisualStyle
    End Class
    Public Class DefaultVisualStyles
        Public ReadOnly Property CellStyles As New CellVisualStyles
        Public ReadOnly Property RowStyles As New RowVisualStyles
    End Class
End Namespace

Namespace DevComponents.DotNetBar.SuperGrid
    Public Class GridEventArgs
        Inherits EventArgs
        Public Property GridPanel As GridPanel
    End Class
    Public Class GridRowEventArgs
        Inherits GridEventArgs
        Public Property GridRow As GridRow
    End Class
    Public Class GridVirtualRowEventArgs
        Inherits GridRowEventArgs
    End Class
    Public Class GridRowClickEventArgs
        Inherits GridRowEventArgs
    End Class
    Public Class GridRowDoubleClickEventArgs
        Inherits GridRowEventArgs
    End Class
    Public Class GridPreRenderRowEventArgs
        Inherits GridRowEventArgs
    End Class
    Public Class GridPostRenderRowEventArgs
        Inherits GridRowEventArgs
    End Class
    Public Class GridRowAddedEventArgs
        Inherits GridEventArgs
    End Class
    Public Class GridRowDeletedEventArgs
        Inherits GridEventArgs
    End Class
    Public Class GridColumnHeaderClickEventArgs
        Inherits GridEventArgs
        Public Property GridColumn As GridColumn
    End Class
    Public Class GridPreRenderCellEventArgs
        Inherits GridEventArgs
        Public Property GridCell As GridCell
    End Class
    Public Class GridPostRenderCellEventArgs
        Inherits GridPreRenderCellEventArgs
    End Class

    ''' <summary>Used only as a GridColumn.EditorType: the column shows images.</summary>
    Public Class GridImageEditControl
    End Class
    ''' <summary>Used only as a GridColumn.EditorType: the column shows text.</summary>
    Public Class GridLabelEditControl
    End Class

    Public Class FilterColorTable
        Public Property SysFunction As Color
    End Class

    Public Class GridElement
        Private _visible As Boolean = True
        Public Overridable Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
            End Set
        End Property
    End Class

    ''' <summary>A text line above (Caption, Title, Header) or below (Footer) the rows; it shows markup.</summary>
    Public Class GridTextRow
        Inherits GridElement
        Friend ReadOnly Label As New LabelX With {.Visible = False, .PaddingLeft = 4}
        Friend Sub New(dock As DockStyle)
            Label.Dock = dock : Label.Height = Label.Font.Height + 8
        End Sub
        Public Property Text As String
            Get
                Return Label.Text
            End Get
            Set(value As String)
                Label.Text = value
            End Set
        End Property
        Public Overrides Property Visible As Boolean
            Get
                Return Label.Visible
            End Get
            Set(value As Boolean)
                Label.Visible = value
            End Set
        End Property
    End Class

    Public Class GridColumn
        Inherits GridElement
        Friend ReadOnly Col As New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.Programmatic}
        Private _autoSize As ColumnAutoSizeMode, _resize As ColumnResizeMode
        Public Property Tag As Object
        Public Property EditorType As Type
        Public Property SortDirection As SortDirection
        Public Property ColumnSortMode As ColumnSortMode = ColumnSortMode.Single
        Public ReadOnly Property CellStyles As New Style.CellVisualStyles
        Public Property Name As String
            Get
                Return Col.Name
            End Get
            Set(value As String)
                Col.Name = value
            End Set
        End Property
        Public Property HeaderText As String
            Get
                Return Col.HeaderText
            End Get
            Set(value As String)
                Col.HeaderText = value
            End Set
        End Property
        Public Property [ReadOnly] As Boolean
            Get
                Return Col.ReadOnly
            End Get
            Set(value As Boolean)
                Col.ReadOnly = value
            End Set
        End Property
        Public Property MinimumWidth As Integer
            Get
                Return Col.MinimumWidth
            End Get
            Set(value As Integer)
                If Col.Width < value Then Col.Width = value
                Col.MinimumWidth = Math.Max(value, 2)
            End Set
        End Property
        Public Property Width As Integer
            Get
                Return Col.Width
            End Get
            Set(value As Integer)
                If value < Col.MinimumWidth Then Col.MinimumWidth = Math.Max(value, 2)
                Col.Width = Math.Max(value, 2)
            End Set
        End Property
        Public Overrides Property Visible As Boolean
            Get
                Return Col.Visible
            End Get
            Set(value As Boolean)
                Col.Visible = value
            End Set
        End Property
        ''' <summary>5 sizes the column to the displayed cells.</summary>
        Public Property AutoSizeMode As ColumnAutoSizeMode
            Get
                Return _autoSize
            End Get
            Set(value As ColumnAutoSizeMode)
                _autoSize = value
                Col.AutoSizeMode = {DataGridViewAutoSizeColumnMode.NotSet, DataGridViewAutoSizeColumnMode.None, DataGridViewAutoSizeColumnMode.AllCells, DataGridViewAutoSizeColumnMode.AllCellsExceptHeader,
                    DataGridViewAutoSizeColumnMode.ColumnHeader, DataGridViewAutoSizeColumnMode.DisplayedCells}(value)
            End Set
        End Property
        Public Property ResizeMode As ColumnResizeMode
            Get
                Return _resize
            End Get
            Set(value As ColumnResizeMode)
                _resize = value
                Col.Resizable = If(value = ColumnResizeMode.None, DataGridViewTriState.False, DataGridViewTriState.True)
            End Set
        End Property
    End Class

    Public Class GridColumnCollection
        Inherits ObjectModel.Collection(Of GridColumn)
        Private ReadOnly _panel As GridPanel
        Friend Sub New(panel As GridPanel)
            _panel = panel
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As GridColumn
            Get
                Return Me.FirstOrDefault(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Protected Overrides Sub InsertItem(index As Integer, item As GridColumn)
            MyBase.InsertItem(index, item)
            If _panel IsNot Nothing Then _panel.View.Columns.Insert(index, item.Col) : _panel.Reset()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            If _panel IsNot Nothing Then _panel.View.Columns.RemoveAt(index) : _panel.Reset()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If _panel IsNot Nothing Then _panel.View.Columns.Clear() : _panel.Reset()
        End Sub
    End Class

    Public Class GridCell
        Inherits GridElement
        Public Property Value As Object
        Public Property ColumnIndex As Integer
        Public Property GridRow As GridRow
        Public ReadOnly Property GridColumn As GridColumn
            Get
                Return GridRow.Panel.Columns(ColumnIndex)
            End Get
        End Property
    End Class

    ''' <summary>A row of the grid: its cells are filled by LoadVirtualRow when the row is first needed.</summary>
    Public Class GridRow
        Inherits GridElement
        Friend ReadOnly Panel As GridPanel
        Public ReadOnly Property Index As Integer
        Public ReadOnly Property Cells As New ObjectModel.Collection(Of GridCell)
        Friend Sub New(panel As GridPanel, index As Integer)
            Me.Panel = panel : Me.Index = index
            For i = 0 To panel.Columns.Count - 1
                Cells.Add(New GridCell With {.ColumnIndex = i, .GridRow = Me})
            Next
        End Sub
        Public Function GetCell(row As Integer, col As Integer) As GridCell
            Return Panel.VirtualRows(row).Cells(col)
        End Function
        Public ReadOnly Property IsOnScreen As Boolean
            Get
                Dim v = Panel.View, first = v.FirstDisplayedScrollingRowIndex
                Return first >= 0 AndAlso Index >= first AndAlso Index <= first + v.DisplayedRowCount(True)
            End Get
        End Property
        Public Property IsSelected As Boolean
            Get
                Return Index < Panel.View.RowCount AndAlso Panel.View.Rows(Index).Selected
            End Get
            Set(value As Boolean)
                If Index < Panel.View.RowCount Then Panel.View.Rows(Index).Selected = value
            End Set
        End Property
        Public Sub EnsureVisible()
            EnsureVisible(False)
        End Sub
        ''' <summary>Scrolls the row into view, to the middle when center is True.</summary>
        Public Sub EnsureVisible(center As Boolean)
            Dim v = Panel.View
            If Index >= v.RowCount OrElse (IsOnScreen AndAlso Not center) Then Return
            v.ScrollTo(Math.Max(0, If(center, Index - v.DisplayedRowCount(False) \ 2, Index)))
        End Sub
    End Class

    ''' <summary>Rows reached by index: Item(i) makes (and loads) row i on demand.</summary>
    Public Class GridRowCollection
        Implements IEnumerable(Of GridRow)
        Private ReadOnly _get As Func(Of Integer, GridRow), _count As Func(Of Integer), _clear As Action
        Friend Sub New(getRow As Func(Of Integer, GridRow), count As Func(Of Integer), clear As Action)
            _get = getRow : _count = count : _clear = clear
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As GridRow
            Get
                Return _get(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _count()
            End Get
        End Property
        Public Sub Clear()
            _clear()
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of GridRow) Implements IEnumerable(Of GridRow).GetEnumerator
            Return Enumerable.Range(0, Count).Select(_get).ToList.GetEnumerator
        End Function
        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>The grid's rows and columns. In virtual mode VirtualRowCount sets the row count and rows are loaded when shown.</summary>
    Public Class GridPanel
        Inherits GridElement
        Friend ReadOnly Grid As SuperGridControl, View As GridView
        Private ReadOnly _cache As New Dictionary(Of Integer, GridRow)
        Private _count As Integer
        Public ReadOnly Property Columns As GridColumnCollection
        Public ReadOnly Property SortColumns As New GridColumnCollection(Nothing)
        Public ReadOnly Property VirtualRows As GridRowCollection
        Public ReadOnly Property Caption As New GridTextRow(DockStyle.Top)
        Public ReadOnly Property Title As New GridTextRow(DockStyle.Top)
        Public ReadOnly Property Header As New GridTextRow(DockStyle.Top)
        Public ReadOnly Property Footer As New GridTextRow(DockStyle.Bottom)
        Public Property VirtualMode As Boolean
        Public Property CheckBoxes As Boolean
        Public Property ShowRowGridIndex As Boolean
        Public Property SortLevel As SortLevel
        Public Property TopLeftHeaderSelectBehavior As TopLeftHeaderSelectBehavior
        Public Property ColumnAutoSizeMode As ColumnAutoSizeMode
        Public Property EnsureVisibleAfterSort As Boolean
        Public Property EnableColumnFiltering As Boolean
        Public Property FilterLevel As FilterLevel
        Friend Sub New(grid As SuperGridControl, view As GridView)
            Me.Grid = grid : Me.View = view
            Columns = New GridColumnCollection(Me)
            VirtualRows = New GridRowCollection(AddressOf GetRow, Function() _count, AddressOf Reset)
        End Sub
        Public ReadOnly Property Rows As GridRowCollection
            Get
                Return VirtualRows
            End Get
        End Property
        Public ReadOnly Property SelectedRows As GridRowCollection
            Get
                Dim l = View.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index).OrderBy(Function(i) i).Select(AddressOf GetRow).ToList
                Return New GridRowCollection(Function(i) l(i), Function() l.Count, AddressOf View.ClearSelection)
            End Get
        End Property
        Public ReadOnly Property SelectedRowCount As Integer
            Get
                Return View.SelectedRows.Count
            End Get
        End Property
        Public Property VirtualRowCount As Integer
            Get
                Return _count
            End Get
            Set(value As Integer)
                _count = Math.Max(value, 0)
                Ui(Sub()
                       _cache.Clear()
                       If View.Columns.Count > 0 Then View.RowCount = _count
                       View.Invalidate()
                   End Sub)
            End Set
        End Property
        Public Property AllowRowHeaderResize As Boolean
            Get
                Return View.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.EnableResizing
            End Get
            Set(value As Boolean)
                View.RowHeadersWidthSizeMode = If(value, DataGridViewRowHeadersWidthSizeMode.EnableResizing, DataGridViewRowHeadersWidthSizeMode.DisableResizing)
            End Set
        End Property
        Public Property AllowRowResize As Boolean
            Get
                Return View.AllowUserToResizeRows
            End Get
            Set(value As Boolean)
                View.AllowUserToResizeRows = value
            End Set
        End Property
        Public Property RowHeaderWidth As Integer
            Get
                Return View.RowHeadersWidth
            End Get
            Set(value As Integer)
                View.RowHeadersWidth = Math.Max(value, 4)
            End Set
        End Property
        Public Property ShowRowHeaders As Boolean
            Get
                Return View.RowHeadersVisible
            End Get
            Set(value As Boolean)
                View.RowHeadersVisible = value
            End Set
        End Property
        Public Property SelectionGranularity As SelectionGranularity
            Get
                Return If(View.SelectionMode = DataGridViewSelectionMode.FullRowSelect, SelectionGranularity.Row, SelectionGranularity.Cell)
            End Get
            Set(value As SelectionGranularity)
                View.SelectionMode = If(value = SelectionGranularity.Cell, DataGridViewSelectionMode.CellSelect, DataGridViewSelectionMode.FullRowSelect)
            End Set
        End Property
        Public Sub InvalidateLayout()
            Ui(AddressOf View.PerformLayout)
        End Sub
        Public Sub InvalidateRender()
            Ui(AddressOf View.Invalidate)
        End Sub
        Private Sub Ui(a As Action)
            If View.IsHandleCreated AndAlso View.InvokeRequired Then View.BeginInvoke(a) Else a()
        End Sub
        ''' <summary>Forgets the loaded rows, so each is loaded again when next shown.</summary>
        Friend Sub Reset()
            Ui(Sub()
                   _cache.Clear()
                   If View.Columns.Count > 0 AndAlso View.RowCount <> _count Then View.RowCount = _count
                   View.Invalidate()
               End Sub)
        End Sub
        Friend Function GetRow(index As Integer) As GridRow
            Dim r As GridRow = Nothing
            If _cache.TryGetValue(index, r) Then Return r
            r = New GridRow(Me, index)
            _cache(index) = r
            Grid.OnLoadVirtualRow(New GridVirtualRowEventArgs With {.GridPanel = Me, .GridRow = r})
            Return r
        End Function
    End Class

    ''' <summary>The DataGridView inside a SuperGridControl.</summary>
    Public Class GridView
        Inherits DataGridView
        ''' <summary>Makes row i the first shown. Mono's grid only stores FirstDisplayedScrollingRowIndex and scrolls on its scroll bar's Scroll, so that is raised too.</summary>
        Friend Sub ScrollTo(i As Integer)
            FirstDisplayedScrollingRowIndex = i
            Dim m = GetType(DataGridView).GetMethod("OnVScrollBarScroll", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If m Is Nothing Then Return
            Dim v = i * RowTemplate.Height
            If v <= VerticalScrollBar.Maximum Then VerticalScrollBar.Value = v
            m.Invoke(Me, {VerticalScrollBar, New ScrollEventArgs(ScrollEventType.ThumbPosition, v)})
        End Sub
    End Class

    ''' <summary>A grid in virtual mode: it raises LoadVirtualRow for each row it shows and PreRenderCell for each cell it draws; cells holding an Image draw it.</summary>
    Public Class SuperGridControl
        Inherits Control
        Private WithEvents View As New GridView With {.Dock = DockStyle.Fill, .VirtualMode = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .ReadOnly = True,
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = True, .BorderStyle = BorderStyle.None, .BackgroundColor = SystemColors.Window, .AllowUserToResizeRows = False}
        Public ReadOnly Property PrimaryGrid As GridPanel
        Public ReadOnly Property DefaultVisualStyles As New Style.DefaultVisualStyles
        Public ReadOnly Property FilterExprColors As New FilterColorTable
        Public Property LicenseKey As String
        Public Event ColumnHeaderClick As EventHandler(Of GridColumnHeaderClickEventArgs)
        Public Event LoadVirtualRow As EventHandler(Of GridVirtualRowEventArgs)
        Public Event PreRenderCell As EventHandler(Of GridPreRenderCellEventArgs)
        Public Event PostRenderCell As EventHandler(Of GridPostRenderCellEventArgs)
        Public Event PreRenderRow As EventHandler(Of GridPreRenderRowEventArgs)
        Public Event PostRenderRow As EventHandler(Of GridPostRenderRowEventArgs)
        Public Event RowAdded As EventHandler(Of GridRowAddedEventArgs)
        Public Event RowDeleted As EventHandler(Of GridRowDeletedEventArgs)
        Public Event RowClick As EventHandler(Of GridRowClickEventArgs)
        Public Event RowDoubleClick As EventHandler(Of GridRowDoubleClickEventArgs)
        Public Event SelectionChanged As EventHandler(Of GridEventArgs)
        Public Sub New()
            PrimaryGrid = New GridPanel(Me, View)
            Controls.Add(View)
            Controls.AddRange({PrimaryGrid.Caption.Label, PrimaryGrid.Title.Label, PrimaryGrid.Header.Label, PrimaryGrid.Footer.Label})
        End Sub
        Friend Sub OnLoadVirtualRow(e As GridVirtualRowEventArgs)
            RaiseEvent LoadVirtualRow(Me, e)
        End Sub
        Private Function Row(i As Integer) As GridRow
            Return PrimaryGrid.VirtualRows(i)
        End Function
        Private Sub View_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles View.CellValueNeeded
            Dim r = Row(e.RowIndex)
            If e.ColumnIndex >= r.Cells.Count Then Return
            Dim c = r.Cells(e.ColumnIndex)
            RaiseEvent PreRenderCell(Me, New GridPreRenderCellEventArgs With {.GridPanel = PrimaryGrid, .GridCell = c})
            e.Value = c.Value
        End Sub
        Private Sub View_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles View.CellFormatting
            Dim d = DefaultVisualStyles.CellStyles.Default, s = DefaultVisualStyles.CellStyles.Selected
            Dim cs = PrimaryGrid.Columns(e.ColumnIndex).CellStyles.Default
            If Not d.TextColor.IsEmpty Then e.CellStyle.ForeColor = d.TextColor
            If Not s.Background.Color1.IsEmpty Then e.CellStyle.SelectionBackColor = s.Background.Color1
            If Not s.TextColor.IsEmpty Then e.CellStyle.SelectionForeColor = s.TextColor
            If cs.Font IsNot Nothing Then e.CellStyle.Font = cs.Font
            If d.AllowWrap = Style.Tbool.False Then e.CellStyle.WrapMode = DataGridViewTriState.False
            Dim a = CInt(If(cs.Alignment <> Style.Alignment.NotSet, cs.Alignment, d.Alignment))
            If a Mod 4 > 0 Then e.CellStyle.Alignment = CType(1 << ((a \ 4) * 4 + a Mod 4 - 1), DataGridViewContentAlignment)
            If TypeOf e.Value Is Image OrElse TypeOf e.Value Is Boolean Then e.Value = "" : e.FormattingApplied = True
        End Sub
        Private Sub View_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles View.CellPainting
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim c = Row(e.RowIndex).Cells(e.ColumnIndex), img = TryCast(c.Value, Image)
            If img IsNot Nothing Then
                e.PaintBackground(e.ClipBounds, True)
                Dim h = Math.Min(img.Height, e.CellBounds.Height - 2), w = img.Width * h \ Math.Max(img.Height, 1)
                e.Graphics.DrawImage(img, e.CellBounds.X + (e.CellBounds.Width - w) \ 2, e.CellBounds.Y + (e.CellBounds.Height - h) \ 2, w, h)
                e.Handled = True
            End If
            RaiseEvent PostRenderCell(Me, New GridPostRenderCellEventArgs With {.GridPanel = PrimaryGrid, .GridCell = c})
        End Sub
        Private Sub View_RowPrePaint(sender As Object, e As DataGridViewRowPrePaintEventArgs) Handles View.RowPrePaint
            RaiseEvent PreRenderRow(Me, New GridPreRenderRowEventArgs With {.GridPanel = PrimaryGrid, .GridRow = Row(e.RowIndex)})
        End Sub
        Private Sub View_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles View.RowPostPaint
            RaiseEvent PostRenderRow(Me, New GridPostRenderRowEventArgs With {.GridPanel = PrimaryGrid, .GridRow = Row(e.RowIndex)})
        End Sub
        Private Sub View_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles View.RowsAdded
            RaiseEvent RowAdded(Me, New GridRowAddedEventArgs With {.GridPanel = PrimaryGrid})
        End Sub
        Private Sub View_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles View.RowsRemoved
            RaiseEvent RowDeleted(Me, New GridRowDeletedEventArgs With {.GridPanel = PrimaryGrid})
        End Sub
        Private Sub View_SelectionChanged(sender As Object, e As EventArgs) Handles View.SelectionChanged
            RaiseEvent SelectionChanged(Me, New GridEventArgs With {.GridPanel = PrimaryGrid})
        End Sub
        Private Sub View_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles View.CellMouseClick
            If e.RowIndex >= 0 Then RaiseEvent RowClick(Me, New GridRowClickEventArgs With {.GridPanel = PrimaryGrid, .GridRow = Row(e.RowIndex)})
        End Sub
        Private Sub View_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles View.CellMouseDoubleClick
            If e.RowIndex >= 0 Then RaiseEvent RowDoubleClick(Me, New GridRowDoubleClickEventArgs With {.GridPanel = PrimaryGrid, .GridRow = Row(e.RowIndex)})
        End Sub
        ''' <summary>A sortable column toggles its SortDirection and becomes the sort column; then ColumnHeaderClick is raised.</summary>
        Private Sub View_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles View.ColumnHeaderMouseClick
            Dim col = PrimaryGrid.Columns(e.ColumnIndex)
            If col.ColumnSortMode <> ColumnSortMode.None Then
                For Each c In PrimaryGrid.Columns
                    c.Col.HeaderCell.SortGlyphDirection = SortOrder.None
                Next
                col.SortDirection = If(col.SortDirection = SortDirection.Ascending, SortDirection.Descending, SortDirection.Ascending)
                col.Col.HeaderCell.SortGlyphDirection = If(col.SortDirection = SortDirection.Ascending, SortOrder.Ascending, SortOrder.Descending)
                PrimaryGrid.SortColumns.Clear() : PrimaryGrid.SortColumns.Add(col)
                PrimaryGrid.Reset()
            End If
            RaiseEvent ColumnHeaderClick(Me, New GridColumnHeaderClickEventArgs With {.GridPanel = PrimaryGrid, .GridColumn = col})
        End Sub
        Private Sub View_MouseUp(sender As Object, e As MouseEventArgs) Handles View.MouseUp
            OnMouseUp(New MouseEventArgs(e.Button, e.Clicks, e.X + View.Left, e.Y + View.Top, e.Delta))
        End Sub
        Private Sub View_Click(sender As Object, e As EventArgs) Handles View.Click
            OnClick(e)
        End Sub
    End Class
End Namespace
