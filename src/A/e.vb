Namespace Global.A
    ''' <summary>
    ''' Markup helpers of namespace A (A/d.vb calls MakeText as e.MakeText).
    ''' </summary>
    Module e
        Function MakeText(text As String, color As Color, size As String, Optional face As String = "") As String
            Return Global.ZalsaNo.HtmlFont(text, color, size, face)
        End Function

        Function HighLightString(s As String) As String
            Return Global.ZalsaNo.HighLight(s)
        End Function

        ''' <summary>
        ''' The text of a menu item. The English text is the program's default and comes back as
        ''' it is.
        ''' </summary>
        Function a(s As String) As String
            Return s
        End Function
    End Module
End Namespace
