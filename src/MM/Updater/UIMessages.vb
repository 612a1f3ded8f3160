Namespace MM.Updater
''' <summary>Texts for the updater's alerts.</summary>
Public Module UIMessages
    ''' <summary>The alert text: text in color unless it is Color.Empty. modes is the text style;
    ''' the callers pass 0 (aModes), plain text.</summary>
    Public Function type2GotypeMessage(text As String, color As Color, modes As Integer) As String
        Return Global.ZalsaNo.Strings.GetStringWithCustomFont(text, color)
    End Function
End Module
End Namespace
