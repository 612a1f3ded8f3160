' Stands in for the DevComponents DotNetBar library: Bar, SuperTabStrip and SuperTabControl, built on ToolStrip.
Imports System.ComponentModel

Namespace DevComponents.DotNetBar
    ''' <summary>A ToolStrip that shows a SubItemsCollection: a button per item, a drop-down for items with sub-items.</summary>
    Public Class ItemStrip
        Inherits ToolStrip
        Implements ISupportInitialize
        Protected ReadOnly Entries As New SubItemsCollection(Nothing)
        ''' <summary>Raised with the item as sender when any item is clicked.</summary>
        Public Event ItemClick As EventHandler
        Public Sub New()
            MyBase.New()
            Dock = DockStyle.None : AutoSize = False : GripStyle = ToolStripGripStyle.Hidden : CanOverflow = False
            Entries.Changed = AddressOf Rebuild
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Rebuild()
        End Sub
        Protected Overridable Sub Rebuild()
            Items.Clear()
            For Each it In Entries
                If it.BeginGroup AndAlso Items.Count > 0 Then Items.Add(New ToolStripSeparator)
                Items.Add(Make(it))
            Next
        End Sub
        Private Function Make(it As BaseItem) As ToolStripItem
            Dim t As ToolStripItem
            Dim p = TryCast(it, ProgressBarItem), b = TryCast(it, ButtonItem)
            If p IsNot Nothing Then
                t = New ToolStripControlHost(p.Bar)
            ElseIf it.SubItems.Count > 0 AndAlso (b Is Nothing OrElse b.ShowSubItems) Then
                Dim d As New ToolStripDropDownButton
                ItemMenu.Fill(d.DropDownItems, it.SubItems)
                AddHandler d.DropDownOpening, Sub() ItemMenu.Fill(d.DropDownItems, it.SubItems)
                t = d
            Else
                t = New ToolStripButton
                AddHandler t.Click, Sub() OnItemClick(it)
            End If
            Sync(t, it)
            it.Changed = Sub() Sync(t, it)
            Return t
        End Function
        Protected Overridable Sub OnItemClick(it As BaseItem)
            it.RaiseClick()
            RaiseEvent ItemClick(it, EventArgs.Empty)
        End Sub
        Protected Overridable Sub Sync(t As ToolStripItem, it As BaseItem)
            Dim b = TryCast(it, ButtonItem), s = TryCast(it, SuperTabItem)
            t.Text = ItemMenu.Plain(it.Text) : t.Enabled = it.Enabled : t.Visible = it.Visible : t.ToolTipText = ItemMenu.Plain(it.Tooltip)
            If TypeOf t Is ToolStripControlHost Then Return
            t.Image = If(b IsNot Nothing, b.Image, If(s IsNot Nothing, s.Image, Nothing))
            t.DisplayStyle = If(t.Image Is Nothing, ToolStripItemDisplayStyle.Text, If(b IsNot Nothing AndAlso b.ButtonStyle = eButtonStyle.Default, ToolStripItemDisplayStyle.Image, ToolStripItemDisplayStyle.ImageAndText))
            Dim tb = TryCast(t, ToolStripButton)
            If tb IsNot Nothing AndAlso b IsNot Nothing Then tb.Checked = b.Checked
            If b IsNot Nothing AndAlso Not b.ForeColor.IsEmpty Then t.ForeColor = b.ForeColor
        End Sub
    End Class

    ''' <summary>A toolbar of ButtonItems.</summary>
    Public Class Bar
        Inherits ItemStrip
        Public Shadows ReadOnly Property Items As SubItemsCollection
            Get
                Return Entries
            End Get
        End Property
        Public Property AntiAlias As Boolean
        Public Property BarType As eBarType
        Public Property CanAutoHide As Boolean
        Public Property CanCustomize As Boolean
        Public Property CanMove As Boolean
        Public Property CanReorderTabs As Boolean
        Public Property CanUndock As Boolean
        Public Property FadeEffect As Boolean
        Public Property Style As eDotNetBarStyle
        Public Property ItemSpacing As Integer
        Public Property PaddingTop As Integer
            Get
                Return Padding.Top
            End Get
            Set(value As Integer)
                Padding = New Padding(Padding.Left, value, Padding.Right, Padding.Bottom)
            End Set
        End Property
        Public Property PaddingBottom As Integer
            Get
                Return Padding.Bottom
            End Get
            Set(value As Integer)
                Padding = New Padding(Padding.Left, Padding.Top, Padding.Right, value)
            End Set
        End Property
    End Class

    Public Class SuperTabStripSelectedTabChangedEventArgs
        Inherits EventArgs
        Public Property NewValue As BaseItem
    End Class

    Public Class PaddingInfo
        Public Property Left As Integer
        Public Property Right As Integer
        Public Property Top As Integer
        Public Property Bottom As Integer
    End Class

    ''' <summary>A strip of SuperTabItem tabs mixed with ButtonItems; clicking a tab or setting SelectedTab selects it.</summary>
    Public Class SuperTabStrip
        Inherits ItemStrip
        Private _selected As SuperTabItem, _pendingIndex As Integer = -1, _alignment As eTabStripAlignment
        Public Event SelectedTabChanged As EventHandler(Of SuperTabStripSelectedTabChangedEventArgs)
        Public ReadOnly Property Tabs As SubItemsCollection
            Get
                Return Entries
            End Get
        End Property
        Public ReadOnly Property BackgroundStyle As New ElementStyle
        Public ReadOnly Property ControlBox As New SuperTabControlBox
        Public ReadOnly Property ItemPadding As New PaddingInfo
        Public Property AutoSelectAttachedControl As Boolean
        Public Property ContainerControlProcessDialogKey As Boolean
        Public Property FixedTabSize As Size
        Public Property ReorderTabsEnabled As Boolean
        Public Property SelectedTabFont As Font
        Public Property TabFont As Font
        Public Property TabCloseButtonHot As Image
        Public Property TabHorizontalSpacing As Integer
        Public Property TabVerticalSpacing As Integer
        Public Property TabStyle As eSuperTabStyle
        Public Property TabAlignment As eTabStripAlignment
            Get
                Return _alignment
            End Get
            Set(value As eTabStripAlignment)
                _alignment = value
                LayoutStyle = If(value = eTabStripAlignment.Left, ToolStripLayoutStyle.VerticalStackWithOverflow, ToolStripLayoutStyle.HorizontalStackWithOverflow)
            End Set
        End Property
        Public Property SelectedTab As SuperTabItem
            Get
                Return _selected
            End Get
            Set(value As SuperTabItem)
                If value Is _selected Then Return
                _selected = value
                For Each it In Entries
                    If it.Changed IsNot Nothing Then it.Changed()
                Next
                RaiseEvent SelectedTabChanged(Me, New SuperTabStripSelectedTabChangedEventArgs With {.NewValue = value})
            End Set
        End Property
        ''' <summary>Index of the selected tab in Tabs; a value set before the tabs exist applies when they are added.</summary>
        Public Property SelectedTabIndex As Integer
            Get
                Return Entries.IndexOf(_selected)
            End Get
            Set(value As Integer)
                _pendingIndex = value
                Rebuild()
            End Set
        End Property
        Protected Overrides Sub Rebuild()
            If _pendingIndex >= 0 AndAlso _pendingIndex < Entries.Count AndAlso TypeOf Entries(_pendingIndex) Is SuperTabItem Then
                Dim t = CType(Entries(_pendingIndex), SuperTabItem)
                _pendingIndex = -1
                If t IsNot _selected Then SelectedTab = t : Return
            End If
            MyBase.Rebuild()
        End Sub
        Protected Overrides Sub OnItemClick(it As BaseItem)
            Dim t = TryCast(it, SuperTabItem)
            If t IsNot Nothing Then SelectedTab = t
            MyBase.OnItemClick(it)
        End Sub
        Protected Overrides Sub Sync(t As ToolStripItem, it As BaseItem)
            MyBase.Sync(t, it)
            Dim sel = it Is _selected AndAlso it IsNot Nothing
            If TypeOf it Is SuperTabItem Then CType(t, ToolStripButton).Checked = sel
            Dim f = If(sel, SelectedTabFont, TabFont)
            If f IsNot Nothing Then t.Font = f
            If Not FixedTabSize.IsEmpty AndAlso TypeOf it Is SuperTabItem Then t.AutoSize = False : t.Size = FixedTabSize
        End Sub
    End Class

    ''' <summary>A SuperTabStrip on top of the selected tab's AttachedControl.</summary>
    Public Class SuperTabControl
        Inherits Panel
        Implements ISupportInitialize
        Private WithEvents Strip As New SuperTabStrip With {.Dock = DockStyle.Top, .Height = 28}
        Public Event SelectedTabChanged As EventHandler(Of SuperTabStripSelectedTabChangedEventArgs)
        Public Sub New()
            Controls.Add(Strip)
        End Sub
        Public ReadOnly Property Tabs As SubItemsCollection
            Get
                Return Strip.Tabs
            End Get
        End Property
        Public Property SelectedTab As SuperTabItem
            Get
                Return Strip.SelectedTab
            End Get
            Set(value As SuperTabItem)
                Strip.SelectedTab = value
            End Set
        End Property
        Public Property SelectedTabIndex As Integer
            Get
                Return Strip.SelectedTabIndex
            End Get
            Set(value As Integer)
                Strip.SelectedTabIndex = value
            End Set
        End Property
        Private Sub Strip_SelectedTabChanged(sender As Object, e As SuperTabStripSelectedTabChangedEventArgs) Handles Strip.SelectedTabChanged
            For Each t In Strip.Tabs.OfType(Of SuperTabItem)
                Dim c = t.AttachedControl
                If c Is Nothing Then Continue For
                If t Is e.NewValue Then
                    If c.Parent IsNot Me Then Controls.Add(c)
                    c.Dock = DockStyle.Fill : c.Visible = True : c.BringToFront()
                Else
                    c.Visible = False
                End If
            Next
            RaiseEvent SelectedTabChanged(Me, e)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Strip.EndInit()
        End Sub
    End Class
End Namespace
