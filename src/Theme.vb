Public NotInheritable Class Theme
    ''' <summary>
    ''' True when windows are drawn with visual styles.
    ''' </summary>
    Public Shared ReadOnly Property IsThemeEnabled As Boolean
        Get
            Return Application.RenderWithVisualStyles
        End Get
    End Property
End Class
