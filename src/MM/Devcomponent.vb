' Shared helpers for a WinForms program built on DevComponents DotNetBar: they save and restore
' form size, position and window state through ReadINI and WriteINI under each form's Name, build
' skin and UI-language menus, and manage tooltips, tab content and key filtering. Skin state lives
' in shared fields. InitSkinMenu records the menu root, then SkinChanged, SkinColorChanged and
' SkinDefaultColor update StyleManager and write the choice back, and LoadStartupskin replays the
' saved choice at startup. MeLoading also hooks LocationChanged so later moves are clamped and
' saved. Every SuperTooltip made by AddToolTip is kept in _ToolTips, which ChangeToolTip and
' RemoveToolTip read and which a component's Disposed event empties.
Imports DevComponents.DotNetBar
Imports System.Globalization

Namespace MM
Public Class Devcomponent

    ''' <summary>
    ''' Set by the ButtonX overload of InitSkinMenu so that SkinChanged can uncheck its style items;
    ''' SkinChanged uses it only when OtherAppStyleMenuButtonItem is Nothing.
    ''' </summary>
    Private Shared OtherAppStyleMenu As DevComponents.DotNetBar.ButtonX
    ''' <summary>
    ''' Set by the ButtonItem overload of InitSkinMenu. When set, SkinChanged unchecks this menu's
    ''' items instead of OtherAppStyleMenu's.
    ''' </summary>
    Private Shared OtherAppStyleMenuButtonItem As DevComponents.DotNetBar.ButtonItem

    ''' <summary>
    ''' Passed to Drwing.ImageFromBase64String to make the icon of the skin menu root and of each
    ''' style item.
    ''' </summary>
    Private Shared _selSkinicon As String = ben.Bc
    ''' <summary>
    ''' Tint used by the non-Metro styles; Color.Empty means no tint. It is kept apart from the
    ''' Metro colour, so switching between Metro and other styles brings each one's own colour back.
    ''' </summary>
    Private Shared _selectedSkinColor As Color = Color.Empty
    Private Shared _selectedSkinMetroColor As Color = Color.Empty
    ''' <summary>
    ''' Overwritten from the saved setting by InitSkinMenu and LoadStartupskin. SkinChanged writes
    ''' it back after each choice.
    ''' </summary>
    Private Shared SelectedStyleIndex As Integer = eStyle.Office2010Blue
    ''' <summary>
    ''' HTML colour string parsed by ColorTranslator.FromHtml whenever the Metro colour is reset or
    ''' no valid saved value exists.
    ''' </summary>
    Private Shared _DefaultBackColor As String = ben.BD
    ''' <summary>
    ''' Level passed to Drwing.WhitenColor to derive the Metro canvas colour from the chosen base
    ''' colour.
    ''' </summary>
    Private Shared _WhitenColor As Byte = 245
    ''' <summary>
    ''' Tooltip components created by AddToolTip, kept per component so they stay alive.
    ''' </summary>
    Private Shared _ToolTips As New Dictionary(Of System.ComponentModel.IComponent, DevComponents.DotNetBar.SuperTooltip)

    ''' <summary>
    ''' Saves the form's geometry on close, but only when the form is on the primary screen. Size
    ''' and position are written only in the Normal state, so closing while maximized keeps the last
    ''' normal bounds. Left and Top are floored at 0.
    ''' </summary>
    Public Shared Sub MeClosing(ByRef frm As Form)
        On Error Resume Next
        Dim UseScreen As Screen = Screen.FromHandle(frm.Handle)
        If Not UseScreen.Primary Then Exit Sub

        If frm.WindowState = FormWindowState.Normal Then
            WriteINI(ben.Bd, frm.Name, ben.BE, frm.Width.ToString)
            WriteINI(ben.Bd, frm.Name, ben.Be, frm.Height.ToString)
            WriteINI(ben.Bd, frm.Name, ben.BF, Math.Max(frm.Left, 0).ToString)
            WriteINI(ben.Bd, frm.Name, ben.Bf, Math.Max(frm.Top, 0).ToString)
        End If

        ' The window state is saved unless minimized, so MeLoading never restores a form as
        ' minimized.
        If frm.WindowState <> FormWindowState.Minimized Then WriteINI(ben.Bd, frm.Name, ben.BG, CInt(frm.WindowState).ToString)
    End Sub

    ''' <summary>
    ''' Caps the requested minimum at the working area of the form's screen before delegating. For
    ''' example, a 1400x900 minimum on a 1920x1040 area stays 1400x900, while on a 1280x720 area it
    ''' becomes 1280x720.
    ''' </summary>
    Public Shared Sub MeLoading(ByRef frm As Form, minSize As Size)
        On Error Resume Next
        Dim UseScreen As Screen = Screen.FromControl(frm)
        Dim maxMinWidth = Math.Min(minSize.Width, UseScreen.WorkingArea.Width)
        Dim maxMinHeight = Math.Min(minSize.Height, UseScreen.WorkingArea.Height)
        MeLoading(frm, maxMinWidth, maxMinHeight)
    End Sub
    ''' <summary>
    ''' Restores saved size, position and window state. Because it sets StartPosition to Manual, it
    ''' must run before the form is first shown for the position to apply.
    ''' </summary>
    Public Shared Sub MeLoading(ByRef frm As Form, minWith As Integer, minHeight As Integer)
        On Error Resume Next
        Dim UseScreen As Screen = Screen.FromControl(frm)
        frm.StartPosition = FormStartPosition.Manual

        Dim maxW = UseScreen.WorkingArea.Width
        Dim maxH = UseScreen.WorkingArea.Height

        ' ReadINI is given minHeight and the working-area height as limits, and the smaller of the
        ' two as fallback. Width on the next line follows the same pattern.
        frm.Height = ReadINI(ben.Bd, frm.Name, ben.Be, minHeight, maxH, Math.Min(minHeight, maxH))
        frm.Width = ReadINI(ben.Bd, frm.Name, ben.BE, minWith, maxW, Math.Min(minWith, maxW))
        Dim Xaxis = ReadINI(ben.Bd, frm.Name, ben.BF, 0, maxW, 0)
        Dim Yaxis = ReadINI(ben.Bd, frm.Name, ben.Bf, 0, maxH, 0)
        Dim WinState = CType(ReadINI(ben.Bd, frm.Name, ben.BG, FormWindowState.Normal, FormWindowState.Maximized, FormWindowState.Normal), FormWindowState)
        ' The enforced MinimumSize is capped at 1280x720 and at the working area. Example: minimum
        ' 1400x900 on 1920x1040 gives MinimumSize 1280x720, while the restored size can still be
        ' 1400x900.
        Dim MiWidth = Math.Min(1280, minWith)
        MiWidth = Math.Min(maxW, MiWidth)

        Dim MiHeigth = Math.Min(720, minHeight)
        MiHeigth = Math.Min(maxH, MiHeigth)

        frm.MinimumSize = New System.Drawing.Size(MiWidth, MiHeigth)

        If frm.WindowState = FormWindowState.Normal Then
            ' When both saved coordinates are 0 or less, such as on first run, the form is
            ' centred. Example: width 1400 on a 1920-wide area gives Left = 520 \ 2 = 260.
            If Xaxis <= 0 And Yaxis <= 0 Then
                frm.Left = ((maxW - frm.Width)) \ 2
                frm.Top = ((maxH - frm.Height)) \ 2
            Else
                frm.Left = Math.Max(Xaxis, 0)
                frm.Top = Math.Max(Yaxis, 0)
            End If
        End If

        frm.WindowState = WinState
        ' Removing first keeps exactly one subscription when MeLoading runs more than once for the
        ' same form.
        RemoveHandler frm.LocationChanged, AddressOf MeLocationChangeHandling
        AddHandler frm.LocationChanged, AddressOf MeLocationChangeHandling
    End Sub

    ''' <summary>
    ''' Keeps a normal-state form on the primary screen from being parked off screen, then saves the
    ''' corrected position on every move. Setting Left or Top here raises LocationChanged again. The
    ''' second pass finds nothing left to correct, so the recursion stops.
    ''' </summary>
    Private Shared Sub MeLocationChangeHandling(e As Object, ByVal f As EventArgs)
        On Error Resume Next
        Dim frm = TryCast(e, Form)
        If frm Is Nothing Then Exit Sub

        If Not frm.WindowState = FormWindowState.Normal Then Exit Sub
        Dim UseScreen As Screen = Screen.FromHandle(frm.Handle)
        If Not UseScreen.Primary Then Exit Sub

        Dim FrameWidth As Integer = 0

        ' With FrameWidth 0 this pulls a form whose left edge is past the working-area width back
        ' to that width. Example: Left 2000 on a 1920-wide area gives Left = 2000 - 80 = 1920.
        If frm.Left + FrameWidth > UseScreen.WorkingArea.Width Then frm.Left -= Math.Abs((frm.Left + FrameWidth) - UseScreen.WorkingArea.Width)
        If frm.Top < 0 Then frm.Top = 0
        ' If the right edge has gone left of x = 0, the form is shifted so the right edge sits at
        ' 0. The next line caps Top at the working-area height in the same way.
        If frm.Left + frm.Width < FrameWidth Then frm.Left += FrameWidth - (frm.Left + frm.Width)
        If frm.Top + FrameWidth > UseScreen.WorkingArea.Height Then frm.Top -= Math.Abs((frm.Top + FrameWidth) - UseScreen.WorkingArea.Height)

        WriteINI(ben.Bd, frm.Name, ben.BF, Math.Max(frm.Left, 0).ToString)
        WriteINI(ben.Bd, frm.Name, ben.Bf, Math.Max(frm.Top, 0).ToString)
    End Sub
    ''' <summary>
    ''' Measures the height from the window's outer top to the top of its client area, both in
    ''' screen coordinates, which covers the title bar and top border. Example: frm.Top 100 and
    ''' client top 131 give 31. It returns 0 for Nothing or on any exception.
    ''' </summary>
    Public Shared Function GetControlBoxHeight(frm As Form) As Integer
        Try
            If frm Is Nothing Then Return 0
            Dim CliR As Rectangle = frm.RectangleToScreen(frm.ClientRectangle)
            Dim ControlBoxHeight As Integer = CliR.Top - frm.Top
            Return ControlBoxHeight
        Catch ex As Exception
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Hooks Load to create a temporary folder and FormClosed to delete one, so the calling form
    ''' bounds that folder's lifetime.
    ''' </summary>
    Public Shared Sub ApplicationFormLoaded(frm As Form)
        On Error Resume Next
        AddHandler frm.Load, AddressOf Me_Loaded
        AddHandler frm.FormClosed, AddressOf Me_Unload
    End Sub

    Private Shared Sub Me_Loaded(e As Object, ByVal f As EventArgs)
        On Error Resume Next
        Dim TempFolder As String = Locations.GetTempPath()
        ' The folder path is the temp path, then AppName, then ben.Bg, joined with no separator
        ' added.
        Dim AppTempFolder = String.Concat(TempFolder, AppName, ben.Bg)
        If Not System.IO.Directory.Exists(AppTempFolder) Then System.IO.Directory.CreateDirectory(AppTempFolder)
    End Sub
    Private Shared Sub Me_Unload(e As Object, ByVal f As FormClosedEventArgs)
        On Error Resume Next
        Dim TempFolder As String = Locations.GetTempPath()
        ' Deletes the folder returned by Locations.GetApplicationTempFolder recursively, with all
        ' its contents.
        Dim AppTempFolder = Locations.GetApplicationTempFolder()
        If System.IO.Directory.Exists(AppTempFolder) Then System.IO.Directory.Delete(AppTempFolder, True)
    End Sub

    ''' <summary>
    ''' Forms are gathered into a list first, because closing a form removes it from
    ''' Application.OpenForms and would break an enumeration of that live collection. Every form
    ''' other than mainForm is closed and then disposed.
    ''' </summary>
    Public Shared Sub CloseAllOpendFormBeforeClosingApp(mainForm As Form)
        On Error Resume Next
        Dim OpenForms = Application.OpenForms
        Dim FormsToRemove As List(Of Form) = New List(Of Form)

        For Each frm As Form In OpenForms
            If Not Object.Equals(frm, mainForm) Then FormsToRemove.Add(frm)
        Next

        For Each frm As Form In FormsToRemove
            frm.Close()
            frm.Dispose()
        Next

    End Sub
    ''' <summary>
    ''' Returns True only for an exact type match; a form whose class derives from frmType does not
    ''' count. Any exception yields False.
    ''' </summary>
    Public Shared Function isFormOpen(ByVal frmType As Type) As Boolean
        Try
            Dim OpenForms = Application.OpenForms
            For Each frm As Form In OpenForms
                If Object.Equals(frm.GetType, frmType) Then Return True
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same exact-type test as isFormOpen, written as a reference comparison of the Type objects.
    ''' </summary>
    Public Shared Function isFormOpen1(ByVal frmType As Type) As Boolean
        Try
            Dim OpenForms = Application.OpenForms
            For Each frm As Form In OpenForms
                If frm.GetType Is frmType Then Return True
            Next
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Computes, without moving the form, the top-left point that puts frm at a named spot on the
    ''' primary screen's working area. Shifting X and Y by -Marjin also pulls Right and Bottom in by
    ''' Marjin, which leaves a Marjin gap at the far edges. Example: a 1920x1040 area with Marjin 10
    ''' and a 400x200 form gives BotomRight = (1510, 830).
    ''' </summary>
    Public Shared Function SetFormLocation(ByVal frm As Form, Lokasyon As LocationNew, Optional ByVal Marjin As Integer = 0) As Point
        Dim screenBounds As Rectangle = Screen.PrimaryScreen.WorkingArea
        screenBounds.X -= Marjin
        screenBounds.Y -= Marjin

        ' Under a right-to-left installed OS UI culture, left and right are mirrored. For example,
        ' BotomRight returns x = Marjin and BottomLeft returns the far-right x.
        If CultureInfo.InstalledUICulture.TextInfo.IsRightToLeft Then
            Select Case Lokasyon
                Case LocationNew.BotomRight : Return New Point(Marjin, screenBounds.Bottom - frm.Height)
                Case LocationNew.BottomCenter : Return New Point((screenBounds.Right - frm.Width) \ 2, screenBounds.Bottom - frm.Height)
                Case LocationNew.BottomLeft : Return New Point((screenBounds.Right - frm.Width), screenBounds.Bottom - frm.Height)
                Case LocationNew.CenterCenter : Return New Point((screenBounds.Right - frm.Width) \ 2, (screenBounds.Bottom - frm.Height) \ 2)
                Case LocationNew.CenterLeft : Return New Point((screenBounds.Right - frm.Width), (screenBounds.Bottom - frm.Height) \ 2)
                Case LocationNew.CenterRight : Return New Point(Marjin, (screenBounds.Bottom - frm.Height) \ 2)
                Case LocationNew.TopCenter : Return New Point((screenBounds.Right - frm.Width) \ 2, Marjin)
                Case LocationNew.TopLeft : Return New Point((screenBounds.Right - frm.Width), Marjin)
                Case LocationNew.TopRight : Return New Point(Marjin, Marjin)
            End Select
        Else
            Select Case Lokasyon
                Case LocationNew.BotomRight : Return New Point(screenBounds.Right - frm.Width, screenBounds.Bottom - frm.Height)
                Case LocationNew.BottomCenter : Return New Point((screenBounds.Right - frm.Width) \ 2, screenBounds.Bottom - frm.Height)
                Case LocationNew.BottomLeft : Return New Point(Marjin, screenBounds.Bottom - frm.Height)
                Case LocationNew.CenterCenter : Return New Point((screenBounds.Right - frm.Width) \ 2, (screenBounds.Bottom - frm.Height) \ 2)
                Case LocationNew.CenterLeft : Return New Point(Marjin, (screenBounds.Bottom - frm.Height) \ 2)
                Case LocationNew.CenterRight : Return New Point(screenBounds.Right - frm.Width, (screenBounds.Bottom - frm.Height) \ 2)
                Case LocationNew.TopCenter : Return New Point((screenBounds.Right - frm.Width) \ 2, Marjin)
                Case LocationNew.TopLeft : Return New Point(Marjin, Marjin)
                Case LocationNew.TopRight : Return New Point(screenBounds.Right - frm.Width, Marjin)
            End Select
        End If

        ' Any LocationNew value not listed leaves the form's current location unchanged.
        Return frm.Location
    End Function

    ''' <summary>
    ''' Converts the control's client origin to screen coordinates.
    ''' </summary>
    Public Shared Function GetAbsoluteLocationOfControl(ByVal ctl As Control) As Point
        Return ctl.PointToScreen(Point.Empty)
    End Function


    ''' <summary>
    ''' Anchoring to all four sides makes a control stretch with its parent in both directions.
    ''' </summary>
    Public Shared Function AnchorAll() As AnchorStyles
        Return AnchorStyles.Bottom Or AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
    End Function

    ''' <summary>
    ''' Dispatches on the runtime type; objects that are neither ButtonItem nor ButtonX are ignored.
    ''' </summary>
    Public Shared Sub UnCheckedSubItems(ByVal ParentObj As Object)
        If TypeOf ParentObj Is ButtonItem Then
            UnCheckedSubItems(CType(ParentObj, ButtonItem))
        ElseIf TypeOf ParentObj Is ButtonX Then
            UnCheckedSubItems(CType(ParentObj, ButtonX))
        End If
    End Sub

    ''' <summary>
    ''' Unchecks only the direct ButtonItem children; nested sub-menus and items of other types are
    ''' left as they are.
    ''' </summary>
    Public Shared Sub UnCheckedSubItems(ByVal ParentObj As ButtonItem)
        On Error Resume Next
        If ParentObj Is Nothing Then Return
        For RootIndex As Integer = 0 To ParentObj.SubItems.Count - 1
            Dim itm = TryCast(ParentObj.SubItems.Item(RootIndex), ButtonItem)
            If itm IsNot Nothing Then itm.Checked = False
        Next
    End Sub
    Public Shared Sub UnCheckedSubItems(ByVal ParentObj As ButtonX)
        On Error Resume Next
        If ParentObj Is Nothing Then Return
        For RootIndex As Integer = 0 To ParentObj.SubItems.Count - 1
            Dim itm = TryCast(ParentObj.SubItems.Item(RootIndex), ButtonItem)
            If itm IsNot Nothing Then itm.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' StartFrom 0 clears every sub-item; otherwise items from index StartFrom to the end are
    ''' removed. They are collected before removal so that indices do not shift mid-loop. Example: 5
    ''' items with StartFrom 2 remove items 2, 3 and 4, and a StartFrom at or past the count removes
    ''' nothing.
    ''' </summary>
    Public Shared Sub RemoveSubitems(itm As ButtonX, Optional StartFrom As Integer = 0)
        On Error Resume Next
        If itm Is Nothing Then Return
        If StartFrom = 0 Then
            itm.SubItems.Clear()
        Else
            Dim ItemsListToRemove As List(Of ButtonItem) = New List(Of ButtonItem)
            For i1 = StartFrom To itm.SubItems.Count - 1
                ItemsListToRemove.Add(CType(itm.SubItems.Item(i1), ButtonItem))
            Next
            If ItemsListToRemove.Count > 0 Then itm.SubItems.RemoveRange(ItemsListToRemove.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Same removal rule as the ButtonX overload, applied to a ButtonItem's sub-items.
    ''' </summary>
    Public Shared Sub RemoveSubitems(itm As ButtonItem, Optional StartFrom As Integer = 0)
        On Error Resume Next
        If itm Is Nothing Then Return
        If StartFrom = 0 Then
            itm.SubItems.Clear()
        Else
            Dim ItemsListToRemove As List(Of ButtonItem) = New List(Of ButtonItem)
            For i1 = StartFrom To itm.SubItems.Count - 1
                ItemsListToRemove.Add(CType(itm.SubItems.Item(i1), ButtonItem))
            Next
            If ItemsListToRemove.Count > 0 Then itm.SubItems.RemoveRange(ItemsListToRemove.ToArray)
        End If
    End Sub

    ''' <summary>
    ''' Walks Parent links up to the topmost ancestor, and returns the node itself when it has no
    ''' parent. Example: for A &gt; B &gt; C, starting at C, NodeLevel becomes B, then A, and the
    ''' walk stops because A has no parent, so A is returned.
    ''' </summary>
    Public Shared Function FindRootNode(ByVal nNode As DevComponents.AdvTree.Node) As DevComponents.AdvTree.Node
        If nNode Is Nothing Then Return Nothing
        If nNode.Parent Is Nothing Then Return nNode
        Dim nNodeParent = nNode.Parent
        Dim NodeLevel = nNode.Parent
        Do
            nNodeParent = nNodeParent.Parent
            If nNodeParent IsNot Nothing Then
                NodeLevel = nNodeParent
            Else
                Exit Do
            End If
            If nNodeParent.Parent Is Nothing Then Exit Do
        Loop
        Return NodeLevel
    End Function
    ''' <summary>
    ''' Same upward walk for a standard TreeNode.
    ''' </summary>
    Public Shared Function FindRootNode(ByVal nNode As TreeNode) As TreeNode
        If nNode Is Nothing Then Return Nothing
        If nNode.Parent Is Nothing Then Return nNode
        Dim nNodeParent = nNode.Parent
        Dim NodeLevel = nNode.Parent
        Do
            nNodeParent = nNodeParent.Parent
            If nNodeParent IsNot Nothing Then
                NodeLevel = nNodeParent
            Else
                Exit Do
            End If
            If nNodeParent.Parent Is Nothing Then Exit Do
        Loop
        Return NodeLevel
    End Function

    ''' <summary>
    ''' Focuses the drop-down tree as soon as the mouse moves over it. The focused control receives
    ''' the mouse-wheel messages.
    ''' </summary>
    Private Shared Sub MMTree_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Dim MMTree = TryCast(sender, DevComponents.AdvTree.AdvTree)
            If MMTree IsNot Nothing Then If Not MMTree.Focused Then MMTree.Focus()
        Catch ex As Exception
        End Try

    End Sub

    Public Shared Sub EnableComboTreeAutoScrollWhenPopUpShowing(cbTree As DevComponents.DotNetBar.Controls.ComboTree)
        Try
            If cbTree Is Nothing Then Exit Sub
            ' Remove before add keeps a single MouseMove subscription no matter how often this is
            ' called for the same ComboTree.
            RemoveHandler cbTree.AdvTree.MouseMove, AddressOf MMTree_MouseMove
            AddHandler cbTree.AdvTree.MouseMove, AddressOf MMTree_MouseMove
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the menu with one checkable item per eStyle value from 0 to eStyle.Metro, then adds
    ''' a colour picker and a reset item. Each style item's Tag holds its index as text, which
    ''' SkinChanged parses. The item equal to the saved style is checked.
    ''' </summary>
    Public Shared Sub InitSkinMenu(rootItem As DevComponents.DotNetBar.ButtonX)
        On Error Resume Next
        Dim i1 As Integer = 0, i2 As Integer = 1
        SelectedStyleIndex = ReadINI(ben.Bd, ben.BH, ben.Bh, eStyle.Office2007Blue, eStyle.Metro, DefaultStyleIndex)
        OtherAppStyleMenu = rootItem
        ' Sub-items are hidden while the menu is cleared and refilled, and shown again at the end.
        rootItem.SubItems.Clear()
        rootItem.AutoExpandOnClick = True
        rootItem.Image = Drwing.ImageFromBase64String(_selSkinicon)
        rootItem.ShowSubItems = False
        For i1 = 0 To eStyle.Metro
            Dim NewSkinItem As ButtonItem = New ButtonItem()
            NewSkinItem.Text = System.Enum.GetName(GetType(eStyle), i1)
            NewSkinItem.Image = rootItem.Image
            NewSkinItem.Tag = i1.ToString
            NewSkinItem.Checked = SelectedStyleIndex = i1
            NewSkinItem.Name = String.Concat(ben.BI, i1.ToString)
            AddHandler NewSkinItem.Click, AddressOf SkinChanged
            rootItem.SubItems.Add(NewSkinItem)
            NewSkinItem = Nothing
            i2 += 1
        Next
        Dim NewColor = New DevComponents.DotNetBar.ColorPickerDropDown()
        NewColor.BeginGroup = True
        ' IIf evaluates both branches, and the caption depends on IsLoggedIn() at build time only;
        ' the same holds for the reset item below.
        NewColor.Text = Convert.ToString(IIf(Not IsLoggedIn(), ben.Bi, ben.BJ))
        NewColor.Name = ben.Bj
        AddHandler NewColor.SelectedColorChanged, AddressOf SkinColorChanged
        rootItem.SubItems.Add(NewColor)

        Dim NewSkinItem1 As ButtonItem = New ButtonItem()
        NewSkinItem1.BeginGroup = False
        NewSkinItem1.Text = Convert.ToString(IIf(Not IsLoggedIn(), ben.BK, ben.Bk))
        NewSkinItem1.Name = ben.BL
        AddHandler NewSkinItem1.Click, AddressOf SkinDefaultColor
        rootItem.SubItems.Add(NewSkinItem1)

        rootItem.ShowSubItems = True
    End Sub

    ''' <summary>
    ''' ButtonItem version of the menu builder. It records the root in OtherAppStyleMenuButtonItem,
    ''' which SkinChanged prefers over the ButtonX root.
    ''' </summary>
    Public Shared Sub InitSkinMenu(rootItem As DevComponents.DotNetBar.ButtonItem)
        On Error Resume Next
        SelectedStyleIndex = ReadINI(ben.Bd, ben.BH, ben.Bh, eStyle.Office2007Blue, eStyle.Metro, DefaultStyleIndex)
        Dim i1 As Integer = 0, i2 As Integer = 1
        OtherAppStyleMenuButtonItem = rootItem
        rootItem.SubItems.Clear()
        rootItem.Image = Drwing.ImageFromBase64String(_selSkinicon)

        For i1 = 0 To eStyle.Metro
            Dim NewSkinItem As ButtonItem = New ButtonItem()
            NewSkinItem.Text = System.Enum.GetName(GetType(eStyle), i1)
            NewSkinItem.Image = rootItem.Image
            NewSkinItem.Tag = i1.ToString
            NewSkinItem.Checked = SelectedStyleIndex = i1
            NewSkinItem.Name = String.Concat(ben.BI, i1.ToString)
            AddHandler NewSkinItem.Click, AddressOf SkinChanged
            rootItem.SubItems.Add(NewSkinItem)
            NewSkinItem = Nothing
            i2 += 1
        Next
        Dim NewColor = New DevComponents.DotNetBar.ColorPickerDropDown()
        NewColor.BeginGroup = True
        NewColor.Text = Convert.ToString(IIf(Not IsLoggedIn(), ben.Bi, ben.BJ))
        NewColor.Name = ben.Bj
        AddHandler NewColor.SelectedColorChanged, AddressOf SkinColorChanged
        rootItem.SubItems.Add(NewColor)

        Dim NewSkinItem1 As ButtonItem = New ButtonItem()
        NewSkinItem1.BeginGroup = False
        NewSkinItem1.Text = Convert.ToString(IIf(Not IsLoggedIn(), ben.BK, ben.Bk))
        NewSkinItem1.Name = ben.BL
        AddHandler NewSkinItem1.Click, AddressOf SkinDefaultColor
        rootItem.SubItems.Add(NewSkinItem1)
        rootItem.ShowSubItems = True
    End Sub

    ''' <summary>
    ''' Stores the picked colour in the slot of the current style family (Metro or not) and saves it
    ''' as an HTML colour string under ben.Bl or ben.BM. It then applies the colour immediately.
    ''' </summary>
    Private Shared Sub SkinColorChanged(e As Object, ByVal f As EventArgs)
        On Error Resume Next
        Dim Sndr = TryCast(e, DevComponents.DotNetBar.ColorPickerDropDown)
        If Sndr IsNot Nothing Then
            If DevComponents.DotNetBar.StyleManager.Style = eStyle.Metro Then
                _selectedSkinMetroColor = Sndr.SelectedColor
                WriteINI(ben.Bd, ben.BH, ben.Bl, ColorTranslator.ToHtml(Sndr.SelectedColor).ToString)
            Else
                _selectedSkinColor = Sndr.SelectedColor
                WriteINI(ben.Bd, ben.BH, ben.BM, ColorTranslator.ToHtml(Sndr.SelectedColor).ToString)
            End If
            ApplyDefaultBackColor(Sndr.SelectedColor)
        End If
    End Sub
    ''' <summary>
    ''' Resets the current family's colour. Metro goes back to the parsed _DefaultBackColor, and
    ''' other styles go back to Color.Empty with ben.an saved. The reset colour is then applied.
    ''' </summary>
    Private Shared Sub SkinDefaultColor(e As Object, ByVal f As EventArgs)
        On Error Resume Next
        Dim Sndr = TryCast(e, DevComponents.DotNetBar.ButtonItem)
        If Sndr IsNot Nothing Then
            If DevComponents.DotNetBar.StyleManager.Style = eStyle.Metro Then
                _selectedSkinMetroColor = ColorTranslator.FromHtml(_DefaultBackColor)
                WriteINI(ben.Bd, ben.BH, ben.Bl, ColorTranslator.ToHtml(_selectedSkinMetroColor))
                ApplyDefaultBackColor(_selectedSkinMetroColor)
            Else
                _selectedSkinColor = Color.Empty
                WriteINI(ben.Bd, ben.BH, ben.BM, ben.an)
                ApplyDefaultBackColor(_selectedSkinColor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' For Metro, the canvas colour is the chosen colour passed through Drwing.WhitenColor with
    ''' _WhitenColor, and the chosen colour itself is the base. Other styles take the colour
    ''' directly as StyleManager.ColorTint.
    ''' </summary>
    Private Shared Sub ApplyDefaultBackColor(DefaultBackColor As Color)
        On Error Resume Next
        If DevComponents.DotNetBar.StyleManager.Style = eStyle.Metro Then
            Dim Skincolor = Drwing.WhitenColor(ColorTranslator.ToOle(DefaultBackColor), _WhitenColor)
            DevComponents.DotNetBar.StyleManager.MetroColorGeneratorParameters = New Metro.ColorTables.MetroColorGeneratorParameters(ColorTranslator.FromOle(Skincolor), DefaultBackColor)
        Else
            Dim Skincolor = Drwing.WhitenColor(ColorTranslator.ToOle(DefaultBackColor), 100)
            DevComponents.DotNetBar.StyleManager.ColorTint = DefaultBackColor
        End If
    End Sub

    ''' <summary>
    ''' Replays the saved style and colours at startup. A missing or unparseable Metro colour falls
    ''' back to _DefaultBackColor, and a missing or unparseable tint falls back to Color.Empty. Any
    ''' other failure is swallowed, leaving the library's current style.
    ''' </summary>
    Public Shared Sub LoadStartupskin()
        Try
            SelectedStyleIndex = ReadINI(ben.Bd, ben.BH, ben.Bh, eStyle.Office2007Blue, eStyle.Metro, DefaultStyleIndex)
            Dim SelectedMetroColor As String = ReadINI(ben.Bd, ben.BH, ben.Bl, _DefaultBackColor)
            Dim SelectedNONMetroColor As String = ReadINI(ben.Bd, ben.BH, ben.BM, ben.an)
            If String.IsNullOrEmpty(SelectedMetroColor) Then
                SelectedMetroColor = _DefaultBackColor
                _selectedSkinMetroColor = ColorTranslator.FromHtml(SelectedMetroColor)
            Else
                Try
                    _selectedSkinMetroColor = ColorTranslator.FromHtml(SelectedMetroColor)
                Catch ex As Exception
                    SelectedMetroColor = _DefaultBackColor
                    _selectedSkinMetroColor = ColorTranslator.FromHtml(SelectedMetroColor)
                End Try
            End If

            If String.IsNullOrEmpty(SelectedNONMetroColor) Then
                _selectedSkinColor = Color.Empty
            Else
                Try
                    _selectedSkinColor = ColorTranslator.FromHtml(SelectedNONMetroColor)
                Catch ex As Exception
                    _selectedSkinColor = Color.Empty
                End Try
            End If

            ' Metro switches the style first and then sets the generator colours. Other styles
            ' apply the tint before the style is set.
            If SelectedStyleIndex = eStyle.Metro Then
                DevComponents.DotNetBar.StyleManager.Style = eStyle.Metro
                Dim Skincolor = Drwing.WhitenColor(ColorTranslator.ToOle(_selectedSkinMetroColor), _WhitenColor)
                DevComponents.DotNetBar.StyleManager.MetroColorGeneratorParameters = New Metro.ColorTables.MetroColorGeneratorParameters(ColorTranslator.FromOle(Skincolor), _selectedSkinMetroColor)
            Else
                ApplyDefaultBackColor(_selectedSkinColor)
                ' Clamps the saved index into 0 to eStyle.Metro before casting. For example, a
                ' stored -3 becomes 0.
                DevComponents.DotNetBar.StyleManager.Style = CType(Math.Max(Math.Min(SelectedStyleIndex, eStyle.Metro), 0), eStyle)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on style items only. A sender that is not a ButtonItem, or whose Tag is not
    ''' numeric, is ignored. It unchecks the sibling items and the recorded menu, checks the sender,
    ''' applies the style and saves the index.
    ''' </summary>
    Private Shared Sub SkinChanged(e As Object, ByVal f As EventArgs)
        On Error Resume Next
        Dim Sendr = TryCast(e, DevComponents.DotNetBar.ButtonItem)
        If Sendr Is Nothing Then Exit Sub
        If Not IsNumeric(Sendr.Tag) Then Exit Sub

        Dim ParentDocTitleMenu = TryCast(Sendr.Parent, DevComponents.DotNetBar.ButtonItem)
        If ParentDocTitleMenu IsNot Nothing Then
            UnCheckedSubItems(ParentDocTitleMenu)
            Sendr.Checked = True
        End If

        If OtherAppStyleMenuButtonItem IsNot Nothing Then
            UnCheckedSubItems(OtherAppStyleMenuButtonItem)
            Sendr.Checked = True
        Else
            If OtherAppStyleMenu IsNot Nothing Then
                UnCheckedSubItems(OtherAppStyleMenu)
                Sendr.Checked = True
            End If
        End If

        SelectedStyleIndex = CInt(Sendr.Tag)

        If SelectedStyleIndex = eStyle.Metro Then
            DevComponents.DotNetBar.StyleManager.Style = eStyle.Metro
            Dim Skincolor = Drwing.WhitenColor(ColorTranslator.ToOle(_selectedSkinMetroColor), _WhitenColor)
            DevComponents.DotNetBar.StyleManager.MetroColorGeneratorParameters = New Metro.ColorTables.MetroColorGeneratorParameters(ColorTranslator.FromOle(Skincolor), _selectedSkinMetroColor)
        Else
            ' ChangeStyle gets the stored tint, and ApplyDefaultBackColor then sets
            ' StyleManager.ColorTint to the same colour.
            DevComponents.DotNetBar.StyleManager.ChangeStyle(CType(SelectedStyleIndex, eStyle), _selectedSkinColor)
            ApplyDefaultBackColor(_selectedSkinColor)
        End If

        ' Only when the style crosses into or out of Metro, every open form that shows a control
        ' box has ControlBox turned off and on again, so its window style is updated under the new
        ' look. Forms without a control box are skipped.
        If DevComponents.DotNetBar.StyleManager.PreviousStyle = eStyle.Metro And (DevComponents.DotNetBar.StyleManager.Style <> eStyle.Metro) Then
            For Each frm As Form In Application.OpenForms
                If frm.ControlBox Then
                    frm.ControlBox = False
                    frm.ControlBox = True
                End If
            Next
        ElseIf (DevComponents.DotNetBar.StyleManager.PreviousStyle <> eStyle.Metro) And DevComponents.DotNetBar.StyleManager.Style = eStyle.Metro Then
            For Each frm As Form In Application.OpenForms
                If frm.ControlBox Then
                    frm.ControlBox = False
                    frm.ControlBox = True
                End If
            Next
        End If

        WriteINI(ben.Bd, ben.BH, ben.Bh, SelectedStyleIndex.ToString)
    End Sub

    ''' <summary>
    ''' Maps each listed style to a fixed HTML colour. Any other style returns Nothing, which for a
    ''' Color is Color.Empty.
    ''' </summary>
    Public Shared Function GetCurrentSkinStyleBackColor() As Color
        Select Case StyleManager.Style
            Case eStyle.Office2007Blue : Return ColorTranslator.FromHtml(ben.Bm)
            Case eStyle.Office2007Silver : Return ColorTranslator.FromHtml(ben.BN)
            Case eStyle.Office2007Black : Return ColorTranslator.FromHtml(ben.Bn)
            Case eStyle.Office2007VistaGlass : Return ColorTranslator.FromHtml(ben.BO)
            Case eStyle.Office2010Silver : Return ColorTranslator.FromHtml(ben.Bo)
            Case eStyle.Office2010Blue : Return ColorTranslator.FromHtml(ben.BP)
            Case eStyle.Office2010Black : Return ColorTranslator.FromHtml(ben.Bp)
            Case eStyle.Windows7Blue : Return ColorTranslator.FromHtml(ben.BQ)
            Case eStyle.VisualStudio2010Blue : Return ColorTranslator.FromHtml(ben.Bq)
            Case eStyle.Metro : Return ColorTranslator.FromHtml(ben.BR)
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Gives the component a new SuperTooltip. An existing one for the same component is detached
    ''' and disposed, so at most one per component stays in _ToolTips. Disposed is subscribed only
    ''' the first time, so ReleaseToolTip runs once. Any exception is swallowed and leaves the table
    ''' untouched.
    ''' </summary>
    Public Shared Sub AddToolTip(ctl As System.ComponentModel.IComponent, BodyText As String, Optional HeaderText As String = "", Optional FooterText As String = "", Optional CustomSize As Size = Nothing, Optional BodyImage As Image = Nothing, Optional footerImage As Image = Nothing, Optional ShowTooltipImmediately As Boolean = False, Optional HoverDelayMultiplier As Integer = 1, Optional Clickable As Boolean = False)
        Try
            Dim newSuperToolTip = New DevComponents.DotNetBar.SuperTooltip()
                Dim superTooltipInfo3 = New DevComponents.DotNetBar.SuperTooltipInfo()
                superTooltipInfo3.HeaderText = HeaderText
                superTooltipInfo3.BodyText = BodyText
                superTooltipInfo3.FooterText = FooterText
                superTooltipInfo3.BodyImage = BodyImage
                superTooltipInfo3.FooterImage = footerImage
                ' A clickable tooltip stays for 1000 ms after the pointer leaves, which leaves
                ' time to reach a link inside it.
                If Clickable Then newSuperToolTip.DelayTooltipHideDuration = 1000
                ' Markup links clicked inside the tooltip are opened through
                ' GF.OpenLinkInWebBrowser.
                AddHandler newSuperToolTip.MarkupLinkClick, AddressOf OpenlinkInDefultBrowser
                superTooltipInfo3.CustomSize = CustomSize
                newSuperToolTip.TooltipDuration = 0
                newSuperToolTip.HoverDelayMultiplier = HoverDelayMultiplier
                newSuperToolTip.ShowTooltipImmediately = ShowTooltipImmediately
                newSuperToolTip.SetSuperTooltip(ctl, superTooltipInfo3)
            Dim oldSuperToolTip As DevComponents.DotNetBar.SuperTooltip = Nothing
            If _ToolTips.TryGetValue(ctl, oldSuperToolTip) Then
                oldSuperToolTip.SetSuperTooltip(ctl, Nothing)
                oldSuperToolTip.Dispose()
            Else
                ' Released with the component, so a closed form is not kept alive by the table.
                AddHandler ctl.Disposed, AddressOf ReleaseToolTip
            End If
            _ToolTips(ctl) = newSuperToolTip
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disposed handler: drops the component's entry from _ToolTips and disposes its SuperTooltip.
    ''' Senders not present in the table are ignored.
    ''' </summary>
    Private Shared Sub ReleaseToolTip(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim c As System.ComponentModel.IComponent = TryCast(sender, System.ComponentModel.IComponent)
        Dim t As DevComponents.DotNetBar.SuperTooltip = Nothing
        If c IsNot Nothing AndAlso _ToolTips.TryGetValue(c, t) Then
            _ToolTips.Remove(c)
            t.Dispose()
        End If
    End Sub

    Private Shared Sub OpenlinkInDefultBrowser(e As Object, ByVal f As MarkupLinkClickEventArgs)
        On Error Resume Next
        GF.OpenLinkInWebBrowser(f.HRef, True)
    End Sub

    ''' <summary>
    ''' Works only on a component that already got a tooltip from AddToolTip; otherwise it does
    ''' nothing. It edits that tooltip's info in place and sets it again, so header, body, footer
    ''' and size are all replaced by the given values, including the empty defaults.
    ''' </summary>
    Public Shared Sub ChangeToolTip(ApplyCtl As Windows.Forms.Control, BodyText As String, Optional HeaderText As String = "", Optional FooterText As String = "", Optional CustomSize As Size = Nothing, Optional BodyImage As Image = Nothing, Optional footerImage As Image = Nothing)
        Try
            Dim newSuperToolTip As DevComponents.DotNetBar.SuperTooltip = Nothing
            If Not _ToolTips.TryGetValue(ApplyCtl, newSuperToolTip) Then Exit Sub
                Dim superTooltipInfo3 = newSuperToolTip.GetSuperTooltip(ApplyCtl)
                If superTooltipInfo3 IsNot Nothing Then
                    superTooltipInfo3.CustomSize = CustomSize
                    superTooltipInfo3.HeaderText = HeaderText
                    superTooltipInfo3.BodyText = BodyText
                    superTooltipInfo3.FooterText = FooterText
                    newSuperToolTip.SetSuperTooltip(ApplyCtl, superTooltipInfo3)
                End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Detaches and disposes the tooltip and forgets the component. Unsubscribing Disposed keeps
    ''' ReleaseToolTip from running later for a component no longer in the table.
    ''' </summary>
    Public Shared Sub RemoveToolTip(ApplyCtl As Windows.Forms.Control)
        Try
            Dim newSuperToolTip As DevComponents.DotNetBar.SuperTooltip = Nothing
            If Not _ToolTips.TryGetValue(ApplyCtl, newSuperToolTip) Then Exit Sub
            newSuperToolTip.SetSuperTooltip(ApplyCtl, Nothing)
            _ToolTips.Remove(ApplyCtl)
            RemoveHandler ApplyCtl.Disposed, AddressOf ReleaseToolTip
            newSuperToolTip.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A throwaway ComboBoxEx supplies the exact type to match, so controls of derived types are
    ''' not hooked. Each call adds another MouseWheel handler to every match; repeats are harmless
    ''' because the handler only sets Handled.
    ''' </summary>
    Public Shared Sub DisableComboboxScroollExceptDroppedDown(c As Windows.Forms.Control)
        Dim comboDropDown = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        DisableComboboxScroollExceptDroppedDown(c.Controls, comboDropDown.GetType)
        comboDropDown = Nothing
    End Sub
    Public Shared Sub DisableComboboxScroollExceptDroppedDown(frm As Windows.Forms.Form)
        Dim comboDropDown = New DevComponents.DotNetBar.Controls.ComboBoxEx()
        DisableComboboxScroollExceptDroppedDown(frm.Controls, comboDropDown.GetType)
        comboDropDown = Nothing
    End Sub
    ''' <summary>
    ''' Recurses through every nested container, so combo boxes inside panels and group boxes are
    ''' covered too.
    ''' </summary>
    Private Shared Sub DisableComboboxScroollExceptDroppedDown(ByVal ctls As Control.ControlCollection, ByVal comboType As Type)
        If ctls Is Nothing OrElse ctls.Count = 0 Then Return
        For Each ctl As Control In ctls
            If ctl.GetType Is comboType Then AddHandler ctl.MouseWheel, AddressOf OnMouseWheel
            If ctl.HasChildren Then DisableComboboxScroollExceptDroppedDown(ctl.Controls, comboType)
        Next
    End Sub
    ''' <summary>
    ''' Marks the wheel event handled while the list is closed, so the wheel does not change the
    ''' selection; when it is dropped down, the wheel scrolls the list. WinForms passes a
    ''' HandledMouseEventArgs for MouseWheel, which DirectCast relies on.
    ''' </summary>
    Protected Shared Sub OnMouseWheel(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim ev As HandledMouseEventArgs = DirectCast(e, HandledMouseEventArgs)
        Dim comboBox = TryCast(sender, DevComponents.DotNetBar.Controls.ComboBoxEx)
        If comboBox Is Nothing Then Return
        ev.Handled = Not comboBox.DroppedDown
    End Sub

    ''' <summary>
    ''' Meant for KeyDown, it returns True and sets Handled when the key is refused. It first resets
    ''' the text to ben.an if the current text fails IsNumeric. Example: with text 12, D5 is allowed
    ''' (False) and the A key is refused (True).
    ''' </summary>
    Public Shared Function PreventNonNumericInputs(ByVal Sender As Control, e As KeyEventArgs, Optional ilkHaneSifirOlabilir As Boolean = True) As Boolean
        On Error Resume Next
        If Sender Is Nothing Then Return False

        Dim InputText As String = Convert.ToString(Sender.Text)
        If Not IsNumeric(InputText) Then Sender.Text = ben.an()
        ' Uses the text captured before the reset above, so non-numeric text does not count as
        ' empty here. With an empty box and the flag False, both zero keys are refused, so the first
        ' digit cannot be zero.
        If String.IsNullOrEmpty(InputText) AndAlso (Not ilkHaneSifirOlabilir) Then
            If (e.KeyCode = Keys.NumPad0 Or e.KeyCode = Keys.D0) Then
                e.Handled = True
                Return True
            End If
        End If

        ' The digits of the numeric keypad and of the top row (without Shift) pass. Ctrl+C, V, A and X
        ' pass, and pasted text is not checked until the next key press resets it if it is not numeric.
        If (e.KeyCode >= Keys.NumPad0 And e.KeyCode <= Keys.NumPad9) Or (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9 And Not e.Shift) Or e.KeyCode = Keys.Delete _
            Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right _
            Or (e.KeyCode = Keys.C And e.Control) Or (e.KeyCode = Keys.V And e.Control) Or (e.KeyCode = Keys.A And e.Control) _
            Or (e.KeyCode = Keys.X And e.Control) Or e.KeyCode = Keys.Back Then

        Else
            e.Handled = True
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the saved id when it matches a culture name, ignoring case, and returns it with its
    ''' saved casing. Otherwise it falls back to getDefaultUIlangID. Example: a saved value with no
    ''' matching culture name yields the default.
    ''' </summary>
    Public Shared Function GetSelectedUIlangID() As String
        On Error Resume Next
        Dim uiLangId As String = Convert.ToString(ReadINI(ben.Bd, ben.Br, ben.Br, ben.an))

        If String.IsNullOrEmpty(uiLangId) Then uiLangId = getDefaultUIlangID()

        If Not String.IsNullOrEmpty(uiLangId) Then
            Dim cultures = Globalization.CultureInfo.GetCultures(Globalization.CultureTypes.AllCultures)
            For Each language As Globalization.CultureInfo In cultures
                If language.Name.ToLower = uiLangId.ToLower Then Return uiLangId
            Next
        End If
        Return getDefaultUIlangID()
    End Function

    ''' <summary>
    ''' Returns ben.Bs when the current UI culture's two-letter name equals ben.BS, and ben.Bt in
    ''' every other case.
    ''' </summary>
    Private Shared Function getDefaultUIlangID() As String
        If Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName = ben.BS Then Return ben.Bs
        If Threading.Thread.CurrentThread.CurrentUICulture.TwoLetterISOLanguageName = ben.BT Then Return ben.Bt
        Return ben.Bt
    End Function

    ''' <summary>
    ''' Standalone adds the two language items straight to parent and copies the checked one's text
    ''' and 16x16 image onto parent. Otherwise they are nested under a sub-menu that is added to
    ''' parent. Each item's Tag holds the id written when it is clicked.
    ''' </summary>
    Public Shared Sub initUILanguage(parent As DevComponents.DotNetBar.ButtonX, Standalone As Boolean)
        On Error Resume Next
        parent.ShowSubItems = False
        Dim btns As DevComponents.DotNetBar.ButtonItem = New DevComponents.DotNetBar.ButtonItem(ben.BU)
        btns.Image = Drwing.ImageFromBase64String(Localization.GetLocalString(ben.d, ben.Bu, Nothing))
        btns.Text = ben.BV
        btns.BeginGroup = True
        If Not Standalone Then parent.SubItems.Add(btns)
        Dim btn As DevComponents.DotNetBar.ButtonItem
        Dim uiLangId As String = ReadINI(ben.Bd, ben.Br, ben.Br, ben.an)
        ' The saved id is lower-cased before comparing, so the checks below match regardless of
        ' stored case.
        If Not String.IsNullOrEmpty(uiLangId) Then uiLangId = uiLangId.ToLowerInvariant
        If String.IsNullOrEmpty(uiLangId) Then uiLangId = getDefaultUIlangID()

        btn = New DevComponents.DotNetBar.ButtonItem(ben.Bv)
        btn.Text = ben.BW
        btn.Tag = ben.Bt
        ' The checked state compares against ben.Bw, not against the Tag just set, and a checked
        ' item is also shown bold.
        btn.Checked = uiLangId.ToLowerInvariant = ben.Bw : If btn.Checked Then btn.FontBold = True
        btn.HotFontBold = True
        btn.Image = Drwing.ImageFromBase64String(Localization.GetLocalString(ben.b, ben.Bu, Nothing))
        btn.Image = Drwing.ResizeImage(btn.Image, 16, 16, True, False)
        btn.BeginGroup = True
        AddHandler btn.Click, AddressOf LanguageChanged
        If Not Standalone Then
            btns.SubItems.Add(btn)
        Else
            parent.SubItems.Add(btn)
            If btn.Checked Then
                parent.Text = btn.Text
                parent.Image = Drwing.ResizeImage(btn.Image, 16, 16, True, False)
            End If
        End If
        btn = New DevComponents.DotNetBar.ButtonItem(ben.BX)
        btn.Text = ben.Bx
        btn.Tag = ben.Bs
        btn.Checked = uiLangId.ToLowerInvariant = ben.BY : If btn.Checked Then btn.FontBold = True
        btn.HotFontBold = True
        btn.Image = Drwing.ImageFromBase64String(Localization.GetLocalString(ben.D, ben.Bu, Nothing))
        btn.Image = Drwing.ResizeImage(btn.Image, 16, 16, True, False)
        btn.BeginGroup = True
        AddHandler btn.Click, AddressOf LanguageChanged
        If Not Standalone Then
            btns.SubItems.Add(btn)
        Else
            parent.SubItems.Add(btn)
            If btn.Checked Then
                parent.Text = btn.Text
                parent.Image = Drwing.ResizeImage(btn.Image, 16, 16, True, False)
            End If
        End If
        parent.ShowSubItems = True
    End Sub

    ''' <summary>
    ''' Reads the sender's property named by ben.By through late binding and saves it as the UI
    ''' language. It then shows an alert at the bottom right. The new language is only saved here,
    ''' not applied to open forms.
    ''' </summary>
    Private Shared Sub LanguageChanged(e As Object, ByVal f As EventArgs)
        On Error Resume Next
        Dim s = TryCast(e, DevComponents.DotNetBar.ButtonItem)
        If s Is Nothing Then Exit Sub
        WriteINI(ben.Bd, ben.Br, ben.Br, Convert.ToString(CallByName(e, ben.By, CallType.Get)))
        Dim msg1 = ben.an, msg2 = ben.an
        msg1 = String.Format(ben.BZ, AppName)
        msg2 = String.Format(ben.Bz, AppName)
        AlertMe(String.Concat(msg1, msg2), AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
    End Sub

    ''' <summary>
    ''' ToolStrip version that always nests the two items under one sub-menu. ImageScaling None
    ''' keeps the resized 16x16 images at their own size.
    ''' </summary>
    Public Shared Sub initUILanguage(parent As System.Windows.Forms.ToolStripDropDownButton)
        On Error Resume Next
        Dim btns As System.Windows.Forms.ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        btns.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        btns.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        btns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        btns.Name = ben.BU
        btns.Image = Drwing.ImageFromBase64String(Localization.GetLocalString(ben.d, ben.Bu, Nothing))
        btns.Text = ben.BV
        parent.DropDownItems.Add(btns)
        Dim btn As System.Windows.Forms.ToolStripMenuItem
        Dim uiLangId As String = ReadINI(ben.Bd, ben.Br, ben.Br, ben.an)
        If Not String.IsNullOrEmpty(uiLangId) Then uiLangId = uiLangId.ToLowerInvariant
        If String.IsNullOrEmpty(uiLangId) Then uiLangId = getDefaultUIlangID()

        btn = New System.Windows.Forms.ToolStripMenuItem()
        btn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        btn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        btn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        btn.Name = ben.Bv
        btn.Text = ben.BW
        btn.Tag = ben.Bt
        btn.Checked = uiLangId.ToLowerInvariant = ben.Bw
        btn.Image = Drwing.ImageFromBase64String(Localization.GetLocalString(ben.b, ben.Bu, Nothing))
        btn.Image = Drwing.ResizeImage(btn.Image, 16, 16, True, False)
        AddHandler btn.Click, AddressOf LanguageChanged2
        btns.DropDownItems.Add(btn)

        btn = New System.Windows.Forms.ToolStripMenuItem()
        btn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        btn.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        btn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        btn.Name = ben.BX
        btn.Text = ben.Bx
        btn.Tag = ben.Bs
        btn.Checked = uiLangId.ToLowerInvariant = ben.BY
        btn.Image = Drwing.ImageFromBase64String(Localization.GetLocalString(ben.D, ben.Bu, Nothing))
        btn.Image = Drwing.ResizeImage(btn.Image, 16, 16, True, False)
        AddHandler btn.Click, AddressOf LanguageChanged2
        btns.DropDownItems.Add(btn)
    End Sub

    ''' <summary>
    ''' ToolStrip counterpart of LanguageChanged with the same save-and-alert behaviour.
    ''' </summary>
    Private Shared Sub LanguageChanged2(e As Object, ByVal f As EventArgs)
        On Error Resume Next
        Dim s = TryCast(e, System.Windows.Forms.ToolStripMenuItem)
        If s Is Nothing Then Exit Sub
        WriteINI(ben.Bd, ben.Br, ben.Br, Convert.ToString(CallByName(e, ben.By, CallType.Get)))
        Dim msg1 = ben.an, msg2 = ben.an
        msg1 = String.Format(ben.BZ, AppName)
        msg2 = String.Format(ben.Bz, AppName)
        AlertMe(String.Concat(msg1, msg2), AlertCustom.msgTypeEnum.MsgInfo, True, 10, LocationNew.BotomRight)
    End Sub

    ''' <summary>
    ''' Makes sure the tab has a SuperTabControlPanel, creating one if needed. It fills the tab with
    ''' the control wrapped in a padded panel and stores the tab in the control's Tag.
    ''' </summary>
    Public Shared Sub TAB_AddControl(ByRef Tabb As DevComponents.DotNetBar.SuperTabItem, OCX2Add As Control, TabPadding As Padding)
        On Error Resume Next
        If Tabb Is Nothing Then Exit Sub
        Dim attachedPanel = TryCast(Tabb.AttachedControl, DevComponents.DotNetBar.SuperTabControlPanel)
        If attachedPanel Is Nothing Then
            attachedPanel = New DevComponents.DotNetBar.SuperTabControlPanel()
            Tabb.AttachedControl = attachedPanel
        End If
        OCX2Add.Dock = DockStyle.Fill
        ' A Form is skipped because WinForms forms do not accept Color.Transparent as BackColor.
        If TypeOf OCX2Add Is Form Then
        Else
            OCX2Add.BackColor = Color.Transparent
        End If
        OCX2Add.Tag = Tabb
        OCX2Add.Visible = True
        Tabb.AttachedControl.Controls.Add(GetAddControlSub(OCX2Add, TabPadding))
    End Sub

    Public Shared Sub TAB_AddControl(ByRef Tabb As DevComponents.DotNetBar.SuperTabItem, OCX2Add As Control)
        ' Default padding of 0 left and 2 on the top, right and bottom.
        TAB_AddControl(Tabb, OCX2Add, New Padding(0, 2, 2, 2))
    End Sub

    ''' <summary>
    ''' Same as the SuperTabItem version, for a classic TabItem and its TabControlPanel.
    ''' </summary>
    Public Shared Sub TAB_AddControl(ByRef Tabb As DevComponents.DotNetBar.TabItem, OCX2Add As Control, TabPadding As Padding)
        On Error Resume Next
        If Tabb Is Nothing Then Exit Sub
        Dim attachedPanel = TryCast(Tabb.AttachedControl, DevComponents.DotNetBar.TabControlPanel)
        If attachedPanel Is Nothing Then
            attachedPanel = New DevComponents.DotNetBar.TabControlPanel()
            Tabb.AttachedControl = attachedPanel
        End If
        OCX2Add.Dock = DockStyle.Fill
        If TypeOf OCX2Add Is Form Then
        Else
            OCX2Add.BackColor = Color.Transparent
        End If
        OCX2Add.Tag = Tabb
        OCX2Add.Visible = True
        Tabb.AttachedControl.Controls.Add(GetAddControlSub(OCX2Add, TabPadding))
    End Sub

    Public Shared Sub TAB_AddControl(ByRef Tabb As DevComponents.DotNetBar.TabItem, OCX2Add As Control)
        TAB_AddControl(Tabb, OCX2Add, New Padding(0, 2, 2, 2))
    End Sub

    ''' <summary>
    ''' The wrapper panel carries the padding, so the docked control gets an inset from the tab
    ''' edges without its own Margin being used.
    ''' </summary>
    Private Shared Function GetAddControlSub(OCX2Add As Control, TabPadding As Padding) As Panel
        On Error Resume Next
        Dim newPanel = New Panel()
        newPanel.BackColor = Color.Transparent
        newPanel.Padding = TabPadding
        newPanel.Controls.Add(OCX2Add)
        newPanel.Dock = DockStyle.Fill
        Return newPanel
    End Function

    ''' <summary>
    ''' Converts the cursor's screen position to client coordinates and tests it against the client
    ''' area. Any exception, such as on a disposed control, gives False.
    ''' </summary>
    Public Shared Function isMouseOverControl(ctl As Control) As Boolean
        Try
            Return ctl.ClientRectangle.Contains(ctl.PointToClient(Control.MousePosition))
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Label whose Text getter returns the raw string as set, while the base label displays it
    ''' HTML-decoded with ben.ao replaced by ben.asL. Text is shadowed with Overloads, so only calls
    ''' through a LabelXX-typed reference take this path.
    ''' </summary>
    Public Class LabelXX
        Inherits DevComponents.DotNetBar.LabelX
        Private _Text As String = ben.an

        Public Overloads Property Text As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                Me._Text = value
                Try
                    ' If decoding or replacing throws, the base label shows the raw value instead.
                    Dim ret = System.Net.WebUtility.HtmlDecode(value)
                    ret = Replace(ret, ben.ao, ben.asL)
                    MyBase.Text = ret
                Catch ex As Exception
                    MyBase.Text = _Text
                End Try
            End Set
        End Property

    End Class

    ''' <summary>
    ''' LabelItem counterpart of LabelXX with the same raw getter and decoded display. It is
    ''' likewise reached only through a LabelItemX-typed reference.
    ''' </summary>
    Public Class LabelItemX
        Inherits DevComponents.DotNetBar.LabelItem
        Private _Text As String = ben.an

        Public Overloads Property Text As String
            Get
                Return _Text
            End Get
            Set(ByVal value As String)
                Me._Text = value
                Try
                    Dim ret = System.Net.WebUtility.HtmlDecode(value)
                    ret = Replace(ret, ben.ao, ben.asL)
                    MyBase.Text = ret
                Catch ex As Exception
                    MyBase.Text = _Text
                End Try
            End Set
        End Property

    End Class
End Class
End Namespace
