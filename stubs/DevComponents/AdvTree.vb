' Stands in for the DevComponents AdvTree library: a list of nodes drawn in columns of cells, with check boxes and hosted controls.
Imports System.ComponentModel
Imports DevComponents.DotNetBar

Namespace DevComponents.AdvTree
    Public Class AdvTreeCellEventArgs
        Inherits EventArgs
        Public Property Cell As Cell
        Public Sub New(cell As Cell)
            Me.Cell = cell
        End Sub
    End Class

    Public Class TreeNodeCollectionEventArgs
        Inherits EventArgs
        Public Property Node As Node
        Public Sub New(node As Node)
            Me.Node = node
        End Sub
    End Class

    Public Class TreeNodeMouseEventArgs
        Inherits EventArgs
        Public Property Node As Node
    End Class

    Public Class CellImages
        Public Property Image As Image
    End Class

    ''' <summary>One column of a node's row.</summary>
    Public Class Cell
        Private _text As String = "", _style As ElementStyle
        Friend _parent As Node
        Public Property Name As String = ""
        Public Property Tooltip As String = ""
        Public Property TagString As String = ""
        Public Property HostedControl As Control
        Public ReadOnly Property Images As New CellImages
        Public ReadOnly Property Parent As Node
            Get
                Return _parent
            End Get
        End Property
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "") : _parent?.Touch()
            End Set
        End Property
        Public Property StyleNormal As ElementStyle
            Get
                Return _style
            End Get
            Set(value As ElementStyle)
                _style = value : _parent?.Touch()
            End Set
        End Property
    End Class

    Public Class CellCollection
        Inherits ObjectModel.Collection(Of Cell)
        Private ReadOnly _node As Node
        Friend Sub New(node As Node)
            _node = node
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Cell)
            item._parent = _node : MyBase.InsertItem(index, item) : _node.Touch()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : _node.Touch()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : _node.Touch()
        End Sub
    End Class

    ''' <summary>A row of the tree; its Text is the text of its first cell.</summary>
    Public Class Node
        Inherits Component
        Private _checked As Boolean, _enabled As Boolean = True, _visible As Boolean = True, _image As Image, _checkBox As Boolean
        Friend Tree As AdvTree, Owner As NodeCollection
        Public Event NodeClick As EventHandler
        Public ReadOnly Property Cells As CellCollection
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Tooltip As String = ""
        Public Property Expanded As Boolean
        Public Property NodesColumnsHeaderVisible As Boolean
        Public Property Style As ElementStyle
        Public Property Parent As Node
        Public Sub New()
            Cells = New CellCollection(Me)
            Cells.Add(New Cell)
        End Sub
        Friend Sub Touch()
            If Tree IsNot Nothing Then Tree.Invalidate()
        End Sub
        Friend Sub RaiseNodeClick()
            RaiseEvent NodeClick(Me, EventArgs.Empty)
        End Sub
        Public ReadOnly Property Index As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.IndexOf(Me))
            End Get
        End Property
        Public Property Text As String
            Get
                Return If(Cells.Count > 0, Cells(0).Text, "")
            End Get
            Set(value As String)
                If Cells.Count = 0 Then Cells.Add(New Cell)
                Cells(0).Text = value
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value : Touch()
            End Set
        End Property
        Public Property CheckBoxVisible As Boolean
            Get
                Return _checkBox
            End Get
            Set(value As Boolean)
                _checkBox = value : Touch()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Touch()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Touch()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Touch()
            End Set
        End Property
    End Class

    ''' <summary>The tree's nodes (or, without a tree, a plain list); Add, AddRange, Insert and Remove raise AfterNodeInsert / AfterNodeRemove, Clear raises nothing.</summary>
    Public Class NodeCollection
        Inherits ObjectModel.Collection(Of Node)
        Private ReadOnly _tree As AdvTree
        Friend Sub New(tree As AdvTree)
            _tree = tree
        End Sub
        Public Sub AddRange(nodes As Node())
            For Each n In nodes
                Add(n)
            Next
        End Sub
        ''' <summary>Sorts the nodes by Text.</summary>
        Public Sub Sort()
            Dim l = Me.OrderBy(Function(n) n.Text, StringComparer.CurrentCultureIgnoreCase).ToList
            Items.Clear()
            For Each n In l
                Items.Add(n)
            Next
            _tree?.Invalidate()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As Node)
            MyBase.InsertItem(index, item)
            If _tree Is Nothing Then Return
            item.Tree = _tree : item.Owner = Me
            _tree.Invalidate()
            _tree.OnAfterNodeInsert(New TreeNodeCollectionEventArgs(item))
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Dim n = Me(index)
            MyBase.RemoveItem(index)
            If _tree Is Nothing Then Return
            n.Tree = Nothing : n.Owner = Nothing
            _tree.Deselect(n)
            _tree.OnAfterNodeRemove(New TreeNodeCollectionEventArgs(n))
        End Sub
        Protected Overrides Sub ClearItems()
            If _tree IsNot Nothing Then
                For Each n In Me
                    n.Tree = Nothing : n.Owner = Nothing
                Next
                _tree.Deselect(Nothing)
            End If
            MyBase.ClearItems()
        End Sub
    End Class

    Public Class ColumnWidth
        Public Property AutoSize As Boolean
        Public Property Absolute As Integer
        Public Property AutoSizeMinHeader As Boolean
    End Class

    Public Class ColumnHeader
        Public Property Name As String = ""
        Public Property Text As String = ""
        Public ReadOnly Property Width As New ColumnWidth
        Public Property DoubleClickAutoSize As Boolean
        Public Property SortingEnabled As Boolean
        Public Property StretchToFill As Boolean
    End Class

    Public Class ColumnHeaderCollection
        Inherits ObjectModel.Collection(Of ColumnHeader)
    End Class

    Public Class ElementStyleCollection
        Inherits ObjectModel.Collection(Of ElementStyle)
    End Class

    Public Class NodeConnector
        Inherits Component
        Public Property LineColor As Color
    End Class

    ''' <summary>Draws its nodes as rows and their cells in columns; click a check box to toggle it (AfterCheck), Ctrl+click to select several.</summary>
    Public Class AdvTree
        Inherits ScrollableControl
        Implements ISupportInitialize
        Private ReadOnly _selected As New List(Of Node), _widths As New List(Of Integer), _tip As New ToolTip
        Private _rowsTop As Integer
        Public Event AfterCheck As EventHandler(Of AdvTreeCellEventArgs)
        Public Event AfterNodeInsert As EventHandler(Of TreeNodeCollectionEventArgs)
        Public Event AfterNodeRemove As EventHandler(Of TreeNodeCollectionEventArgs)
        Public ReadOnly Property Nodes As NodeCollection
        Public ReadOnly Property Columns As New ColumnHeaderCollection
        Public ReadOnly Property Styles As New ElementStyleCollection
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property NodeStyle As ElementStyle
        Public Property NodesConnector As NodeConnector
        Public Property ColumnsVisible As Boolean = True
        Public Property GridRowLines As Boolean
        Public Property GridLinesColor As Color = SystemColors.ControlLight
        Public Property AlternateRowColor As Color
        Public Property MultiSelect As Boolean
        Public Property FullRowSelect As Boolean
        Public Property SelectionBoxStyle As eSelectionStyle
        Public Property ExpandWidth As Integer
        Public Property AllowUserToReorderColumns As Boolean
        Public Property AllowUserToResizeColumns As Boolean
        Public Property CheckBoxImageChecked As Image
        Public Property CheckBoxImageUnChecked As Image
        Public Property ColorSchemeStyle As eColorSchemeStyle
        Public Property DoubleClickTogglesNode As Boolean
        Public Property DragDropEnabled As Boolean
        Public Property DragDropNodeCopyEnabled As Boolean
        Public Property PathSeparator As String = ";"
        Public Property TileSize As Size
        Public Property View As eView
        Public Property LicenseKey As String
        Public Sub New()
            Nodes = New NodeCollection(Me)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            AutoScroll = True
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
        Public Sub BeginUpdate()
            SuspendLayout()
        End Sub
        Public Sub EndUpdate()
            ResumeLayout() : Invalidate()
        End Sub
        Friend Sub OnAfterNodeInsert(e As TreeNodeCollectionEventArgs)
            RaiseEvent AfterNodeInsert(Me, e)
        End Sub
        Friend Sub OnAfterNodeRemove(e As TreeNodeCollectionEventArgs)
            RaiseEvent AfterNodeRemove(Me, e)
        End Sub
        Friend Sub Deselect(n As Node)
            If n Is Nothing Then _selected.Clear() Else _selected.Remove(n)
            Invalidate()
        End Sub
        Public ReadOnly Property SelectedNodes As NodeCollection
            Get
                Dim c As New NodeCollection(Nothing)
                For Each n In _selected
                    c.Add(n)
                Next
                Return c
            End Get
        End Property
        Friend Property SelectedNode As Node
            Get
                Return _selected.FirstOrDefault
            End Get
            Set(value As Node)
                _selected.Clear()
                If value IsNot Nothing Then _selected.Add(value)
                Invalidate()
            End Set
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return Nodes.IndexOf(SelectedNode)
            End Get
            Set(value As Integer)
                SelectedNode = If(value >= 0 AndAlso value < Nodes.Count, Nodes(value), Nothing)
            End Set
        End Property

        Private ReadOnly Property RowHeight(n As Node) As Integer
            Get
                Dim h = Math.Max(Font.Height + 6, 20)
                If n.Image IsNot Nothing Then h = Math.Max(h, n.Image.Height + 4)
                For Each c In n.Cells
                    If c.HostedControl IsNot Nothing Then h = Math.Max(h, c.HostedControl.Height + 2)
                Next
                Return h
            End Get
        End Property
        Private Function CellWidth(g As Graphics, n As Node, i As Integer) As Integer
            If i >= n.Cells.Count Then Return 0
            Dim c = n.Cells(i)
            If c.HostedControl IsNot Nothing Then Return c.HostedControl.Width + 4
            Dim w = TextRenderer.MeasureText(g, c.Text, Font).Width + 6
            If i = 0 AndAlso n.CheckBoxVisible Then w += 18
            If i = 0 AndAlso n.Image IsNot Nothing Then w += n.Image.Width + 3
            If c.Images.Image IsNot Nothing Then w += c.Images.Image.Width + 3
            Return w
        End Function
        ''' <summary>Works out the column widths and the scroll size; returns the height of the rows.</summary>
        Private Function Measure(g As Graphics) As Integer
            _widths.Clear()
            Dim visible = Nodes.Where(Function(x) x.Visible).ToList
            If Columns.Count = 0 Then
                _widths.Add(If(visible.Count = 0, 0, visible.Max(Function(n) CellWidth(g, n, 0))))
            Else
                For i = 0 To Columns.Count - 1
                    Dim c = Columns(i), w = c.Width.Absolute
                    If c.Width.AutoSize Then
                        Dim ci = i
                        w = If(visible.Count = 0, 20, visible.Max(Function(n) CellWidth(g, n, ci)))
                        If c.Width.AutoSizeMinHeader Then w = Math.Max(w, TextRenderer.MeasureText(g, c.Text, Font).Width + 8)
                    ElseIf w <= 0 Then
                        w = 100
                    End If
                    _widths.Add(w)
                Next
            End If
            _rowsTop = If(ColumnsVisible AndAlso Columns.Count > 0, Math.Max(Font.Height + 6, 20), 0)
            Dim h = visible.Sum(Function(n) RowHeight(n))
            AutoScrollMinSize = New Size(_widths.Sum, _rowsTop + h)
            Dim s = If(Columns.Count = 0, 0, Columns.ToList.FindLastIndex(Function(c) c.StretchToFill))
            If s >= 0 Then _widths(s) += Math.Max(ClientSize.Width - _widths.Sum, 0)
            Return _rowsTop + h
        End Function
        Friend ReadOnly Property ContentHeight As Integer
            Get
                Using b As New Bitmap(1, 1), g = Graphics.FromImage(b)
                    Return Measure(g)
                End Using
            End Get
        End Property
        ''' <summary>The visible node under a client point, or Nothing.</summary>
        Friend Function NodeAt(p As Point) As Node
            Dim y = _rowsTop + AutoScrollPosition.Y
            If p.Y < _rowsTop Then Return Nothing
            For Each n In Nodes
                If Not n.Visible Then Continue For
                Dim h = RowHeight(n)
                If p.Y >= y AndAlso p.Y < y + h Then Return n
                y += h
            Next
            Return Nothing
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            g.Clear(BackColor)
            Measure(g)
            Dim ox = AutoScrollPosition.X, y = _rowsTop + AutoScrollPosition.Y, row = 0, hosted As New HashSet(Of Control)
            For Each n In Nodes
                If Not n.Visible Then Continue For
                Dim h = RowHeight(n), x = ox, sel = _selected.Contains(n)
                Dim rowRect As New Rectangle(ox, y, Math.Max(_widths.Sum, ClientSize.Width), h)
                If y + h >= 0 AndAlso y <= ClientSize.Height OrElse n.Cells.Any(Function(c) c.HostedControl IsNot Nothing) Then
                    Dim back = If(sel, SystemColors.Highlight, If(row Mod 2 = 1 AndAlso Not AlternateRowColor.IsEmpty, AlternateRowColor, Color.Empty))
                    If Not back.IsEmpty Then
                        Using b As New SolidBrush(back)
                            g.FillRectangle(b, rowRect)
                        End Using
                    End If
                    For i = 0 To _widths.Count - 1
                        Dim r As New Rectangle(x, y, _widths(i), h), tx = x + 3
                        x += _widths(i)
                        If i >= n.Cells.Count Then Continue For
                        Dim c = n.Cells(i), st = If(c.StyleNormal, n.Style)
                        If Not sel AndAlso st IsNot Nothing Then st.Paint(g, r)
                        If i = 0 AndAlso n.CheckBoxVisible Then
                            ControlPaint.DrawCheckBox(g, tx, y + (h - 13) \ 2, 13, 13, If(n.Checked, ButtonState.Checked, ButtonState.Normal) Or If(n.Enabled, 0, ButtonState.Inactive))
                            tx += 18
                        End If
                        For Each img In {If(i = 0, n.Image, Nothing), c.Images.Image}
                            If img Is Nothing Then Continue For
                            g.DrawImage(img, tx, y + (h - img.Height) \ 2, img.Width, img.Height)
                            tx += img.Width + 3
                        Next
                        If c.HostedControl IsNot Nothing Then
                            hosted.Add(c.HostedControl)
                            If c.HostedControl.Parent IsNot Me Then Controls.Add(c.HostedControl)
                            c.HostedControl.Bounds = New Rectangle(r.X + 2, r.Y + 1, Math.Min(c.HostedControl.Width, r.Width - 4), Math.Min(c.HostedControl.Height, h - 2))
                            Continue For
                        End If
                        Dim fore = If(sel, SystemColors.HighlightText, If(Not n.Enabled, SystemColors.GrayText, If(st IsNot Nothing AndAlso Not st.TextColor.IsEmpty, st.TextColor, ForeColor)))
                        TextRenderer.DrawText(g, c.Text, Font, New Rectangle(tx, y, r.Right - tx, h), fore, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
                    Next
                    If GridRowLines Then
                        Using p As New Pen(GridLinesColor)
                            g.DrawLine(p, rowRect.Left, rowRect.Bottom - 1, rowRect.Right, rowRect.Bottom - 1)
                        End Using
                    End If
                End If
                y += h : row += 1
            Next
            For Each c In Controls.Cast(Of Control).Where(Function(k) Not hosted.Contains(k)).ToList
                Controls.Remove(c)
            Next
            If _rowsTop > 0 Then
                Dim x = ox
                For i = 0 To _widths.Count - 1
                    Dim r As New Rectangle(x, 0, _widths(i), _rowsTop)
                    g.FillRectangle(SystemBrushes.Control, r)
                    g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                    TextRenderer.DrawText(g, Columns(i).Text, Font, r, ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    x += _widths(i)
                Next
            End If
            MyBase.OnPaint(e)
        End Sub
        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se) : Invalidate()
        End Sub
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            Focus()
            Dim n = NodeAt(e.Location)
            If n IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
                If n.CheckBoxVisible AndAlso n.Enabled AndAlso e.X - AutoScrollPosition.X < 20 Then
                    n.Checked = Not n.Checked
                    RaiseEvent AfterCheck(Me, New AdvTreeCellEventArgs(If(n.Cells.Count > 0, n.Cells(0), New Cell With {._parent = n})))
                ElseIf MultiSelect AndAlso (ModifierKeys And Keys.Control) <> 0 Then
                    If Not _selected.Remove(n) Then _selected.Add(n)
                Else
                    _selected.Clear() : _selected.Add(n)
                End If
                Invalidate()
                n.RaiseNodeClick()
            End If
            MyBase.OnMouseDown(e)
        End Sub
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Dim n = NodeAt(e.Location)
            Dim t = If(n Is Nothing, Nothing, n.Tooltip)
            If _tip.GetToolTip(Me) <> If(t, "") Then _tip.SetToolTip(Me, t)
            MyBase.OnMouseMove(e)
        End Sub
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return keyData = Keys.Up OrElse keyData = Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            Dim i = SelectedIndex
            If e.KeyCode = Keys.Down AndAlso i < Nodes.Count - 1 Then SelectedIndex = i + 1
            If e.KeyCode = Keys.Up AndAlso i > 0 Then SelectedIndex = i - 1
            Dim n = SelectedNode
            If e.KeyCode = Keys.Space AndAlso n IsNot Nothing AndAlso n.CheckBoxVisible AndAlso n.Enabled Then
                n.Checked = Not n.Checked
                RaiseEvent AfterCheck(Me, New AdvTreeCellEventArgs(n.Cells.FirstOrDefault))
            End If
            MyBase.OnKeyDown(e)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
