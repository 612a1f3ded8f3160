' Stands in for the DevComponents DotNetBar.Controls and Editors libraries: text, combo, check box, progress and number inputs.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar.Controls
    ''' <summary>A TextBox that shows WatermarkText while it is empty and unfocused.</summary>
    Public Class TextBoxX
        Inherits TextBox
        Private ReadOnly Mark As New Label With {.AutoSize = False, .Visible = False, .Location = New Point(1, 1)}
        Private _enabled As Boolean = True
        Public ReadOnly Property Border As New ElementStyle
        Public Property FocusHighlightEnabled As Boolean
        Public Sub New()
            Mark.ForeColor = SystemColors.GrayText
            AddHandler Mark.Click, Sub() Focus()
            Controls.Add(Mark)
        End Sub
        Public Property WatermarkText As String
            Get
                Return Mark.Text
            End Get
            Set(value As String)
                Mark.Text = ItemMenu.Plain(value) : ShowMark()
            End Set
        End Property
        Public Property WatermarkColor As Color
            Get
                Return Mark.ForeColor
            End Get
            Set(value As Color)
                Mark.ForeColor = value
            End Set
        End Property
        Public Property WatermarkEnabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : ShowMark()
            End Set
        End Property
        Private Sub ShowMark()
            Mark.Size = New Size(Math.Max(ClientSize.Width - 2, 0), Math.Min(Font.Height + 2, Math.Max(ClientSize.Height - 2, 0)))
            Mark.Font = Font : Mark.BackColor = BackColor
            Mark.Visible = _enabled AndAlso TextLength = 0 AndAlso Not Focused AndAlso Mark.Text <> ""
        End Sub
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            ShowMark() : MyBase.OnTextChanged(e)
        End Sub
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : ShowMark()
        End Sub
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : ShowMark()
        End Sub
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e) : ShowMark()
        End Sub
    End Class

    ''' <summary>A ComboBox that, owner-drawn, draws each item's Image before its text.</summary>
    Public Class ComboBoxEx
        Inherits ComboBox
        Public Property FocusCuesEnabled As Boolean
        Public Property Style As eDotNetBarStyle
        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                Dim it = Items(e.Index), img = TryCast(TryCast(it, Editors.ComboItem)?.Image, Image), x = e.Bounds.X + 2
                If img IsNot Nothing Then
                    Dim h = Math.Min(img.Height, e.Bounds.Height)
                    e.Graphics.DrawImage(img, x, e.Bounds.Y + (e.Bounds.Height - h) \ 2, img.Width * h \ Math.Max(img.Height, 1), h)
                    x += img.Width * h \ Math.Max(img.Height, 1) + 3
                End If
                TextRenderer.DrawText(e.Graphics, GetItemText(it), e.Font, New Rectangle(x, e.Bounds.Y, e.Bounds.Right - x, e.Bounds.Height), e.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub
    End Class

    Public Class CheckBoxX
        Inherits CheckBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property CheckSignSize As Size
        Public Property FocusCuesEnabled As Boolean
        Public Property Style As eDotNetBarStyle
        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property
    End Class

    Public Class CheckBoxXChangeEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>A ring: dots spin while IsRunning; otherwise it fills to Value / Maximum with ProgressText in the middle.</summary>
    Public Class CircularProgress
        Inherits Control
        Private WithEvents Spin As New Timer With {.Interval = 100}
        Private _step As Integer, _running As Boolean, _value As Integer, _max As Integer = 100, _text As String = "", _textVisible As Boolean
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property FocusCuesEnabled As Boolean
        Public Property ProgressBarType As eCircularProgressType
        Public Property ProgressColor As Color = Color.DodgerBlue
        Public Property ProgressTextFormat As String = "{0}%"
        Public Property Style As eDotNetBarStyle
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
            Spin.Start()
        End Sub
        ''' <summary>Starts or stops the spinning; the code also reads it back as a busy flag.</summary>
        Public Property IsRunning As Boolean
            Get
                Return _running
            End Get
            Set(value As Boolean)
                _running = value : Redraw()
            End Set
        End Property
        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(v As Integer)
                _value = Math.Max(0, Math.Min(v, _max)) : Redraw()
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return _max
            End Get
            Set(v As Integer)
                _max = Math.Max(v, 1) : _value = Math.Min(_value, _max) : Redraw()
            End Set
        End Property
        Public Property ProgressText As String
            Get
                Return _text
            End Get
            Set(v As String)
                _text = v : Redraw()
            End Set
        End Property
        Public Property ProgressTextVisible As Boolean
            Get
                Return _textVisible
            End Get
            Set(v As Boolean)
                _textVisible = v : Redraw()
            End Set
        End Property
        Private Sub Redraw()
            If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Invalidate))
        End Sub
        Private Sub Spin_Tick(sender As Object, e As EventArgs) Handles Spin.Tick
            If _running Then _step = (_step + 1) Mod 8 : Invalidate()
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim d = Math.Min(Width, Height) - 4
            If d <= 4 Then Return
            Dim r As New Rectangle((Width - d) \ 2, (Height - d) \ 2, d, d), g = e.Graphics
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If _running Then
                Dim dot = Math.Max(d \ 6, 2)
                For i = 0 To 7
                    Dim a = (i * 45 - 90) * Math.PI / 180, cx = r.X + d / 2 + (d - dot) / 2 * Math.Cos(a), cy = r.Y + d / 2 + (d - dot) / 2 * Math.Sin(a)
                    Using b As New SolidBrush(Color.FromArgb(If(i = _step, 255, 70), ProgressColor))
                        g.FillEllipse(b, CSng(cx - dot / 2), CSng(cy - dot / 2), dot, dot)
                    End Using
                Next
            ElseIf _value > 0 Then
                Using p As New Pen(ProgressColor, Math.Max(d \ 10, 2))
                    g.DrawArc(p, r, -90, CSng(360 * _value / _max))
                End Using
            End If
            If _textVisible AndAlso Not _running Then TextRenderer.DrawText(g, _text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            MyBase.OnPaint(e)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Spin.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A bar filled to Value / Maximum, or a moving block in Marquee, with Text when TextVisible; ColorTable picks the fill colour.</summary>
    Public Class ProgressBarX
        Inherits Control
        Private WithEvents Tick As New Timer With {.Interval = 60}
        Private _value As Integer, _max As Integer = 100, _pos As Integer, _type As eProgressItemType, _textVisible As Boolean, _color As eProgressBarItemColor
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property FocusCuesEnabled As Boolean
        Public Property Style As eDotNetBarStyle
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            Size = New Size(100, 20)
        End Sub
        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(v As Integer)
                _value = Math.Max(0, Math.Min(v, _max)) : Invalidate()
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return _max
            End Get
            Set(v As Integer)
                _max = Math.Max(v, 1) : _value = Math.Min(_value, _max) : Invalidate()
            End Set
        End Property
        Public Property TextVisible As Boolean
            Get
                Return _textVisible
            End Get
            Set(v As Boolean)
                _textVisible = v : Invalidate()
            End Set
        End Property
        Public Property ColorTable As eProgressBarItemColor
            Get
                Return _color
            End Get
            Set(v As eProgressBarItemColor)
                _color = v : Invalidate()
            End Set
        End Property
        Public Property ProgressType As eProgressItemType
            Get
                Return _type
            End Get
            Set(v As eProgressItemType)
                _type = v : Tick.Enabled = v = eProgressItemType.Marquee : Invalidate()
            End Set
        End Property
        Private Sub Tick_Tick(sender As Object, e As EventArgs) Handles Tick.Tick
            _pos = (_pos + 4) Mod Math.Max(Width + Width \ 4, 1) : Invalidate()
        End Sub
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            Invalidate() : MyBase.OnTextChanged(e)
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics, r = ClientRectangle
            g.Clear(SystemColors.Control)
            Using b As New SolidBrush(If(_color = eProgressBarItemColor.Error, Color.IndianRed, If(_color = eProgressBarItemColor.Paused, Color.Goldenrod, Color.LimeGreen)))
                If _type = eProgressItemType.Marquee Then
                    g.FillRectangle(b, _pos - Width \ 4, 1, Width \ 4, Height - 2)
                Else
                    g.FillRectangle(b, 1, 1, CInt((Width - 2) * CLng(_value) \ _max), Height - 2)
                End If
            End Using
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1)
            If _textVisible Then TextRenderer.DrawText(g, Text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            MyBase.OnPaint(e)
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Tick.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A panel around a real RichTextBox.</summary>
    Public Class RichTextBoxEx
        Inherits Panel
        Public ReadOnly Property RichTextBox As New RichTextBox With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None}
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Sub New()
            BorderStyle = BorderStyle.FixedSingle
            Controls.Add(RichTextBox)
        End Sub
    End Class

    Public Class ReflectionImage
        Inherits PictureBox
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Sub New()
            SizeMode = PictureBoxSizeMode.CenterImage
        End Sub
    End Class

    Public Class ReflectionLabel
        Inherits LabelX
    End Class

    ''' <summary>A combo whose drop-down is an AdvTree; clicking a node selects it and raises SelectedIndexChanged.</summary>
    Public Class ComboTree
        Inherits Control
        Private ReadOnly Drop As New ToolStripDropDown With {.AutoSize = False, .Padding = Padding.Empty}
        Private _selected As Global.DevComponents.AdvTree.Node
        Public ReadOnly Property AdvTree As New Global.DevComponents.AdvTree.AdvTree
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ButtonDropDown As New Editors.InputButtonSettings With {.Visible = True}
        Public Property LicenseKey As String
        Public Property Style As eDotNetBarStyle
        Public Event SelectedIndexChanged As EventHandler
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            Drop.Items.Add(New ToolStripControlHost(AdvTree) With {.AutoSize = False, .Margin = Padding.Empty, .Padding = Padding.Empty})
            AddHandler AdvTree.MouseUp, AddressOf TreeMouseUp
        End Sub
        Public ReadOnly Property Nodes As Global.DevComponents.AdvTree.NodeCollection
            Get
                Return AdvTree.Nodes
            End Get
        End Property
        Public ReadOnly Property Columns As Global.DevComponents.AdvTree.ColumnHeaderCollection
            Get
                Return AdvTree.Columns
            End Get
        End Property
        Public Property ColumnsVisible As Boolean
            Get
                Return AdvTree.ColumnsVisible
            End Get
            Set(value As Boolean)
                AdvTree.ColumnsVisible = value
            End Set
        End Property
        Public Property GridRowLines As Boolean
            Get
                Return AdvTree.GridRowLines
            End Get
            Set(value As Boolean)
                AdvTree.GridRowLines = value
            End Set
        End Property
        Public Property SelectedNode As Global.DevComponents.AdvTree.Node
            Get
                Return _selected
            End Get
            Set(value As Global.DevComponents.AdvTree.Node)
                If value Is _selected Then Return
                _selected = value : Invalidate()
                RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Public Property SelectedIndex As Integer
            Get
                Return Nodes.IndexOf(_selected)
            End Get
            Set(value As Integer)
                SelectedNode = If(value >= 0 AndAlso value < Nodes.Count, Nodes(value), Nothing)
            End Set
        End Property
        Private Sub TreeMouseUp(sender As Object, e As MouseEventArgs)
            Dim n = AdvTree.NodeAt(e.Location)
            If n Is Nothing OrElse Not n.Enabled Then Return
            Drop.Close()
            SelectedNode = n
        End Sub
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If Drop.Visible Then Drop.Close() : Return
            Dim h = Math.Min(Math.Max(AdvTree.ContentHeight + 4, 40), 300)
            Drop.Size = New Size(Width, h) : Drop.Items(0).Size = Drop.Size : AdvTree.Size = Drop.Size
            AdvTree.SelectedNode = _selected
            Drop.Show(Me, New Point(0, Height))
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            e.Graphics.Clear(BackColor)
            ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            Dim tw = Width - If(ButtonDropDown.Visible, 18, 0)
            If _selected IsNot Nothing Then TextRenderer.DrawText(e.Graphics, _selected.Text, Font, New Rectangle(3, 0, tw - 3, Height), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            If ButtonDropDown.Visible Then
                Dim x = Width - 9, y = Height \ 2 - 1
                e.Graphics.FillPolygon(SystemBrushes.ControlText, {New Point(x - 4, y), New Point(x + 4, y), New Point(x, y + 4)})
            End If
        End Sub
    End Class
End Namespace

Namespace DevComponents.Editors
    ''' <summary>A combo item: shown by its Text, drawn with its Image.</summary>
    Public Class ComboItem
        Inherits Component
        Public Property Text As String = ""
        Public Property Image As Image
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class InputButtonSettings
        Public Property Shortcut As DotNetBar.eShortcut
        Public Property Visible As Boolean
    End Class

    ''' <summary>An Integer input kept between MinValue and MaxValue, raising ValueChanged.</summary>
    Public Class IntegerInput
        Inherits NumericUpDown
        Public ReadOnly Property BackgroundStyle As New DotNetBar.ElementStyle
        Public ReadOnly Property ButtonFreeText As New InputButtonSettings
        Public Property InputHorizontalAlignment As eHorizontalAlignment
        Public Property InputMouseWheelEnabled As Boolean = True
        Public Property MouseWheelValueChangeEnabled As Boolean = True
        Public Sub New()
            Minimum = Integer.MinValue : Maximum = Integer.MaxValue
        End Sub
        Public Shadows Property Value As Integer
            Get
                Return CInt(MyBase.Value)
            End Get
            Set(v As Integer)
                MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, v))
            End Set
        End Property
        Public Property MinValue As Integer
            Get
                Return CInt(Minimum)
            End Get
            Set(v As Integer)
                Minimum = v
            End Set
        End Property
        Public Property MaxValue As Integer
            Get
                Return CInt(Maximum)
            End Get
            Set(v As Integer)
                Maximum = v
            End Set
        End Property
        Public Property ShowUpDown As Boolean = True
        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            If InputMouseWheelEnabled AndAlso MouseWheelValueChangeEnabled Then MyBase.OnMouseWheel(e) Else If TypeOf e Is HandledMouseEventArgs Then CType(e, HandledMouseEventArgs).Handled = True
        End Sub
    End Class
End Namespace
