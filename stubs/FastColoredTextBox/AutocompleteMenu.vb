' Stands in for FastColoredTextBoxNS.AutocompleteMenu and AutocompleteListView of the
' FastColoredTextBox library: while the user types a word in the editor, a drop-down lists the
' known words that start with it; Enter, Tab or a double click puts the chosen one in its place.

Public Class AutocompleteMenu
    Inherits ToolStripDropDown

    Private ReadOnly tb As FastColoredTextBox
    Private ReadOnly host As ToolStripControlHost

    ''' <summary>
    ''' The list opens once this many characters of a word are typed.
    ''' </summary>
    Public Property MinFragmentLength As Integer = 2

    Public Shadows ReadOnly Property Items As New AutocompleteListView

    Public Sub New(tb As FastColoredTextBox)
        Me.tb = tb
        ' The editor keeps the keyboard; its KeyDown steers the list.
        AutoClose = False
        host = New ToolStripControlHost(Items) With {.AutoSize = False, .Margin = Padding.Empty, .Padding = Padding.Empty}
        MyBase.Items.Add(host)
        AddHandler tb.Box.KeyDown, AddressOf Box_KeyDown
        AddHandler tb.Box.KeyUp, AddressOf Box_KeyUp
        AddHandler tb.Box.MouseDown, Sub() Close()
        AddHandler Items.DoubleClick, Sub() InsertSelected()
    End Sub

    ''' <summary>
    ''' The word characters just before the caret.
    ''' </summary>
    Private Function Fragment() As String
        Dim s As String = tb.Box.Text
        Dim i As Integer = tb.Box.SelectionStart
        Dim first As Integer = i
        While first > 0 AndAlso FastColoredTextBox.IsWordChar(s(first - 1))
            first -= 1
        End While
        Return s.Substring(first, i - first)
    End Function

    Private Sub Box_KeyDown(sender As Object, e As KeyEventArgs)
        If Not Visible Then Return
        Select Case e.KeyCode
            Case Keys.Down
                Items.SelectedIndex = Math.Min(Items.SelectedIndex + 1, Items.Items.Count - 1)
            Case Keys.Up
                Items.SelectedIndex = Math.Max(Items.SelectedIndex - 1, 0)
            Case Keys.Enter, Keys.Tab
                InsertSelected()
            Case Keys.Escape
                Close()
            Case Else
                Return
        End Select
        e.Handled = True
        e.SuppressKeyPress = True
    End Sub

    Private Sub Box_KeyUp(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Down, Keys.Up, Keys.Enter, Keys.Tab, Keys.Escape
                Return
        End Select
        Dim frag As String = Fragment()
        Dim matches As String() = If(frag.Length < MinFragmentLength, New String() {},
            Items.words.Where(Function(w) w.Length > frag.Length AndAlso w.StartsWith(frag, StringComparison.OrdinalIgnoreCase)).ToArray())
        If matches.Length = 0 Then
            Close()
            Return
        End If
        Items.Items.Clear()
        Items.Items.AddRange(matches)
        Items.SelectedIndex = 0
        Dim h As Integer = Items.ItemHeight * (matches.Length + 1)
        If Items.MaximumSize.Height > 0 Then h = Math.Min(h, Items.MaximumSize.Height)
        host.Size = New Size(Items.Width, h)
        Dim p As Point = tb.Box.GetPositionFromCharIndex(tb.Box.SelectionStart)
        Show(tb.Box, New Point(p.X, p.Y + tb.Box.Font.Height))
    End Sub

    Private Sub InsertSelected()
        If Items.SelectedItem Is Nothing Then Return
        Dim frag As String = Fragment()
        tb.Box.Select(tb.Box.SelectionStart - frag.Length, frag.Length)
        tb.Box.SelectedText = CStr(Items.SelectedItem)
        Close()
        tb.Box.Focus()
    End Sub
End Class

''' <summary>
''' The list inside the menu; SetAutocompleteItems gives the words it picks from.
''' </summary>
Public Class AutocompleteListView
    Inherits ListBox

    Friend words As New List(Of String)

    Public Sub SetAutocompleteItems(items As IEnumerable(Of String))
        words = items.ToList()
    End Sub
End Class
