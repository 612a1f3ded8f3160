Namespace Global.A
Partial Module H
    ' The table's data is not part of this program: cor is empty.
    Public ReadOnly Property cor As String = ""
    ''' <summary>True keeps the settings beside the executable instead of under AppData.</summary>
    Public cow As Boolean = Global.ZalsaNo.Portable
    Public Const Do_not_show_this_Window_again As String = "Do not show this window again"
    Public Const Merhaba_Ismail As String = Do_not_show_this_Window_again

    ''' <summary>Underlines text (DevComponents markup).</summary>
    Public Function u(text As String) As String
        Return "<u>" & text & "</u>"
    End Function
    ''' <summary>Adds text in the given colour on a new line after msg.</summary>
    Public Function M(msg As String, color As Color, text As String) As String
        Return msg & Global.ZalsaNo.Strings.NewLine & Global.ZalsaNo.Strings.HTMLColored(text, color)
    End Function
End Module
End Namespace
