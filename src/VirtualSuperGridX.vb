' Two SuperGridControl subclasses run the grid in virtual mode and keep their own list of row
' objects, ProxyItem in one and VPNHolder in the other. The grid itself stores only a row count.
' Every mutator changes the list and then calls SetVirtualNodeMode, which clears the grid's cached
' virtual rows and sets VirtualRowCount to the list size. Errors inside a mutator are swallowed,
' but the resync still runs. Only the first class also restyles selected and default cells in its
' constructor.
Imports DevComponents.DotNetBar.SuperGrid
Imports DevComponents.DotNetBar.SuperGrid.Style

Public Class VirtualSuperGridXV1
    Inherits SuperGridControl

    ''' <summary>
    ''' Source of the rows the grid displays. It is replaced, not emptied, by _ClearVirtualItems.
    ''' </summary>
    Protected VirtualRows As Generic.List(Of ProxyItem)


    Public Sub New()

        MyBase.New()

        Me.DoubleBuffered = True
        Me.PrimaryGrid.VirtualMode = True
        VirtualRows = New Generic.List(Of ProxyItem)()

        'Virtual Selected Row Style
        Try

            ' Both background colours get the same value, so the selected row has a solid fill.
            ' Assigning the style to SelectedMouseOver as well keeps hovering from changing a
            ' selected row's look. If any step in this block throws, the error is swallowed and
            ' the constructor still finishes, with only the earlier styles applied.
            Dim _RowStyle = DefaultVisualStyles.RowStyles.Selected
            _RowStyle.Background.Color1 = Drawing.ColorTranslator.FromHtml(baa.ben.aSG())
            _RowStyle.Background.Color2 = Drawing.ColorTranslator.FromHtml(baa.ben.aSG())
            DefaultVisualStyles.RowStyles.Selected = _RowStyle
            DefaultVisualStyles.RowStyles.SelectedMouseOver = _RowStyle

            'Selected Cell Style
            Dim _CellStyleSelected = DefaultVisualStyles.CellStyles.Selected
            _CellStyleSelected.Background.Color1 = Drawing.ColorTranslator.FromHtml(baa.ben.aSG())
            _CellStyleSelected.Background.Color2 = Drawing.ColorTranslator.FromHtml(baa.ben.aSG())
            ' Turning wrapping off keeps cell text on a single line.
            _CellStyleSelected.AllowWrap = Tbool.False

            'Default Style
            Dim _CellStyleNormal = DefaultVisualStyles.CellStyles.Default
            _CellStyleNormal.TextColor = Drawing.ColorTranslator.FromHtml(baa.ben.aSg())
            _CellStyleNormal.AllowWrap = Tbool.False

            DefaultVisualStyles.CellStyles.Selected = _CellStyleSelected
            DefaultVisualStyles.CellStyles.SelectedMouseOver = _CellStyleSelected
            DefaultVisualStyles.CellStyles.Default = _CellStyleNormal

        Catch : End Try
    End Sub


    ''' <summary>
    ''' The designer attribute keeps this list out of serialized form code. The live list is
    ''' returned, so if a caller edits it directly, the grid's row count is not updated until the
    ''' next mutator call.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property _VirtualItemList As Generic.List(Of ProxyItem)
        Get
            Return VirtualRows
        End Get
    End Property

    Public Sub _AddVirtualItem(itm As ProxyItem, Optional insertToTop As Boolean = False)
        Try
            ' Inserting at 0 moves every existing item down by one index.
            If insertToTop Then
                VirtualRows.Insert(0, itm)
            Else
                VirtualRows.Add(itm)
            End If
        Catch : End Try
        ' Runs even when the add failed, so the count always matches the list as it now stands.
        SetVirtualNodeMode()
    End Sub

    Public Sub _RemoveVirtualItems(itms As Generic.List(Of ProxyItem))
        Try
            If itms Is Nothing Then Exit Sub

            'use hash set for O(1) previously O(itms.count)
            ' Rows are matched by reference, so only the passed items themselves are removed.
            ' Nothing entries are skipped.
            Dim lookupMatchHash = itms.Where(Function(i) i IsNot Nothing).ToLookup(Function(i) System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(i))
            ' With itms = {A, B, A} and VirtualRows = {A, C, B, A}, every occurrence of A and B is
            ' removed and {C} remains. Two objects with the same identity hash are told apart by
            ' the Is check.
            VirtualRows.RemoveAll(Function(y) lookupMatchHash(System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(y)).Any(Function(x) x Is y))
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Public Sub _RemoveVirtualItemAt(index As Integer)
        Try
            ' An index outside 0 to Count-1 is ignored without error.
            If index > -1 AndAlso index < VirtualRows.Count Then
                VirtualRows.RemoveAt(index)
                SetVirtualNodeMode()
            End If
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Public Sub _AddVirtualItemRange(itms As ProxyItem())
        Try
            If itms Is Nothing Then Exit Sub
            ' Nothing entries inside the array are added as they are.
            VirtualRows.AddRange(itms)
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Public Sub _ClearVirtualItems()
        Try
            ' A new list is assigned instead of calling Clear, so a list obtained earlier from
            ' _VirtualItemList keeps its old items and no longer feeds the grid.
            VirtualRows = Nothing
            VirtualRows = New Generic.List(Of ProxyItem)
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Private Sub SetVirtualNodeMode()
        ' Clearing forces the grid to request row data again. For example, removing 2 of 5 items
        ' sets VirtualRowCount to 3.
        PrimaryGrid.VirtualRows.Clear()
        PrimaryGrid.VirtualRowCount = Math.Max(VirtualRows.Count, 0)
    End Sub
End Class

''' <summary>
''' Same list handling as VirtualSuperGridXV1, but for VPNHolder rows and without the style setup.
''' </summary>
Public Class VirtualSuperGridXV2
    Inherits SuperGridControl

    Protected VirtualRows As Generic.List(Of VPNHolder)


    Public Sub New()

        MyBase.New()

        Me.DoubleBuffered = True
        Me.PrimaryGrid.VirtualMode = True
        VirtualRows = New Generic.List(Of VPNHolder)()
    End Sub


    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> Public ReadOnly Property _VirtualItemList As Generic.List(Of VPNHolder)
        Get
            Return VirtualRows
        End Get
    End Property

    Public Sub _AddVirtualItem(itm As VPNHolder, Optional insertToTop As Boolean = False)
        Try
            If insertToTop Then
                VirtualRows.Insert(0, itm)
            Else
                VirtualRows.Add(itm)
            End If
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Public Sub _RemoveVirtualItems(itms As Generic.List(Of VPNHolder))
        Try
            If itms Is Nothing Then Exit Sub

            'use hash set for O(1) previously O(itms.count x itms.count)
            ' Rows are matched by reference, so only the passed items themselves are removed.
            ' Nothing entries are skipped.
            Dim lookupMatchHash = itms.Where(Function(i) i IsNot Nothing).ToLookup(Function(i) System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(i))
            ' Uses the same identity matching as in VirtualSuperGridXV1.
            VirtualRows.RemoveAll(Function(y) lookupMatchHash(System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(y)).Any(Function(x) x Is y))
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Public Sub _RemoveVirtualItemAt(index As Integer)
        Try
            If index > -1 AndAlso index < VirtualRows.Count Then
                VirtualRows.RemoveAt(index)
                SetVirtualNodeMode()
            End If
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Public Sub _AddVirtualItemRange(itms As VPNHolder())
        Try
            If itms Is Nothing Then Exit Sub
            VirtualRows.AddRange(itms)
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Public Sub _ClearVirtualItems()
        Try
            ' As in VirtualSuperGridXV1, earlier references to the list are cut off from the grid
            ' here.
            VirtualRows = Nothing
            VirtualRows = New Generic.List(Of VPNHolder)
        Catch : End Try
        SetVirtualNodeMode()
    End Sub

    Private Sub SetVirtualNodeMode()
        PrimaryGrid.VirtualRows.Clear()
        PrimaryGrid.VirtualRowCount = Math.Max(VirtualRows.Count, 0)
    End Sub
End Class
