' Stands in for the DevComponents DotNetBar library: menu and toolbar items, their collection and the menus built from them.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Namespace DevComponents.DotNetBar
    ''' <summary>An entry of a menu, toolbar or tab strip; the control that shows it rebuilds itself through Changed.</summary>
    Public Class BaseItem
        Inherits Component
        Private _text As String = "", _enabled As Boolean = True, _visible As Boolean = True
        Private _subItems As SubItemsCollection
        Friend _parent As BaseItem
        ''' <summary>Set by the control showing this item, called when a shown property changes.</summary>
        Friend Changed As Action
        Public Event Click As EventHandler
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Tooltip As String = ""
        Public Property BeginGroup As Boolean
        Public Property GlobalItem As Boolean
        Public Sub New()
            _subItems = New SubItemsCollection(Me)
        End Sub
        Public ReadOnly Property SubItems As SubItemsCollection
            Get
                Return _subItems
            End Get
        End Property
        Public ReadOnly Property Parent As BaseItem
            Get
                Return _parent
            End Get
        End Property
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value : Notify()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Notify()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Notify()
            End Set
        End Property
        Friend Sub Notify()
            OnChanged()
            If Changed IsNot Nothing Then Changed()
        End Sub
        Protected Overridable Sub OnChanged()
        End Sub
        ''' <summary>Raises Click, as a click on the item's menu entry or button does.</summary>
        Public Overridable Sub RaiseClick()
            If Enabled Then RaiseEvent Click(Me, EventArgs.Empty)
        End Sub
        ''' <summary>A copy with the same values and Click handlers and copies of the sub-items.</summary>
        Public Overridable Function Clone() As Object
            Dim c = CType(MemberwiseClone(), BaseItem)
            c._parent = Nothing : c.Changed = Nothing
            c._subItems = New SubItemsCollection(c)
            For Each i In _subItems
                c._subItems.Add(CType(i.Clone(), BaseItem))
            Next
            Return c
        End Function
    End Class

    Public Class SubItemsCollection
        Inherits ObjectModel.Collection(Of BaseItem)
        Private ReadOnly _owner As BaseItem
        Friend Changed As Action
        Public Sub New(owner As BaseItem)
            _owner = owner
        End Sub
        Default Public Overloads ReadOnly Property Item(name As String) As BaseItem
            Get
                Return Me.FirstOrDefault(Function(i) String.Equals(i.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Sub AddRange(items As BaseItem())
            For Each i In items
                Add(i)
            Next
        End Sub
        Public Sub RemoveRange(items As BaseItem())
            For Each i In items
                Remove(i)
            Next
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As BaseItem)
            MyBase.InsertItem(index, item)
            item._parent = _owner
            Notify()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As BaseItem)
            MyBase.SetItem(index, item)
            item._parent = _owner
            Notify()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index)._parent = Nothing
            MyBase.RemoveItem(index)
            Notify()
        End Sub
        Protected Overrides Sub ClearItems()
            For Each i In Me
                i._parent = Nothing
            Next
            MyBase.ClearItems()
            Notify()
        End Sub
        Private Sub Notify()
            If Changed IsNot Nothing Then Changed()
            If _owner IsNot Nothing Then _owner.Notify()
        End Sub
    End Class

    Public Class ButtonItem
        Inherits BaseItem
        Private _image As Image, _checked As Boolean
        Public Sub New()
        End Sub
        Public Sub New(name As String)
            Me.Name = name
        End Sub
        Public Sub New(name As String, text As String)
            Me.Name = name : Me.Text = text
        End Sub
        Public Property ButtonStyle As eButtonStyle
        Public Property ColorTable As eButtonColor
        Public Property FontBold As Boolean
        Public Property HotFontBold As Boolean
        Public Property ForeColor As Color
        Public Property ImagePosition As eImagePosition
        Public Property ShowSubItems As Boolean = True
        Public Property Stretch As Boolean
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Notify()
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value : Notify()
            End Set
        End Property
    End Class

    ''' <summary>A menu entry that opens a colour dialog and raises SelectedColorChanged with the chosen colour.</summary>
    Public Class ColorPickerDropDown
        Inherits ButtonItem
        Public Property SelectedColor As Color
        Public Event SelectedColorChanged As EventHandler
        Public Overrides Sub RaiseClick()
            MyBase.RaiseClick()
            Using d As New ColorDialog With {.Color = SelectedColor, .FullOpen = True}
                If d.ShowDialog() <> DialogResult.OK Then Return
                SelectedColor = d.Color
            End Using
            RaiseEvent SelectedColorChanged(Me, EventArgs.Empty)
        End Sub
    End Class

    ''' <summary>A text entry; menus show it greyed and it does not click.</summary>
    Public Class LabelItem
        Inherits BaseItem
    End Class

    Public Class ControlContainerItem
        Inherits BaseItem
        Public Property AllowItemResize As Boolean
        Public Property MenuVisibility As eMenuVisibility
        Public Property Control As Control
    End Class

    ''' <summary>A progress bar shown in a Bar; it draws through a ProgressBarX.</summary>
    Public Class ProgressBarItem
        Inherits BaseItem
        Friend ReadOnly Bar As New Controls.ProgressBarX With {.Width = 120}
        Public Property Value As Integer
            Get
                Return Bar.Value
            End Get
            Set(value As Integer)
                Bar.Value = value
            End Set
        End Property
        Public Property Maximum As Integer
            Get
                Return Bar.Maximum
            End Get
            Set(value As Integer)
                Bar.Maximum = value
            End Set
        End Property
        Public Property TextVisible As Boolean
            Get
                Return Bar.TextVisible
            End Get
            Set(value As Boolean)
                Bar.TextVisible = value
            End Set
        End Property
        Public Property ProgressType As eProgressItemType
            Get
                Return Bar.ProgressType
            End Get
            Set(value As eProgressItemType)
                Bar.ProgressType = value
            End Set
        End Property
        Protected Overrides Sub OnChanged()
            Bar.Text = Text
        End Sub
    End Class

    Public Class SuperTabItem
        Inherits BaseItem
        Private _image As Image
        Public Property AttachedControl As Control
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Notify()
            End Set
        End Property
    End Class

    Public Class SuperTabControlBox
        Inherits BaseItem
        Public ReadOnly Property CloseBox As New BaseItem
        Public ReadOnly Property MenuBox As New BaseItem
    End Class

    Public Class TabItem
        Inherits Component
        Public Property AttachedControl As Control
    End Class

    Public Class SuperTabControlPanel
        Inherits Panel
    End Class

    Public Class TabControlPanel
        Inherits Panel
    End Class

    ''' <summary>Builds WinForms menus from items and turns DotNetBar markup into plain text.</summary>
    Friend Module ItemMenu
        Friend Function Plain(s As String) As String
            If String.IsNullOrEmpty(s) Then Return ""
            s = Regex.Replace(s, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase)
            Return Net.WebUtility.HtmlDecode(Regex.Replace(s, "<[^>]*>", ""))
        End Function

        Friend Function Build(items As SubItemsCollection) As ContextMenuStrip
            Dim m As New ContextMenuStrip
            Fill(m.Items, items)
            Return m
        End Function

        Friend Sub Fill(dst As ToolStripItemCollection, items As SubItemsCollection)
            dst.Clear()
            For Each it In items
                If Not it.Visible Then Continue For
                If it.BeginGroup AndAlso dst.Count > 0 Then dst.Add(New ToolStripSeparator)
                Dim mi As New ToolStripMenuItem(Plain(it.Text)) With {.Enabled = it.Enabled AndAlso Not TypeOf it Is LabelItem, .ToolTipText = Plain(it.Tooltip)}
                Dim b = TryCast(it, ButtonItem)
                If b IsNot Nothing Then
                    mi.Image = b.Image : mi.Checked = b.Checked
                    If b.FontBold Then mi.Font = New Font(mi.Font, FontStyle.Bold)
                    If Not b.ForeColor.IsEmpty Then mi.ForeColor = b.ForeColor
                End If
                Dim item = it
                If it.SubItems.Count > 0 AndAlso (b Is Nothing OrElse b.ShowSubItems) Then
                    Fill(mi.DropDownItems, it.SubItems)
                Else
                    AddHandler mi.Click, Sub() item.RaiseClick()
                End If
                dst.Add(mi)
            Next
        End Sub
    End Module
End Namespace
