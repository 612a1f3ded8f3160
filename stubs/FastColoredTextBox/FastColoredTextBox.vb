' Stands in for FastColoredTextBoxNS.FastColoredTextBox, Line, Language and ToolTipNeededEventArgs
' of the FastColoredTextBox library: an editor on a RichTextBox with styled inserts, undo/redo
' of the user's edits, and a hover tooltip asked from the owner through ToolTipNeeded.

Public Enum Language
    HTML
    SQL
End Enum

Public Class FastColoredTextBox
    Inherits UserControl

    Friend ReadOnly Box As New RichTextBox With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.None, .HideSelection = False, .DetectUrls = False}
    Private ReadOnly undoTexts As New Stack(Of String), redoTexts As New Stack(Of String)
    Private lastText As String = String.Empty
    Private restoring As Boolean
    Private ReadOnly tip As New ToolTip
    Private ReadOnly hoverTimer As New Timer With {.Interval = 500}
    Private hoverPoint As Point

    ''' <summary>
    ''' Raised when UndoEnabled or RedoEnabled may have changed.
    ''' </summary>
    Public Event UndoRedoStateChanged As EventHandler
    ''' <summary>
    ''' Raised when the mouse rests on a word; a ToolTipText set by the handler is shown there.
    ''' </summary>
    Public Event ToolTipNeeded As EventHandler(Of ToolTipNeededEventArgs)

    Public Sub New()
        Box.Font = New Font(FontFamily.GenericMonospace, 9.75F)
        Controls.Add(Box)
        AddHandler Box.TextChanged, AddressOf Box_TextChanged
        AddHandler Box.KeyUp, Sub(s, e) OnKeyUp(e)
        AddHandler Box.MouseMove, AddressOf Box_MouseMove
        AddHandler hoverTimer.Tick, AddressOf HoverTimer_Tick
    End Sub

    ''' <summary>
    ''' Kept for the caller; the stand-in colours text only through the styles given to InsertText.
    ''' </summary>
    Public Property Language As Language

    Public Property [ReadOnly] As Boolean
        Get
            Return Box.ReadOnly
        End Get
        Set(value As Boolean)
            Box.ReadOnly = value
        End Set
    End Property

    Public Property WordWrap As Boolean
        Get
            Return Box.WordWrap
        End Get
        Set(value As Boolean)
            Box.WordWrap = value
        End Set
    End Property

    Public Overrides Property Text As String
        Get
            Return Box.Text
        End Get
        Set(value As String)
            Box.Text = value
        End Set
    End Property

    Public Shadows ReadOnly Property Focused As Boolean
        Get
            Return Box.Focused
        End Get
    End Property

    Public ReadOnly Property LinesCount As Integer
        Get
            Return Box.Lines.Length
        End Get
    End Property

    Default Public ReadOnly Property Item(iLine As Integer) As Line
        Get
            Return New Line(Box.Lines(iLine))
        End Get
    End Property

    ''' <summary>
    ''' The live selection: setting its Start puts the caret there, setting its End extends it.
    ''' </summary>
    Public ReadOnly Property Selection As Range
        Get
            Return New Range(Me, True)
        End Get
    End Property

    ''' <summary>
    ''' Replaces the selection (at the caret: inserts) with text drawn in the style's colours.
    ''' </summary>
    Public Sub InsertText(text As String, style As Style)
        Dim ts As TextStyle = TryCast(style, TextStyle)
        If ts IsNot Nothing Then
            If TypeOf ts.ForeBrush Is SolidBrush Then Box.SelectionColor = DirectCast(ts.ForeBrush, SolidBrush).Color
            If TypeOf ts.BackgroundBrush Is SolidBrush Then Box.SelectionBackColor = DirectCast(ts.BackgroundBrush, SolidBrush).Color
            Box.SelectionFont = New Font(Box.Font, ts.FontStyle)
        End If
        Box.SelectedText = text
    End Sub

    Public Sub BeginUpdate()
        Box.SuspendLayout()
    End Sub

    Public Sub EndUpdate()
        Box.ResumeLayout()
    End Sub

    Public Sub GoEnd()
        Box.Select(Box.TextLength, 0)
        Box.ScrollToCaret()
    End Sub

    Public Sub DoCaretVisible()
        Box.ScrollToCaret()
    End Sub

    ''' <summary>
    ''' Shows the whole content of the stream, read from its start.
    ''' </summary>
    Public Sub OpenBindingFile(stream As IO.Stream, encoding As System.Text.Encoding)
        stream.Position = 0
        Using reader As New IO.StreamReader(stream, encoding)
            Text = reader.ReadToEnd()
        End Using
    End Sub

    Public ReadOnly Property UndoEnabled As Boolean
        Get
            Return undoTexts.Count > 0
        End Get
    End Property

    Public ReadOnly Property RedoEnabled As Boolean
        Get
            Return redoTexts.Count > 0
        End Get
    End Property

    Public Sub Undo()
        If undoTexts.Count = 0 Then Return
        redoTexts.Push(Box.Text)
        Restore(undoTexts.Pop())
    End Sub

    Public Sub Redo()
        If redoTexts.Count = 0 Then Return
        undoTexts.Push(Box.Text)
        Restore(redoTexts.Pop())
    End Sub

    Private Sub Restore(s As String)
        restoring = True
        Box.Text = s
        restoring = False
        Box.Select(Box.TextLength, 0)
    End Sub

    ''' <summary>
    ''' Each change of an editable box keeps the text before it for Undo; a read-only box (a log
    ''' viewer) keeps no history.
    ''' </summary>
    Private Sub Box_TextChanged(sender As Object, e As EventArgs)
        If Not restoring AndAlso Not Box.ReadOnly Then
            undoTexts.Push(lastText)
            redoTexts.Clear()
        End If
        lastText = Box.Text
        RaiseEvent UndoRedoStateChanged(Me, EventArgs.Empty)
        OnTextChanged(e)
    End Sub

    Private Sub Box_MouseMove(sender As Object, e As MouseEventArgs)
        If e.Location = hoverPoint Then Return
        hoverPoint = e.Location
        tip.Hide(Box)
        hoverTimer.Stop()
        hoverTimer.Start()
    End Sub

    Private Sub HoverTimer_Tick(sender As Object, e As EventArgs)
        hoverTimer.Stop()
        Dim word As String = WordAt(Box.GetCharIndexFromPosition(hoverPoint))
        If word.Length = 0 Then Return
        Dim args As New ToolTipNeededEventArgs(word)
        RaiseEvent ToolTipNeeded(Me, args)
        If String.IsNullOrEmpty(args.ToolTipText) Then Return
        tip.ToolTipTitle = args.ToolTipTitle
        tip.Show(args.ToolTipText, Box, hoverPoint.X, hoverPoint.Y + Box.Font.Height)
    End Sub

    Friend Shared Function IsWordChar(c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function

    ''' <summary>
    ''' The run of letters, digits and underscores around index.
    ''' </summary>
    Private Function WordAt(index As Integer) As String
        Dim s As String = Box.Text
        Dim first As Integer = index, last As Integer = index
        While first > 0 AndAlso IsWordChar(s(first - 1))
            first -= 1
        End While
        While last < s.Length AndAlso IsWordChar(s(last))
            last += 1
        End While
        Return s.Substring(first, last - first)
    End Function

    ''' <summary>
    ''' The index in Text of a (char, line) place; places past the end give the end.
    ''' </summary>
    Friend Function IndexOf(p As Place) As Integer
        Dim lineStart As Integer = If(p.iLine < LinesCount, Box.GetFirstCharIndexFromLine(p.iLine), -1)
        Return If(lineStart < 0, Box.TextLength, Math.Min(lineStart + p.iChar, Box.TextLength))
    End Function

    Friend Function PlaceOf(index As Integer) As Place
        Dim line As Integer = Box.GetLineFromCharIndex(index)
        Return New Place(index - Box.GetFirstCharIndexFromLine(line), line)
    End Function

End Class

''' <summary>
''' One line of the text; Count is its number of characters.
''' </summary>
Public Class Line
    Public ReadOnly Property Count As Integer

    Friend Sub New(text As String)
        Count = text.Length
    End Sub
End Class

Public Class ToolTipNeededEventArgs
    Inherits EventArgs

    Public ReadOnly Property HoveredWord As String
    Public Property ToolTipTitle As String
    Public Property ToolTipText As String

    Public Sub New(hoveredWord As String)
        Me.HoveredWord = hoveredWord
    End Sub
End Class
