''' <summary>
''' A drop-down list of URL entries, each row showing either the full URL or a host name plus a
''' delete button, whose user-added entries are kept in the text file at FilePath, one per line.
''' init must be called once the public flags and FilePath are set: it builds the columns, reloads
''' defaults and file lines through AddItem, then restores the selected index. Each later AddItem or
''' delete rewrites the file from the current rows, leaving out entries registered through
''' AddDefaultItems. The flags restoringComboBoxList and defaultItemsGenerated keep the reload from
''' writing back the selection or the file.
''' </summary>
Public Class ComboTreeX
    Event _AddItemRequested As EventHandler
    Private addedItems As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)
    Public Property FilePath As String = ""
    ''' <summary>
    ''' Stays False until init finishes, so the index changes made while loading are not stored as
    ''' the user's selection.
    ''' </summary>
    Private restoringComboBoxList As Boolean = False
    Public UseFullUrl As Boolean = False
    Public DoNotExclude As Boolean = False
    Public UseBlankItem As Boolean = True
    ''' <summary>
    ''' Returns the full URL kept in TagString, not the displayed host name; the blank row, no
    ''' selection or any failure gives "".
    ''' </summary>
    Public ReadOnly Property SelectedItem As String

        Get
            Try

                If ComboTree1.SelectedNode Is Nothing Then Return ""

                Try
                    Return Convert.ToString(ComboTree1.SelectedNode.Cells(0).TagString)
                Catch ex As Exception
                    Return ""
                End Try

            Catch ex As Exception
                Return ""
            End Try

        End Get

    End Property
    ''' <summary>
    ''' Includes the blank row when UseBlankItem is set.
    ''' </summary>
    Public ReadOnly Property itemCount As Integer

        Get

            Return ComboTree1.Nodes.Count

        End Get

    End Property
    Private defaultItems As New List(Of String)
    ''' <summary>
    ''' True only while RestoreComboBoxesList runs, so AddItem does not rewrite the file once per
    ''' loaded line.
    ''' </summary>
    Private defaultItemsGenerated As Boolean = False
    ''' <summary>
    ''' Builds the blank row with empty text and TagString; its button has no caption but is still
    ''' wired to RemoveItem.
    ''' </summary>
    Private Sub Common()

        On Error Resume Next
        Dim DeleteButton As New DevComponents.DotNetBar.ButtonX
        Dim Node As New DevComponents.AdvTree.Node
        Node.NodesColumnsHeaderVisible = False

        Node.Cells.Clear()
        DeleteButton.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        DeleteButton.Tag = Node


        Dim NodeCell As New DevComponents.AdvTree.Cell
        Node.Cells.Add(NodeCell)

        DeleteButton.Text = ""

        AddHandler DeleteButton.Click, AddressOf RemoveItem


        NodeCell.Text = ""
        NodeCell.TagString = ""

        NodeCell = New DevComponents.AdvTree.Cell

        NodeCell.HostedControl = DeleteButton
        Node.Cells.Add(NodeCell)

        ComboTree1.Nodes.Add(Node)

    End Sub
    ''' <summary>
    ''' Defaults only take effect at the next RestoreComboBoxesList, and CreateOrAppendDefaultItems
    ''' never writes them to the file.
    ''' </summary>
    Public Sub AddDefaultItems(itm As String)
        If String.IsNullOrEmpty(itm) Then Return
        defaultItems.Add(itm)
    End Sub
    ''' <summary>
    ''' Rejects empty, already-listed (ignoring case) and MM.GF-rejected strings; the shown text
    ''' depends on UseFullUrl, but TagString always keeps the full string.
    ''' </summary>
    Public Sub AddItem(itm As String)

        On Error Resume Next

        If String.IsNullOrEmpty(itm) Then Return

        If addedItems.Contains(itm) Then Return

        If Not MM.GF.IsWellFormedUriString(itm) Then Return

        Dim DeleteButton As New DevComponents.DotNetBar.ButtonX
        Dim Node As New DevComponents.AdvTree.Node
        Node.NodesColumnsHeaderVisible = False


        Node.Cells.Clear()
        DeleteButton.Shape = New DevComponents.DotNetBar.RoundRectangleShapeDescriptor
        ' RemoveItem finds the row to delete through this Tag.
        DeleteButton.Tag = Node


        Dim NodeCell As New DevComponents.AdvTree.Cell
        Node.Cells.Add(NodeCell)

        DeleteButton.Text = "x"

        AddHandler DeleteButton.Click, AddressOf RemoveItem

        If UseFullUrl Then
            NodeCell.Text = itm
        Else
            NodeCell.Text = MM.GF.GetHostnameFromURL(itm, True)

        End If

        NodeCell.TagString = itm

        NodeCell = New DevComponents.AdvTree.Cell

        NodeCell.HostedControl = DeleteButton
        Node.Cells.Add(NodeCell)

        ComboTree1.Nodes.Add(Node)
        addedItems.Add(itm)

        ' Outside a reload, every accepted entry rewrites the file.
        If defaultItemsGenerated = False Then CreateOrAppendDefaultItems()

    End Sub
    ''' <summary>
    ''' Order matters: columns and clearing first, then reload, then selection, and only then
    ''' enabling selection saving.
    ''' </summary>
    Public Sub init(MeUniqueName As String)
        On Error Resume Next

        Name = MeUniqueName

        RemoveLines()

        RestoreComboBoxesList()

        ' The SelectedIndexChanged raised here is not stored because restoringComboBoxList is
        ' still False.
        ComboTree1.SelectedIndex = A.g.A("deb7ae81-f286-4e3b-a592-4325948c7bc8", MeUniqueName, "SelectedItem", -1, ComboTree1.Nodes.Count, 0)

        restoringComboBoxList = True

    End Sub
    Private Sub RestoreComboBoxesList()
        Try

            Dim fnfo As New IO.FileInfo(FilePath) : If fnfo.Exists Then fnfo.Attributes = IO.FileAttributes.Normal

            ComboTree1.Nodes.Clear()
            addedItems.Clear()

            If UseBlankItem Then Common() ' we want to preserve this so that access from keyboard or scrolling works.

            defaultItemsGenerated = True
            Dim restoreItems As New List(Of String)(defaultItems)
            If fnfo.Exists Then restoreItems.AddRange(IO.File.ReadAllLines(FilePath, System.Text.Encoding.UTF8))


            For Each itm In restoreItems

                If String.IsNullOrEmpty(itm) Then Continue For

                If Not DoNotExclude Then
                    ' Unless DoNotExclude is set, lines containing "//obj/" or "\obj\" in any case
                    ' are skipped.
                    If itm.ToLowerInvariant.Contains("//" + "obj" + "/") Then
                        Continue For
                    End If

                    If itm.ToLowerInvariant.Contains("\" + "obj" + "\") Then
                        Continue For
                    End If
                End If

                If Uri.IsWellFormedUriString(itm, UriKind.Absolute) Then
                    AddItem(itm)
                End If


            Next
        Catch ex As Exception

        End Try

        ' Outside the Try, so the flag is reset even when reading the file fails.
        defaultItemsGenerated = False

    End Sub
    ''' <summary>
    ''' Overwrites the file with the TagString of each row that is not a default; the blank row
    ''' writes an empty line, which the reload skips. Does nothing when FilePath is empty, and all
    ''' errors are swallowed.
    ''' </summary>
    Private Sub CreateOrAppendDefaultItems()
        Try


            If String.IsNullOrEmpty(FilePath) Then Return

            Dim sb As New Text.StringBuilder

            For Each Node As DevComponents.AdvTree.Node In ComboTree1.Nodes
                If Not defaultItems.Contains(Node.Cells.Item(0).TagString) Then sb.AppendLine(Node.Cells.Item(0).TagString)

            Next

            Try
                Dim fnfo As New IO.FileInfo(FilePath) : If fnfo.Exists Then fnfo.Attributes = IO.FileAttributes.Normal
            Catch ex As Exception

            End Try


            IO.File.WriteAllText(FilePath, sb.ToString, System.Text.Encoding.UTF8)

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Sets up two columns: a stretching text column and an auto-sized one hosting the delete
    ''' buttons.
    ''' </summary>
    Private Sub RemoveLines()

        On Error Resume Next

        ComboTree1.Nodes.Clear()
        ComboTree1.AdvTree.ExpandWidth = 0
        ComboTree1.GridRowLines = False
        ComboTree1.AdvTree.SelectionBoxStyle = DevComponents.AdvTree.eSelectionStyle.HighlightCells
        ComboTree1.AdvTree.FullRowSelect = True
        ComboTree1.ColumnsVisible = False
        Dim Firstheader As New DevComponents.AdvTree.ColumnHeader
        ComboTree1.Columns.Add(Firstheader)
        Firstheader.Width.AutoSize = True
        Firstheader.StretchToFill = True
        Firstheader.Width.Absolute = ComboTree1.Width - 100

        Dim ColumnHeader2 As New DevComponents.AdvTree.ColumnHeader
        ComboTree1.Columns.Add(ColumnHeader2)

        ColumnHeader2.Text = "" 'Deletebutton

        ColumnHeader2.Width.AutoSize = True
        ColumnHeader2.Width.AutoSizeMinHeader = True


    End Sub
    ''' <summary>
    ''' A removed default row is gone only until the next reload, since defaults are re-added from
    ''' memory.
    ''' </summary>
    Private Sub RemoveItem(sender As Object, e As EventArgs)

        On Error Resume Next

        Dim objB As DevComponents.DotNetBar.ButtonX

        objB = TryCast(sender, DevComponents.DotNetBar.ButtonX) : If objB Is Nothing Then Exit Sub


        Dim Obj As DevComponents.AdvTree.Node

        Obj = TryCast(objB.Tag, DevComponents.AdvTree.Node) : If Obj Is Nothing Then Exit Sub

        addedItems.Remove(Obj.Cells.Item(0).TagString)

        ComboTree1.Nodes.Remove(Obj)

        CreateOrAppendDefaultItems()

    End Sub
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        On Error Resume Next
        ' Nothing is added here; a handler of _AddItemRequested is expected to call AddItem.
        RaiseEvent _AddItemRequested(Me, e)
    End Sub
    Private Sub ComboTree1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboTree1.SelectedIndexChanged
        On Error Resume Next
        ' Stores the index as text under this control's Name, the same key init reads.
        If restoringComboBoxList = True Then A.g.B("deb7ae81-f286-4e3b-a592-4325948c7bc8", Me.Name, "SelectedItem", ComboTree1.SelectedIndex.ToString)
    End Sub


End Class
