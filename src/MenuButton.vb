' Makes a Button that opens a ContextMenuStrip on a left mouse press. The menu appears below the
' button's left edge or at the cursor. When a menu with items is set and AutoSize is off, it also
' paints a small downward triangle near the right edge. The Image property is shadowed: the real
' image is kept privately and drawn in OnPaint by ImageAlign, while the base Button holds only a
' blank bitmap of the same size. The tooltip is created lazily, owner-drawn, and disposed with the
' button.
Imports System.ComponentModel

Public Class MenuButton
    Inherits Button

    ''' <summary>
    ''' Backing field for Menu. Dispose leaves the strip alone.
    ''' </summary>
    Private menuStrip As ContextMenuStrip

    ''' <summary>
    ''' When True, a left click shows the menu at the cursor instead of below the button.
    ''' </summary>
    <DefaultValue(False)>
    Public Property ShowMenuUnderCursor As Boolean

    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub Usage()
    End Sub

    ''' <summary>
    ''' Invalidates so the dropdown arrow appears or disappears with the menu.
    ''' </summary>
    Public Property Menu As ContextMenuStrip
        Set(value As ContextMenuStrip)
            menuStrip = value
            Me.Invalidate()
        End Set
        Get
            Return menuStrip
        End Get
    End Property

    ''' <summary>
    ''' In design mode even the base handler is skipped. The point (0, Height) is in button client
    ''' coordinates, so the menu's top-left sits at the button's bottom-left corner.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(mevent As MouseEventArgs)
        On Error Resume Next
        If Me.DesignMode = True Then Exit Sub
        MyBase.OnMouseDown(mevent)
        If Me.Menu Is Nothing = False Then
            If mevent.Button = MouseButtons.Left Then
                Dim lct As Point
                If Me.ShowMenuUnderCursor = True Then
                    lct = mevent.Location
                Else
                    lct = New Point(0, Me.Height)
                End If
                Me.Menu.Show(Me, lct)
            End If
        End If
    End Sub

    Private focusCauseEnabledValue As Boolean = True
    ''' <summary>
    ''' False clears the Selectable style, so the button cannot take focus.
    ''' </summary>
    Public Property FocusCauseEnabled As Boolean
        Set(value As Boolean)
            focusCauseEnabledValue = value
            Me.SetStyle(ControlStyles.Selectable, value)
        End Set
        Get
            Return focusCauseEnabledValue
        End Get
    End Property

    Private dropdownArrowVisibleValue As Boolean = True
    Public Property DropdownArrowVisible As Boolean
        Set(value As Boolean)
            dropdownArrowVisibleValue = value
            Me.Invalidate()
        End Set
        Get
            Return dropdownArrowVisibleValue
        End Get
    End Property

    Private imageValue As Image
    ''' <summary>
    ''' Keeps the base image in step with imageValue. With no image it clears the base; otherwise it
    ''' swaps in a fully transparent bitmap of the same size. Either way it disposes the image the
    ''' base held before.
    ''' </summary>
    Private Sub UpdateBaseImage()
        On Error Resume Next
        If Me.DesignMode = True Then Exit Sub

        If Me.imageValue Is Nothing Then
            Dim oldBm As Image = MyBase.Image
            MyBase.Image = Nothing
            If oldBm Is Nothing = False Then oldBm.Dispose()
            Exit Sub
        End If

        ' The base Button still lays out around an image of this size but draws nothing visible;
        ' OnPaint draws the real picture.
        Dim bm As New Bitmap(imageValue.Width, imageValue.Height)
        Using g As Graphics = Graphics.FromImage(bm)
            g.Clear(Color.Transparent)
            Dim oldBm As Image = MyBase.Image
            MyBase.Image = bm
            If oldBm Is Nothing = False Then oldBm.Dispose()
        End Using
    End Sub
    ''' <summary>
    ''' Shadows, so code holding the control as a Button reads the blank base bitmap instead of this
    ''' image.
    ''' </summary>
    Public Shadows Property Image As Image
        Set(value As Image)
            Me.imageValue = value
            Me.UpdateBaseImage()
            Me.Invalidate()
        End Set
        Get
            Return imageValue
        End Get
    End Property
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        On Error Resume Next
        MyBase.OnPaint(e)
        If Me.DesignMode = True Then Exit Sub

        ' The arrow needs all four conditions: the flag set, AutoSize off, a menu, and at least
        ' one item.
        Dim sValDropdownPicVisible As Boolean = dropdownArrowVisibleValue AndAlso Me.AutoSize = False AndAlso Me.Menu Is Nothing = False AndAlso Me.Menu.Items.Count > 0
        If sValDropdownPicVisible = True Then
            ' Example for a 75x23 client: left 61, top CInt(10.5)=10 by banker's rounding, giving
            ' a downward triangle (61,10),(68,10),(64,14) that is 7 px wide and 4 px tall.
            Dim sValDropdownLeftPic As Integer = Me.ClientRectangle.Width - 14
            Dim sValDropdownTopPic As Integer = CInt(Me.ClientRectangle.Height / 2 - 1)
            Dim sValDropdownBrush As Brush = If(Me.Enabled = True, SystemBrushes.ControlText, SystemBrushes.ControlDark)
            Dim aMyPoints() As Point = New Point() _
            {
                New Point(sValDropdownLeftPic, sValDropdownTopPic),
                New Point(sValDropdownLeftPic + 7, sValDropdownTopPic),
                New Point(sValDropdownLeftPic + 3, sValDropdownTopPic + 4)
            }
            e.Graphics.FillPolygon(sValDropdownBrush, aMyPoints)
        End If

        Dim sValImageAligns As ContentAlignment = Me.ImageAlign
        ' Inset used on the aligned edges. BorderSize 1 gives 2 px.
        Dim sValMarginLeft As Integer = Me.FlatAppearance.BorderSize + 1
        If imageValue Is Nothing = False Then
            Dim sValX As Integer = sValMarginLeft
            ' The start values give a middle-left placement. Example: height 23 with a 16 px image
            ' gives (23-16)\2 = 3.
            Dim sValY As Integer = CInt(Me.Height - imageValue.Height) \ 2
            If sValImageAligns = ContentAlignment.BottomCenter Then
                sValY = Me.Height - imageValue.Height - sValMarginLeft
                sValX = CInt(Me.Width - imageValue.Width) \ 2
            ElseIf sValImageAligns = ContentAlignment.BottomLeft Then
                sValY = Me.Height - imageValue.Height - sValMarginLeft
            ElseIf sValImageAligns = ContentAlignment.BottomRight Then
                sValY = Me.Height - imageValue.Height - sValMarginLeft
                sValX = Me.Width - imageValue.Width - sValMarginLeft

            ElseIf sValImageAligns = ContentAlignment.MiddleCenter Then
                sValY = CInt(Me.Height - imageValue.Height) \ 2
                sValX = CInt(Me.Width - imageValue.Width) \ 2

            ElseIf sValImageAligns = ContentAlignment.MiddleLeft Then
                sValY = CInt(Me.Height - imageValue.Height) \ 2
            ElseIf sValImageAligns = ContentAlignment.MiddleRight Then
                sValY = CInt(Me.Height - imageValue.Height) \ 2
                sValX = Me.Width - imageValue.Width - sValMarginLeft

            ElseIf sValImageAligns = ContentAlignment.TopCenter Then
                ' Only TopCenter adds Padding.Top; the other alignments ignore Padding.
                sValY = Me.Padding.Top + sValMarginLeft
                sValX = CInt(Me.Width - imageValue.Width) \ 2
            ElseIf sValImageAligns = ContentAlignment.TopLeft Then
                sValY = sValMarginLeft
                sValX = sValMarginLeft
            ElseIf sValImageAligns = ContentAlignment.TopRight Then
                sValY = sValMarginLeft
                sValX = Me.Width - imageValue.Width - sValMarginLeft
            End If
            e.Graphics.DrawImage(imageValue, sValX, sValY, imageValue.Width, imageValue.Height)
        End If
    End Sub

    Private toolTipTextValue As String
    Public Property ToolTipText As String
        Set(value As String)
            toolTipTextValue = value
            Me.UpdateToolTip()
        End Set
        Get
            Return Me.toolTipTextValue
        End Get
    End Property

    Private toolTipValue As ToolTip
    ''' <summary>
    ''' The first read creates an owner-drawn ToolTip wired to ToolTip_Draw. A ToolTip assigned from
    ''' outside gets no Draw handler. Assigning Nothing makes the next read create a fresh one.
    ''' </summary>
    Public Property ToolTip As ToolTip
        Get
            If Me.toolTipValue Is Nothing = True Then
                toolTipValue = New ToolTip
                toolTipValue.OwnerDraw = True
                AddHandler toolTipValue.Draw, AddressOf Me.ToolTip_Draw
            End If
            Return toolTipValue
        End Get
        Set(value As ToolTip)
            toolTipValue = value
            Me.UpdateToolTip()
        End Set
    End Property
    ''' <summary>
    ''' RemoveAll clears every control on this ToolTip, including other controls if it is shared.
    ''' </summary>
    Private Sub UpdateToolTip()
        Me.ToolTip.RemoveAll()
        Me.ToolTip.SetToolTip(Me, Me.toolTipTextValue)
    End Sub
    ''' <summary>
    ''' Owner drawing that paints background, border and text in the standard way.
    ''' </summary>
    Private Sub ToolTip_Draw(sender As Object, e As DrawToolTipEventArgs)
        On Error Resume Next
        e.DrawBackground()
        e.DrawBorder()
        e.DrawText()
    End Sub

    ''' <summary>
    ''' Also disposes a ToolTip assigned from outside, since the field is disposed whatever its
    ''' source.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        On Error Resume Next
        MyBase.Dispose(disposing)
        If disposing = True Then
            If Me.toolTipValue Is Nothing = False Then
                toolTipValue.Dispose()
                toolTipValue = Nothing
            End If
        End If
    End Sub
End Class
