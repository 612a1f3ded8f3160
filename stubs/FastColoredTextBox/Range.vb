' Stands in for FastColoredTextBoxNS.Place, Range, Style and TextStyle of the FastColoredTextBox
' library: positions as (char, line), a span between two of them, and the colours of inserted text.

Public Structure Place
    Public iChar As Integer
    Public iLine As Integer

    Public Sub New(iChar As Integer, iLine As Integer)
        Me.iChar = iChar
        Me.iLine = iLine
    End Sub
End Structure

''' <summary>
''' The Selection range reads and moves the editor's selection; a clone keeps the places it had.
''' </summary>
Public Class Range
    Private ReadOnly tb As FastColoredTextBox
    Private ReadOnly live As Boolean
    Private fixedStart, fixedEnd As Place

    Friend Sub New(tb As FastColoredTextBox, live As Boolean)
        Me.tb = tb
        Me.live = live
    End Sub

    Public Property Start As Place
        Get
            Return If(live, tb.PlaceOf(tb.Box.SelectionStart), fixedStart)
        End Get
        Set(value As Place)
            If live Then tb.Box.Select(tb.IndexOf(value), 0) Else fixedStart = value
        End Set
    End Property

    Public Property [End] As Place
        Get
            Return If(live, tb.PlaceOf(tb.Box.SelectionStart + tb.Box.SelectionLength), fixedEnd)
        End Get
        Set(value As Place)
            If Not live Then
                fixedEnd = value
                Return
            End If
            Dim a As Integer = tb.Box.SelectionStart, b As Integer = tb.IndexOf(value)
            tb.Box.Select(Math.Min(a, b), Math.Abs(b - a))
        End Set
    End Property

    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return Start.Equals([End])
        End Get
    End Property

    Public Function Clone() As Range
        Return New Range(tb, False) With {.fixedStart = Start, .fixedEnd = [End]}
    End Function

    ''' <summary>
    ''' The library holds back selection events between these two; the stand-in raises none.
    ''' </summary>
    Public Sub BeginUpdate()
    End Sub

    Public Sub EndUpdate()
    End Sub
End Class

Public MustInherit Class Style
End Class

Public Class TextStyle
    Inherits Style

    Public ForeBrush As Brush
    Public BackgroundBrush As Brush
    Public FontStyle As FontStyle

    Public Sub New(foreBrush As Brush, backgroundBrush As Brush, fontStyle As FontStyle)
        Me.ForeBrush = foreBrush
        Me.BackgroundBrush = backgroundBrush
        Me.FontStyle = fontStyle
    End Sub
End Class
