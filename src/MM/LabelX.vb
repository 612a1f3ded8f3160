Namespace MM
    ''' <summary>
    ''' Markup helpers TorProxyOcx.LocalProxy.vb calls as LabelX.GetText / LabelX.FormatText. That file
    ''' imports ZalsaNo.MM, and a file-level import is searched before the project-level
    ''' DevComponents.DotNetBar import, so there LabelX means this class; no file that imports
    ''' ZalsaNo.MM or lives in MM names DevComponents' LabelX unqualified.
    ''' </summary>
    Public NotInheritable Class LabelX
        ''' <summary>
        ''' style is the font size markup (e.g. "+1"); empty leaves it out.
        ''' </summary>
        Public Shared Function GetText(s As String, color As Color, Optional style As String = "") As String
            Return HtmlFont(s, color, style)
        End Function

        Public Shared Function FormatText(s As String) As String
            Return HtmlBold(s)
        End Function
    End Class
End Namespace
