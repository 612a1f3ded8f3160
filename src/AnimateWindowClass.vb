''' <summary>
''' Moves a control by its own width, in steps over the given time, and returns when done.
''' </summary>
Public Class AnimateWindowClass

    Public Enum Effect
        Slide
    End Enum

    Public Enum Direction
        Left
        Right
    End Enum

    Public Shared Sub Animate(ctrl As Control, effect As Effect, milliseconds As Integer, direction As Direction)
        Const steps As Integer = 10
        Dim startX As Integer = ctrl.Left
        Dim distance As Integer = If(direction = AnimateWindowClass.Direction.Left, -ctrl.Width, ctrl.Width)
        For i As Integer = 1 To steps
            ctrl.Left = startX + distance * i \ steps
            ctrl.Refresh()
            Threading.Thread.Sleep(milliseconds \ steps)
        Next
    End Sub

End Class
