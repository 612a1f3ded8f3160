' Stands in for the DevComponents DotNetBar library: LabelX (markup), ButtonX, PanelEx and the style holders they paint with.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions

Namespace DevComponents.DotNetBar
    ''' <summary>Background and border of a control: painted by LabelX, held by the others.</summary>
    Public Class ElementStyle
        Inherits Component
        Public Property BackColor As Color
        Public Property BackColor2 As Color
        Public Property BorderBottom As eStyleBorderType
        Public Property BorderLeft As eStyleBorderType
        Public Property BorderRight As eStyleBorderType
        Public Property BorderTop As eStyleBorderType
        Public Property BorderBottomWidth As Integer
        Public Property BorderLeftWidth As Integer
        Public Property BorderRightWidth As Integer
        Public Property BorderTopWidth As Integer
        Public Property BorderColor As Color
        Public Property BorderColor2 As Color
        Public Property [Class] As String = ""
        Public Property CornerType As eCornerType
        Public Property Name As String = ""
        Public Property TextAlignment As eStyleTextAlignment
        Public Property TextColor As Color
        Friend Sub Paint(g As Graphics, r As Rectangle)
            If r.Width <= 0 OrElse r.Height <= 0 Then Return
            If Not BackColor.IsEmpty Then
                Using b As New LinearGradientBrush(r, BackColor, If(BackColor2.IsEmpty, BackColor, BackColor2), 90.0F)
                    g.FillRectangle(b, r)
                End Using
            End If
            If BorderColor.IsEmpty Then Return
            Using p As New Pen(BorderColor)
                If BorderTop <> eStyleBorderType.None AndAlso BorderTopWidth > 0 Then p.Width = BorderTopWidth : g.DrawLine(p, r.Left, r.Top, r.Right - 1, r.Top)
                If BorderBottom <> eStyleBorderType.None AndAlso BorderBottomWidth > 0 Then p.Width = BorderBottomWidth : g.DrawLine(p, r.Left, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
                If BorderLeft <> eStyleBorderType.None AndAlso BorderLeftWidth > 0 Then p.Width = BorderLeftWidth : g.DrawLine(p, r.Left, r.Top, r.Left, r.Bottom - 1)
                If BorderRight <> eStyleBorderType.None AndAlso BorderRightWidth > 0 Then p.Width = BorderRightWidth : g.DrawLine(p, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
            End Using
        End Sub
    End Class

    ''' <summary>A colour given directly or as a part of the colour scheme.</summary>
    Public Class ColorEx
        Public Property Color As Color
        Public Property ColorSchemePart As eColorSchemePart
        Friend ReadOnly Property Resolved As Color
            Get
                If Not Color.IsEmpty Then Return Color
                Select Case ColorSchemePart
                    Case eColorSchemePart.PanelBackground : Return SystemColors.Control
                    Case eColorSchemePart.PanelText : Return SystemColors.ControlText
                End Select
                Return Color.Empty
            End Get
        End Property
    End Class

    Public Class ItemStyle
        Public Property Alignment As StringAlignment
        Public ReadOnly Property BackColor1 As New ColorEx
        Public ReadOnly Property BorderColor As New ColorEx
        Public ReadOnly Property ForeColor As New ColorEx
        Public Property Border As eBorderType
        Public Property CornerDiameter As Integer
        Public Property GradientAngle As Integer
    End Class

    Public Class ShapeDescriptor
    End Class

    Public Class RoundRectangleShapeDescriptor
        Inherits ShapeDescriptor
        Public Property CornerSize As Integer = 2
        Public Sub New()
        End Sub
        Public Sub New(cornerSize As Integer)
            Me.CornerSize = cornerSize
        End Sub
    End Class

    Public Class MarkupLinkClickEventArgs
        Inherits EventArgs
        Public Name As String
        Public HRef As String
        Public Sub New(name As String, href As String)
            Me.Name = name : Me.HRef = href
        End Sub
    End Class

    Public Delegate Sub MarkupLinkClickEventHandler(sender As Object, e As MarkupLinkClickEventArgs)

    ''' <summary>Lays out DotNetBar markup (b, i, u, font color, a href, br, div align) as positioned text runs.</summary>
    Friend Class MarkupRun
        Public Text As String, Font As Font, Color As Color, HRef As String, Bounds As Rectangle
        Private Shared ReadOnly Tokens As New Regex("<(/?)(\w+)([^>]*)>|\r?\n|[ \t]+|[^<\s]+")

        Friend Shared Function Layout(g As Graphics, markup As String, baseFont As Font, fore As Color, wrapWidth As Integer, alignWidth As Integer, align As StringAlignment, ByRef size As Size) As List(Of MarkupRun)
            Dim runs As New List(Of MarkupRun), line As New List(Of MarkupRun), fonts As New Dictionary(Of FontStyle, Font)
            Dim x = 0, y = 0, lineH = baseFont.Height, totalW = 0, bold = 0, ital = 0, und = 0
            Dim colors As New Stack(Of Color), href As String = Nothing, lineAlign = align
            Dim flush = Sub()
                            Dim w = If(line.Count = 0, 0, line.Last.Bounds.Right)
                            Dim off = If(lineAlign = StringAlignment.Center, (alignWidth - w) \ 2, If(lineAlign = StringAlignment.Far, alignWidth - w, 0))
                            For Each r In line
                                r.Bounds = New Rectangle(r.Bounds.X + Math.Max(off, 0), y + (lineH - r.Bounds.Height) \ 2, r.Bounds.Width, r.Bounds.Height)
                            Next
                            totalW = Math.Max(totalW, w) : y += lineH : x = 0 : lineH = baseFont.Height : line.Clear()
                        End Sub
            For Each m As Match In Tokens.Matches(If(markup, ""))
                If m.Groups(2).Success Then
                    Dim close = m.Groups(1).Value = "/", d = If(close, -1, 1), at = m.Groups(3).Value
                    Select Case m.Groups(2).Value.ToLowerInvariant
                        Case "br" : flush()
                        Case "b", "strong" : bold += d
                        Case "i", "em" : ital += d
                        Case "u" : und += d
                        Case "a" : href = If(close, Nothing, Attr(at, "href"))
                        Case "font"
                            If close Then
                                If colors.Count > 0 Then colors.Pop()
                            Else
                                Dim c = If(colors.Count > 0, colors.Peek, fore)
                                Try
                                    If Attr(at, "color") <> "" Then c = ColorTranslator.FromHtml(Attr(at, "color"))
                                Catch
                                End Try
                                colors.Push(c)
                            End If
                        Case "div", "p"
                            If line.Count > 0 Then flush()
                            Dim a = Attr(at, "align").ToLowerInvariant
                            lineAlign = If(close OrElse a = "", align, If(a = "center", StringAlignment.Center, If(a = "right", StringAlignment.Far, StringAlignment.Near)))
                    End Select
                    Continue For
                End If
                Dim t = m.Value
                If t.EndsWith(vbLf) Then flush() : Continue For
                Dim blank = t.Trim.Length = 0
                If blank AndAlso x = 0 Then Continue For
                t = Net.WebUtility.HtmlDecode(t)
                Dim st As FontStyle = If(bold > 0, FontStyle.Bold, 0) Or If(ital > 0, FontStyle.Italic, 0) Or If(und > 0 OrElse href IsNot Nothing, FontStyle.Underline, 0)
                If Not fonts.ContainsKey(st) Then fonts(st) = New Font(baseFont, st)
                Dim f = fonts(st)
                Dim sz = TextRenderer.MeasureText(g, t, f, New Size(Integer.MaxValue, Integer.MaxValue), TextFormatFlags.NoPadding)
                If Not blank AndAlso x > 0 AndAlso x + sz.Width > wrapWidth Then flush()
                Dim r As New MarkupRun With {.Text = t, .Font = f, .HRef = href, .Bounds = New Rectangle(x, 0, sz.Width, sz.Height),
                    .Color = If(href IsNot Nothing, Color.Blue, If(colors.Count > 0, colors.Peek, fore))}
                line.Add(r) : runs.Add(r)
                x += sz.Width : lineH = Math.Max(lineH, sz.Height)
            Next
            If line.Count > 0 Then flush()
            size = New Size(totalW, y)
            Return runs
        End Function

        Private Shared Function Attr(attrs As String, name As String) As String
            Dim m = Regex.Match(attrs, name & "\s*=\s*[""']?([^""'\s>]*)", RegexOptions.IgnoreCase)
            Return If(m.Success, m.Groups(1).Value, "")
        End Function
    End Class

    ''' <summary>A label that draws DotNetBar markup and raises MarkupLinkClick for a clicked link.</summary>
    Public Class LabelX
        Inherits Control
        Private _runs As List(Of MarkupRun), _image As Image, _wrap As Boolean, _align As StringAlignment, _lineAlign As StringAlignment = StringAlignment.Center
        Private _pad(3) As Integer
        Public Event MarkupLinkClick As MarkupLinkClickEventHandler
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public Property FocusCuesEnabled As Boolean
        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.SupportsTransparentBackColor, True)
            SetStyle(ControlStyles.Selectable, False)
            BackColor = Color.Transparent
        End Sub
        Private Sub Changed()
            _runs = Nothing
            If AutoSize Then Size = GetPreferredSize(Size.Empty)
            Invalidate()
        End Sub
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Changed()
            End Set
        End Property
        Public Property WordWrap As Boolean
            Get
                Return _wrap
            End Get
            Set(value As Boolean)
                _wrap = value : Changed()
            End Set
        End Property
        Public Property TextAlignment As StringAlignment
            Get
                Return _align
            End Get
            Set(value As StringAlignment)
                _align = value : Changed()
            End Set
        End Property
        Public Property TextLineAlignment As StringAlignment
            Get
                Return _lineAlign
            End Get
            Set(value As StringAlignment)
                _lineAlign = value : Changed()
            End Set
        End Property
        Public Property PaddingLeft As Integer
            Get
                Return _pad(0)
            End Get
            Set(value As Integer)
                _pad(0) = value : Changed()
            End Set
        End Property
        Public Property PaddingRight As Integer
            Get
                Return _pad(1)
            End Get
            Set(value As Integer)
                _pad(1) = value : Changed()
            End Set
        End Property
        Public Property PaddingTop As Integer
            Get
                Return _pad(2)
            End Get
            Set(value As Integer)
                _pad(2) = value : Changed()
            End Set
        End Property
        Public Property PaddingBottom As Integer
            Get
                Return _pad(3)
            End Get
            Set(value As Integer)
                _pad(3) = value : Changed()
            End Set
        End Property
        Public Overrides Property AutoSize As Boolean
            Get
                Return MyBase.AutoSize
            End Get
            Set(value As Boolean)
                MyBase.AutoSize = value : Changed()
            End Set
        End Property
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            Changed() : MyBase.OnTextChanged(e)
        End Sub
        Protected Overrides Sub OnFontChanged(e As EventArgs)
            Changed() : MyBase.OnFontChanged(e)
        End Sub
        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            _runs = Nothing : MyBase.OnSizeChanged(e)
        End Sub
        Private ReadOnly Property ImageWidth As Integer
            Get
                Return If(_image Is Nothing, 0, _image.Width + 4)
            End Get
        End Property
        Private Function Measure(wrapWidth As Integer, alignWidth As Integer, ByRef sz As Size) As List(Of MarkupRun)
            Using b As New Bitmap(1, 1), g = Graphics.FromImage(b)
                Return MarkupRun.Layout(g, Text, Font, If(Enabled, ForeColor, SystemColors.GrayText), wrapWidth, alignWidth, _align, sz)
            End Using
        End Function
        ''' <summary>The size of the rendered markup plus padding and image, kept within MinimumSize and MaximumSize.</summary>
        Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
            Dim extraW = _pad(0) + _pad(1) + ImageWidth, maxW = If(MaximumSize.Width > 0, MaximumSize.Width, Integer.MaxValue \ 2)
            Dim sz As Size
            Measure(If(_wrap, maxW - extraW, Integer.MaxValue \ 2), 0, sz)
            Dim w = sz.Width + extraW, h = Math.Max(sz.Height, If(_image Is Nothing, 0, _image.Height)) + _pad(2) + _pad(3)
            w = Math.Max(MinimumSize.Width, Math.Min(w, maxW))
            h = Math.Max(MinimumSize.Height, If(MaximumSize.Height > 0, Math.Min(h, MaximumSize.Height), h))
            Return New Size(w, h)
        End Function
        Private Function Runs() As List(Of MarkupRun)
            If _runs IsNot Nothing Then Return _runs
            Dim cw = Width - _pad(0) - _pad(1) - ImageWidth, sz As Size
            _runs = Measure(If(_wrap, cw, Integer.MaxValue \ 2), cw, sz)
            Dim ox = _pad(0) + ImageWidth, ch = Height - _pad(2) - _pad(3)
            Dim oy = _pad(2) + If(_lineAlign = StringAlignment.Center, (ch - sz.Height) \ 2, If(_lineAlign = StringAlignment.Far, ch - sz.Height, 0))
            For Each r In _runs
                r.Bounds.Offset(ox, oy)
            Next
            Return _runs
        End Function
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            BackgroundStyle.Paint(e.Graphics, ClientRectangle)
            If _image IsNot Nothing Then e.Graphics.DrawImage(_image, _pad(0), (Height - _image.Height) \ 2, _image.Width, _image.Height)
            For Each r In Runs()
                TextRenderer.DrawText(e.Graphics, r.Text, r.Font, r.Bounds.Location, r.Color, TextFormatFlags.NoPadding)
            Next
            MyBase.OnPaint(e)
        End Sub
        Private Function LinkAt(p As Point) As MarkupRun
            Return Runs().FirstOrDefault(Function(r) r.HRef IsNot Nothing AndAlso r.Bounds.Contains(p))
        End Function
        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            Cursor = If(LinkAt(e.Location) IsNot Nothing, Cursors.Hand, Cursors.Default)
            MyBase.OnMouseMove(e)
        End Sub
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            Dim l = LinkAt(e.Location)
            If l IsNot Nothing AndAlso e.Button = MouseButtons.Left Then RaiseEvent MarkupLinkClick(Me, New MarkupLinkClickEventArgs(l.Text, l.HRef))
            MyBase.OnMouseClick(e)
        End Sub
    End Class

    ''' <summary>A button whose SubItems drop down as a menu (on click when AutoExpandOnClick, else from its arrow) or pop up with Popup.</summary>
    Public Class ButtonX
        Inherits Button
        Private Shared ReadOnly Tips As New ToolTip
        Private _downX As Integer, _tooltip As String = "", _align As eButtonTextAlignment, _imagePos As eImagePosition
        Public Event PopupShowing As EventHandler
        Public Event PopupClose As EventHandler
        Public ReadOnly Property SubItems As New SubItemsCollection(Nothing)
        Public Property AutoExpandOnClick As Boolean
        Public Property ColorTable As eButtonColor
        Public Property FocusCuesEnabled As Boolean
        Public Property ImageFixedSize As Size
        Public Property Shape As ShapeDescriptor
        Public Property ShowSubItems As Boolean = True
        Public Property SplitButton As Boolean
        Public Property Style As eDotNetBarStyle
        Public Sub New()
            SubItems.Changed = AddressOf Invalidate
        End Sub
        ''' <summary>Raises Click while enabled, also when the button is not shown (the proxy checker's grid menu
        ''' clicks its hidden anonymity button); a WinForms Button clicks only a selectable one.</summary>
        Public Shadows Sub PerformClick()
            If Enabled Then OnClick(EventArgs.Empty)
        End Sub
        Public Property TextColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property
        Public Property Tooltip As String
            Get
                Return _tooltip
            End Get
            Set(value As String)
                _tooltip = value : Tips.SetToolTip(Me, ItemMenu.Plain(value))
            End Set
        End Property
        Public Property TextAlignment As eButtonTextAlignment
            Get
                Return _align
            End Get
            Set(value As eButtonTextAlignment)
                _align = value
                TextAlign = If(value = eButtonTextAlignment.Left, ContentAlignment.MiddleLeft, If(value = eButtonTextAlignment.Right, ContentAlignment.MiddleRight, ContentAlignment.MiddleCenter))
            End Set
        End Property
        Public Property ImagePosition As eImagePosition
            Get
                Return _imagePos
            End Get
            Set(value As eImagePosition)
                _imagePos = value
                TextImageRelation = {TextImageRelation.ImageBeforeText, TextImageRelation.TextBeforeImage, TextImageRelation.ImageAboveText, TextImageRelation.TextAboveImage}(value)
            End Set
        End Property
        Private ReadOnly Property HasMenu As Boolean
            Get
                Return ShowSubItems AndAlso SubItems.Count > 0
            End Get
        End Property
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            _downX = e.X : MyBase.OnMouseDown(e)
        End Sub
        Protected Overrides Sub OnClick(e As EventArgs)
            If HasMenu AndAlso (AutoExpandOnClick OrElse _downX > Width - 14) Then
                _downX = 0
                Popup(PointToScreen(New Point(0, Height)))
            Else
                MyBase.OnClick(e)
            End If
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not HasMenu Then Return
            Dim x = Width - 10, y = Height \ 2 - 1
            e.Graphics.FillPolygon(SystemBrushes.ControlText, {New Point(x - 3, y), New Point(x + 4, y), New Point(x, y + 4)})
        End Sub
        ''' <summary>Shows SubItems as a context menu at a screen point, raising PopupShowing before and PopupClose after.</summary>
        Public Sub Popup(p As Point)
            RaiseEvent PopupShowing(Me, EventArgs.Empty)
            Dim m = ItemMenu.Build(SubItems)
            AddHandler m.Closed, Sub() RaiseEvent PopupClose(Me, EventArgs.Empty)
            m.Show(p)
        End Sub
    End Class

    ''' <summary>A panel painted from its ItemStyle: background, border and text.</summary>
    Public Class PanelEx
        Inherits Panel
        Public Property CanvasColor As Color
        Public Property ColorSchemeStyle As eDotNetBarStyle
        Public ReadOnly Property Style As New ItemStyle
        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer, True)
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim bg = Style.BackColor1.Resolved, r = ClientRectangle
            If Not bg.IsEmpty Then
                Using b As New SolidBrush(bg)
                    e.Graphics.FillRectangle(b, r)
                End Using
            End If
            If Style.Border <> eBorderType.None AndAlso Not Style.BorderColor.Resolved.IsEmpty Then
                Using p As New Pen(Style.BorderColor.Resolved)
                    e.Graphics.DrawRectangle(p, 0, 0, r.Width - 1, r.Height - 1)
                End Using
            End If
            Dim fc = Style.ForeColor.Resolved
            Using b As New SolidBrush(If(fc.IsEmpty, ForeColor, fc)), f As New StringFormat With {.Alignment = Style.Alignment, .LineAlignment = StringAlignment.Center}
                e.Graphics.DrawString(Text, Font, b, r, f)
            End Using
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
