' A list control that shows bridge lines as sortable rows in AdvTree1, one per distinct line, with
' a serial number, a country flag, the country name and the line text. AddBridge splits pasted
' text into TorBridge objects and hands them to A, which merges them with the rows already shown,
' drops duplicates by Bridgeline, sorts by country and refills the tree. mobjBridges and
' mhsetBridges mirror the tree: A adds to them, the node-remove handler and Clear take away, and
' Bridges rebuilds both from the node tags. Init must run before rows are added, and Load and
' AddBridge each call it once through mblnInit.
Option Compare Text

Public Class BridgeList

    ''' <summary>
    ''' Only the WatermarkText property reads or writes this value.
    ''' </summary>
    Private mstrWatermarkText As String = Strings.Empty
    ''' <summary>
    ''' Set at the end of Init; because Init resumes past errors, it becomes True even if a column
    ''' setup step failed.
    ''' </summary>
    Private mblnInit As Boolean = False
    ''' <summary>
    ''' Shadows the base event, so handlers on this control get only what AddBridge raises here.
    ''' </summary>
    Public Shadows Event TextChanged As EventHandler

    ''' <summary>
    ''' Bridges in tree order, kept beside mhsetBridges; the two must be changed together or
    ''' duplicate checks in A go wrong.
    ''' </summary>
    Private mobjBridges As List(Of TorBridge)
    ''' <summary>
    ''' Holds each Bridgeline shown; HashSet uses its default comparer, so Option Compare Text does
    ''' not make this check case-insensitive.
    ''' </summary>
    Private mhsetBridges As HashSet(Of String)

    ''' <summary>
    ''' Both styles are built on first use in A; the Exit style colours rows whose bridge is not up.
    ''' </summary>
    Private _ElementStyle_Exit As DevComponents.DotNetBar.ElementStyle
    Private _ElementStyle_NotSupported As DevComponents.DotNetBar.ElementStyle

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BridgeList_Load(sender As Object, e As EventArgs) Handles Me.Load
        On Error Resume Next

        ' Lazy setup, so a caller that adds bridges before the control loads still gets the
        ' columns and collections.
        If mblnInit = False Then
            Init()
        End If

    End Sub

    Public Sub AddBridge(ByVal value As String)

        If mblnInit = False Then
            Init()
        End If

        If String.IsNullOrEmpty(value) = False Then

            ' Splits on Environment.NewLine only, so text separated by bare line feeds on Windows
            ' stays one piece and is parsed as a single line.
            Dim pastValues() As String = Split(value, System.Environment.NewLine)
            Dim newBridges As New List(Of TorBridge)

            For Each bridgeline As String In pastValues
                Try
                    If String.IsNullOrEmpty(bridgeline) Then
                        Continue For
                    End If

                    ' Pieces shorter than six characters are dropped unparsed: a 5-character piece
                    ' is skipped, a 6-character one goes to TorBridge.
                    If bridgeline.Length < 6 Then
                        Continue For
                    End If

                    ' A line the TorBridge constructor rejects by throwing is skipped silently and
                    ' the rest still load.
                    newBridges.Add(New TorBridge(bridgeline))
                Catch ex As Exception

                End Try
            Next

            ' All parsed bridges go to A in one call, so the tree is cleared, sorted and refilled
            ' once per paste.
            A(newBridges.ToArray)
        End If

        ' Raised even when value is empty, and this is the only place the event is raised.
        RaiseEvent TextChanged(Me, New EventArgs)

    End Sub

    ' Bring back the bridgelines
    Public Function GetBridgeLines() As String
        ' Bridges rebuilds the lists from the tree, so the result follows the current row order
        ' and holds no duplicate lines.
        Dim lstBridges As List(Of TorBridge) = Bridges()

        If lstBridges Is Nothing Then
            Return Strings.Empty
        End If

        If lstBridges.Count < 1 Then
            Return Strings.Empty
        End If

        Dim sBuilder As New System.Text.StringBuilder
        Try
            For Each bridge As TorBridge In lstBridges
                Try
                    ' AppendLine puts a newline after every line, including the last; fed back
                    ' into AddBridge, the trailing empty piece is skipped.
                    sBuilder.AppendLine(bridge.Bridgeline)
                Catch ex As Exception

                End Try
            Next
        Catch ex As Exception

        End Try
        Return sBuilder.ToString
    End Function

    Public Property WatermarkText As String
        Get
            Return mstrWatermarkText
        End Get
        Set(value As String)
            mstrWatermarkText = value
        End Set
    End Property


    ''' <summary>
    ''' Creates fresh collections, then sets up a flat, multi-select grid with no expand area.
    ''' </summary>
    Private Sub Init()
        On Error Resume Next

        mhsetBridges = New HashSet(Of String)
        mobjBridges = New List(Of TorBridge)

        AdvTree1.Dock = DockStyle.Fill

        AdvTree1.Nodes.Clear()
        AdvTree1.ExpandWidth = 0
        AdvTree1.GridRowLines = False
        AdvTree1.SelectionBoxStyle = DevComponents.AdvTree.eSelectionStyle.HighlightCells
        AdvTree1.FullRowSelect = True
        AdvTree1.AllowUserToReorderColumns = True
        AdvTree1.AllowUserToResizeColumns = False
        AdvTree1.MultiSelect = True
        AdvTree1.ColumnsVisible = True

        Dim colHeader As DevComponents.AdvTree.ColumnHeader

        ' Four columns, matching the first four cells A builds: row number, a 16-pixel flag, an
        ' 80-pixel country name and the auto-sized bridge line.
        colHeader = New DevComponents.AdvTree.ColumnHeader
        colHeader.Text = Strings.Empty
        colHeader.Name = "name"
        colHeader.Width.AutoSize = True
        AdvTree1.Columns.Add(colHeader)
        colHeader = New DevComponents.AdvTree.ColumnHeader
        colHeader.Text = Strings.Empty
        colHeader.Name = "Flag"
        colHeader.Width.AutoSize = False
        colHeader.Width.Absolute = 16
        AdvTree1.Columns.Add(colHeader)

        colHeader = New DevComponents.AdvTree.ColumnHeader
        colHeader.Text = Strings.Empty
        colHeader.Name = "Country"
        colHeader.Width.AutoSize = False
        colHeader.Width.Absolute = 80
        AdvTree1.Columns.Add(colHeader)

        colHeader = New DevComponents.AdvTree.ColumnHeader
        colHeader.Name = "Bridge"
        colHeader.Width.AutoSize = True
        colHeader.Width.AutoSizeMinHeader = True
        AdvTree1.Columns.Add(colHeader)

        For Each col As DevComponents.AdvTree.ColumnHeader In AdvTree1.Columns
            col.DoubleClickAutoSize = False
            col.SortingEnabled = True
        Next

        AutoSizeBridgeColumns()


        mblnInit = True


    End Sub


    Private Sub BridgeList_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        AutoSizeBridgeColumns()
    End Sub

    Private Sub AutoSizeBridgeColumns()
        On Error Resume Next
        Return
    End Sub

    Public Sub Clear()
        On Error Resume Next
        AdvTree1.Nodes.Clear()
        ' New objects are assigned rather than the old ones cleared, so a list already returned by
        ' Bridges keeps its contents.
        mhsetBridges = New HashSet(Of String)
        mobjBridges = New List(Of TorBridge)
    End Sub

    Public Sub Reload()
        ' Taken before Clear, and Clear only replaces the fields, so this list still holds every
        ' bridge to put back through A.
        Dim lstBridges As List(Of TorBridge) = Bridges()
        Clear()
        If lstBridges.Count > 0 Then
            A(lstBridges.ToArray)
        End If
    End Sub


    Public Function Bridges() As List(Of TorBridge)
        On Error Resume Next
        ' Both collections are rebuilt from node tags; nodes without a TorBridge tag are ignored
        ' and a repeated Bridgeline is kept only once.
        mhsetBridges = New HashSet(Of String)
        mobjBridges = New List(Of TorBridge)
        For Each nodeX As DevComponents.AdvTree.Node In AdvTree1.Nodes
            Dim bridgeX As TorBridge = TryCast(nodeX.Tag, TorBridge)

            If bridgeX Is Nothing = False Then

                If mhsetBridges.Contains(bridgeX.Bridgeline) = False Then
                    mobjBridges.Add(bridgeX)
                    mhsetBridges.Add(bridgeX.Bridgeline)
                End If

            End If
        Next
        ' Returns the field itself, so a caller's changes to it alter the control's list until the
        ' next rebuild.
        Return mobjBridges
    End Function

    Private Sub A(ByVal Bridge As TorBridge)
        ' Wraps one bridge in an array so single and bulk adds share the same merge and sort path.
        A(New TorBridge() {Bridge})
    End Sub

    ''' <summary>
    ''' Existing nodes are taken out and re-added with the new ones so that the whole set can be
    ''' sorted together; any exception ends the call with the tree possibly still empty.
    ''' </summary>
    Private Sub A(ByVal BridgeS() As TorBridge)

        Try



            If _ElementStyle_Exit Is Nothing = True Then
                _ElementStyle_Exit = New DevComponents.DotNetBar.ElementStyle
                _ElementStyle_Exit.TextColor = Color.DarkRed
            End If

            If _ElementStyle_NotSupported Is Nothing = True Then
                _ElementStyle_NotSupported = New DevComponents.DotNetBar.ElementStyle
                _ElementStyle_NotSupported.TextColor = Color.LightGray
            End If

            If mobjBridges Is Nothing = True Then
                mobjBridges = New List(Of TorBridge)
            End If

            If BridgeS Is Nothing Then

                Exit Sub
            End If

            If BridgeS.Length <= 0 Then

                Exit Sub
            End If

            Dim lstNodes As New List(Of DevComponents.AdvTree.Node)

            ' Copied before Clear so that no rows are lost when the tree is emptied.
            For Each nodeX As DevComponents.AdvTree.Node In AdvTree1.Nodes
                lstNodes.Add(nodeX)
            Next

            AdvTree1.Nodes.Clear()

            For Each Bridge As TorBridge In BridgeS

                Try
                    If Bridge Is Nothing Then
                        Continue For
                    End If

                    Dim nodNew As DevComponents.AdvTree.Node = New DevComponents.AdvTree.Node
                    nodNew.NodesColumnsHeaderVisible = False
                    nodNew.Cells.Clear()

                    Dim cellX As DevComponents.AdvTree.Cell
                    cellX = New DevComponents.AdvTree.Cell
                    cellX.Name = "SerialNumber"
                    nodNew.Cells.Add(cellX)

                    Dim strIP As String = Bridge.IP

                    ' A bridge with no IP gets no row and is not added to mobjBridges or
                    ' mhsetBridges.
                    If String.IsNullOrEmpty(strIP) Then
                        Continue For
                    End If
                    Dim objCountry As CountryInfoMini = CountryNameFromIP.GetCountryInfo(strIP)

                    cellX = New DevComponents.AdvTree.Cell
                    cellX.Name = "Flag"
                    ' Country lookup and flag come from the IP, so the country column is filled
                    ' only after the IP check passes.
                    cellX.Images.Image = FlagsOcx1.GetFlag(objCountry.TwoLetterCode, True)

                    nodNew.Cells.Add(cellX)

                    cellX = New DevComponents.AdvTree.Cell
                    cellX.Name = "Country"
                    cellX.Text = objCountry.CountryName

                    nodNew.Cells.Add(cellX)

                    cellX = New DevComponents.AdvTree.Cell
                    cellX.Name = "Bridge"
                    cellX.Text = Bridge.Bridgeline

                    nodNew.Cells.Add(cellX)

                    ' A bridge with this flag False gets a red warning before its line and a
                    ' dark-red tooltip whose steps depend on g_Is7; otherwise the plain line is
                    ' kept.
                    If Bridge.IsObfuscated = False Then
                        cellX.Text = ZalsaNo.Strings.HTMLColored(ZalsaNo.Language.ObfuscationMissing, Color.Red) & "..." & Bridge.Bridgeline

                        Dim strTip As String = ZalsaNo.Strings.Empty
                        If g_Is7 = True Then
                            strTip = ZalsaNo.Language.ObfuscationMissingInstructionsWin7
                            strTip &= ZalsaNo.Strings.NewLine
                            strTip &= ZalsaNo.Language.ObfuscationMissingInstructionStepsWin7
                        Else
                            strTip = ZalsaNo.Language.ObfuscationMissingInstructions
                            strTip &= ZalsaNo.Strings.NewLine
                            strTip &= ZalsaNo.Language.ObfuscationMissingInstructionSteps
                        End If
                        cellX.Tooltip = ZalsaNo.Strings.HTMLColored(strTip, Color.DarkRed)
                    Else
                        cellX.Text = Bridge.Bridgeline
                    End If

                    nodNew.Cells.Add(New DevComponents.AdvTree.Cell)

                    nodNew.Tag = Bridge

                    ' Rows for bridges that are not up use the dark-red Exit style; other rows
                    ' keep the default style.
                    If Bridge.isUP = False Then
                        nodNew.Style = _ElementStyle_Exit
                    End If

                    nodNew.CheckBoxVisible = False
                    nodNew.Checked = False

                    ' Add if not added    
                    If mhsetBridges.Contains(Bridge.Bridgeline) = False Then
                        ' The node is added only together with both collections, so a duplicate
                        ' line never produces a second row.
                        lstNodes.Add(nodNew)
                        mobjBridges.Add(Bridge)
                        mhsetBridges.Add(Bridge.Bridgeline)
                    End If

                Catch ex As Exception

                End Try

            Next

            ' Cells(2) is the country name, so rows group by country; new and old rows are ordered
            ' together.
            lstNodes = lstNodes.OrderBy(Function(x) x.Cells(2).Text).ToList

            ' BeginUpdate and EndUpdate wrap the bulk insert so the tree redraws once, not once
            ' per node.
            AdvTree1.BeginUpdate()

            AdvTree1.Nodes.AddRange(lstNodes.ToArray)

            AdvTree1.EndUpdate()

        Catch ex As Exception

        End Try


    End Sub

    Private Property SelectedIndex As Integer
        Get
            Return AdvTree1.SelectedIndex
        End Get
        Set(value As Integer)
            Try
                ' Clamps into the range -1 to Count-1: with 3 rows, 7 becomes 2 and -5 becomes -1,
                ' meaning no selection; an empty tree always gives -1.
                AdvTree1.SelectedIndex = Math.Max(Math.Min(value, AdvTree1.Nodes.Count - 1), -1)
            Catch ex As Exception

            End Try
        End Set
    End Property

    ' Return total count
    Private ReadOnly Property Count As Integer
        Get
            Return AdvTree1.Nodes.Count
        End Get
    End Property

    Private Sub AdvTree1_AfterNodeInsert(ByVal [sender] As Object, ByVal e As DevComponents.AdvTree.TreeNodeCollectionEventArgs) Handles AdvTree1.AfterNodeInsert
        ' New Serial numbers
        On Error Resume Next
        ' Renumbers every row from 1 after any insert, so the first cell always matches the
        ' current order.
        For intX As Integer = 0 To AdvTree1.Nodes.Count - 1
            Dim lngRow As Integer = intX + 1
            AdvTree1.Nodes(intX).Cells(0).Text = lngRow.ToString
        Next
    End Sub

    Private Sub AdvTree1_AfterNodeRemove(sender As Object, e As DevComponents.AdvTree.TreeNodeCollectionEventArgs) Handles AdvTree1.AfterNodeRemove

        On Error Resume Next

        For intX As Integer = 0 To AdvTree1.Nodes.Count - 1
            Dim lngRow As Integer = intX + 1
            AdvTree1.Nodes(intX).Cells(0).Text = lngRow.ToString
        Next

        ' Taking the removed bridge out of both collections lets the same line be added again
        ' later.
        Dim bobj As TorBridge = TryCast(e.Node.Tag, TorBridge)
        If bobj Is Nothing = False Then
            mobjBridges.Remove(bobj)
            mhsetBridges.Remove(bobj.Bridgeline)
        End If

    End Sub


    Private Sub btnButtonsPlaceHolder_Click(sender As Object, e As EventArgs)
        On Error Resume Next

        Dim btnX As DevComponents.DotNetBar.ButtonX = TryCast(sender, DevComponents.DotNetBar.ButtonX)

        If btnX Is Nothing Then
            Exit Sub
        End If

        Dim nodeX As DevComponents.AdvTree.Node = TryCast(btnX.Tag, DevComponents.AdvTree.Node)

        If nodeX Is Nothing Then
            Exit Sub
        End If

    End Sub

    ' Support "delete" key to delete selected
    Private Sub AdvTree1_KeyUp(sender As Object, e As KeyEventArgs) Handles AdvTree1.KeyUp
        On Error Resume Next

        If e.KeyCode = Keys.Delete Then
            ' The selection is copied first so that the loop does not walk a collection the
            ' removals change.
            Dim arr As New List(Of DevComponents.AdvTree.Node)
            For Each node As DevComponents.AdvTree.Node In AdvTree1.SelectedNodes
                arr.Add(node)
            Next

            For Each node As DevComponents.AdvTree.Node In arr
                AdvTree1.Nodes.Remove(node)
            Next

        End If

    End Sub

    Private Sub AdvTree1_Click(sender As Object, e As EventArgs) Handles AdvTree1.Click

    End Sub

    Private Sub AdvTree1_MouseEnter(sender As Object, e As EventArgs) Handles AdvTree1.MouseEnter

        On Error Resume Next

    End Sub

End Class
