Namespace MM
    Partial Public Class RegExp
        ''' <summary>MaskedTextBox mask of one MAC address group: two required letters or digits.</summary>
        Public Const MacAddressHexChars As String = "AA"

        ''' <summary>
        ''' Removes '#' comments from text: the whole line holding a '#' when removeWholeLine,
        ''' otherwise from the '#' to the end of its line.
        ''' </summary>
        Public Shared Function CleanHASHcontaining(text As String, removeWholeLine As Boolean) As String
            If String.IsNullOrEmpty(text) Then Return String.Empty
            If removeWholeLine Then Return Global.System.Text.RegularExpressions.Regex.Replace(text, "^[^\r\n]*#[^\r\n]*(\r?\n)?", String.Empty, Global.System.Text.RegularExpressions.RegexOptions.Multiline)
            Return Global.System.Text.RegularExpressions.Regex.Replace(text, "#[^\r\n]*", String.Empty)
        End Function
    End Class
End Namespace
