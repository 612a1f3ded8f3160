Namespace Global.A
    ''' <summary>The markup helpers ProxyTesterOcx.Load.vb reads as A.Bold and C.LocalButtonImage.</summary>
    Public Module c
        Public Function Bold(s As String, Optional color As Object = Nothing, Optional size As String = "") As String
            Return Global.ZalsaNo.Markup.HighLight(s, color, size)
        End Function
        ''' <summary>The LAN settings tooltip's image: none (the program has no image for it).</summary>
        Public ReadOnly Property LocalButtonImage As Image = Nothing
    End Module
End Namespace
