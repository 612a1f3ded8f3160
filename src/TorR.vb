''' <summary>The saved Tor count of frmTorMulti (tut = keep/read, sakla = save), in the VB settings of the app.</summary>
Public Class TorR
    ''' <summary>The saved count, or def when none is saved or it lies outside min..max.</summary>
    Public Shared Function TorSayisiTut(app As String, section As String, key As String, min As Integer, max As Integer, def As Integer) As Integer
        Dim v As Integer
        If Not Integer.TryParse(GetSetting(app, section, key, ""), v) OrElse v < min OrElse v > max Then Return def
        Return v
    End Function

    Public Shared Sub TorSayisiSakla(app As String, section As String, key As String, value As String)
        SaveSetting(app, section, key, value)
    End Sub
End Class
