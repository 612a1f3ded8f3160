''' <summary>
''' Builders of the DevComponents text markup the labels, alerts and tooltips render: &lt;b&gt; and
''' &lt;font color size face&gt;. A colour is a Color (Color.Empty means none) or colour text such
''' as "#009900" or "Red"; an empty colour, size or face is left out, and with none of them the
''' text comes back unwrapped. The many names are the ones the callers use; all end in HtmlFont.
''' </summary>
Public Module Markup

    Public Function HtmlFont(s As String, color As Object, Optional size As String = "", Optional face As String = "") As String
        Dim c As String = If(TypeOf color Is Color, ColorToHtml(CType(color, Color)), CStr(color))
        Dim attrs As String = String.Empty
        If Not String.IsNullOrEmpty(c) Then attrs &= " color=""" & c & """"
        If Not String.IsNullOrEmpty(size) Then attrs &= " size=""" & size & """"
        If Not String.IsNullOrEmpty(face) Then attrs &= " face=""" & face & """"
        Return If(attrs.Length = 0, s, "<font" & attrs & ">" & s & "</font>")
    End Function

    ''' <summary>
    ''' "#RRGGBB", or empty for Color.Empty.
    ''' </summary>
    Private Function ColorToHtml(c As Color) As String
        Return If(c.IsEmpty, String.Empty, "#" & (c.ToArgb() And &HFFFFFF).ToString("X6"))
    End Function

    Public Function HtmlBold(s As String) As String
        Return "<b>" & s & "</b>"
    End Function

    Public Function ToBoldHtml(s As String) As String
        Return HtmlBold(s)
    End Function

    Public Function DrawXmlBoldText(s As String) As String
        Return HtmlBold(s)
    End Function

    ''' <summary>
    ''' Bold, and coloured and sized when those are given.
    ''' </summary>
    Public Function HighLight(s As String, Optional color As Object = Nothing, Optional size As String = "") As String
        Return HtmlFont(HtmlBold(s), color, size)
    End Function

    Public Function wrapSpecialStringsInColor(s As String, color As Object, Optional size As String = "", Optional face As String = "") As String
        Return HtmlFont(s, color, size, face)
    End Function

    Public Function FormatToastMessage(s As String, color As Object, size As String, Optional face As String = "") As String
        Return HtmlFont(s, color, size, face)
    End Function

    Public Function GetErrorHTML(s As String, color As Object, size As String, Optional face As String = "") As String
        Return HtmlFont(s, color, size, face)
    End Function

    Public Function ToFontHtml(s As String, color As Object, size As String, Optional face As String = "") As String
        Return HtmlFont(s, color, size, face)
    End Function

    Public Function DrawXmlColoredText(s As String, color As Object, Optional size As String = "") As String
        Return HtmlFont(s, color, size)
    End Function

    Public Function FormatColoredText(s As String, color As Object, size As String) As String
        Return HtmlFont(s, color, size)
    End Function

    Public Function ColorizeText(s As String, color As Object, size As String) As String
        Return HtmlFont(s, color, size)
    End Function

End Module

''' <summary>
''' The holders below are classes, not modules, so their member names (Color, HTML, B) are not
''' promoted into the namespace where they would hide System.Drawing.Color and the B and HTML
''' string holders.
''' </summary>
Public NotInheritable Class TextMarkup
    Public Shared Function ColorText(s As String, color As Color) As String
        Return HtmlFont(s, color)
    End Function
End Class

Public NotInheritable Class em
    Public Shared Function Color(s As String, c As Drawing.Color) As String
        Return HtmlFont(s, c)
    End Function
End Class

Public NotInheritable Class HtmlHelper
    Public Shared Function HTML(text As String, color As Color, Optional bold As Boolean = False) As String
        Return HtmlFont(If(bold, HtmlBold(text), text), color)
    End Function

    Public Shared Function B(text As String) As String
        Return HtmlBold(text)
    End Function
End Class
